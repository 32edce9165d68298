''' <summary>
''' パネル
''' </summary>
Public Class JalnorexPanel
    Inherits System.Windows.Forms.Panel
End Class

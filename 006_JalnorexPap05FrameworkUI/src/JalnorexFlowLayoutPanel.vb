''' <summary>
''' フローレイアウトパネル
''' </summary>
Public Class JalnorexFlowLayoutPanel
    Inherits System.Windows.Forms.FlowLayoutPanel
End Class

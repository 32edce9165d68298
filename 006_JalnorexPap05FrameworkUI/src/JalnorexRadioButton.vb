''' <summary>
''' ラジオボタン
''' </summary>
Public Class JalnorexRadioButton
    Inherits RadioButton
End Class

''' <summary>
''' 複数行テキスト拡張コントロール (エラー表示は JalnorexTextEditor のもの)
''' </summary>
Public Class JalnorexMultiLineTextBox
    Inherits JalnorexTextEditor

    Public Sub New()
        Me.Multiline = True
        Me.AcceptsReturn = True
    End Sub

    Public Property IsScaleChanging As Boolean

End Class

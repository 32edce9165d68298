Namespace Data

    ''' <summary>
    ''' freee ログイン設定
    ''' </summary>
    Public Class FreeeLoginData
        Public FreeeID As String
    End Class

End Namespace

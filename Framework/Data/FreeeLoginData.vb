Namespace Data

    ''' <summary>
    ''' freee ログイン設定
    ''' </summary>
    Public Class FreeeLoginData

    End Class

End Namespace

Namespace Data

    ''' <summary>
    ''' ログイン結果
    ''' </summary>
    Public Class LoginResultData

    End Class

End Namespace

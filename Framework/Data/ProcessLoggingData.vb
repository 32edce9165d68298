Namespace Data

    ''' <summary>
    ''' 処理ログ
    ''' </summary>
    Public Class ProcessLoggingData

    End Class

End Namespace

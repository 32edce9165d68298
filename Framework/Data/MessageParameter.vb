Namespace Data

    ''' <summary>
    ''' メッセージのパラメータ
    ''' </summary>
    Public Class MessageParameter

    End Class

End Namespace

Namespace Data

    ''' <summary>
    ''' ヘルプ情報
    ''' </summary>
    Public Class HelpData
        Public HelpContext As String
    End Class

End Namespace

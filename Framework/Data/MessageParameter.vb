Namespace Data

    ''' <summary>
    ''' メッセージのパラメータ
    ''' </summary>
    Public Class MessageParameter
        ''' <summary>メッセージ中の置換される文字列</summary>
        Public MessageParam As String
        ''' <summary>置換後の文字列</summary>
        Public MessageStr As String
    End Class

End Namespace

Namespace Data

    ''' <summary>
    ''' メッセージ情報
    ''' </summary>
    Public Class MessageInfoData2

    End Class

End Namespace

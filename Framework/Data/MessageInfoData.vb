Namespace Data

    ''' <summary>
    ''' メッセージ情報
    ''' </summary>
    Public Class MessageInfoData

    End Class

End Namespace

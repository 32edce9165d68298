Namespace Data

    ''' <summary>
    ''' メッセージ情報
    ''' </summary>
    Public Class MessageInfoData2
        Inherits MessageInfoData
    End Class

End Namespace

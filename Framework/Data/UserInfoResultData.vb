Namespace Data

    ''' <summary>
    ''' ユーザー情報
    ''' </summary>
    Public Class UserInfoResultData

    End Class

End Namespace

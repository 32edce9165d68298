Namespace Data

    ''' <summary>
    ''' ユーザー情報
    ''' </summary>
    Public Class UserInfoResultData
        ''' <summary>
        ''' Both strings start as Nothing until they are filled.
        ''' </summary>
        Public JimushoID As String
        Public UserID As String

    End Class

End Namespace

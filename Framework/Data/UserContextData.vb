Namespace Data

    ''' <summary>
    ''' 利用者の文脈 (事務所、サブシステム、ユーザー、顧問先)
    ''' </summary>
    Public Class UserContextData
        Public JimushoID As String
        Public SubSystemID As String
        Public SubSystemVersion As Integer
        ''' <summary>
        ''' This is the only string here that starts as String.Empty. The other string fields start
        ''' as Nothing, so they need a null check before use.
        ''' </summary>
        Public OwnerSubSystemID As String = String.Empty
        Public OwnerSubSystemVersion As Integer
        Public IsKanendo As Boolean
        ''' <summary>
        ''' User and Komonsaki are created together with the context. Their fields can be set
        ''' directly, for example ctx.User.UserID, without creating the objects first.
        ''' </summary>
        Public User As New UserContextUserData
        Public Komonsaki As New UserContextKomonsakiData
    End Class

    ''' <summary>
    ''' ログインユーザー
    ''' </summary>
    Public Class UserContextUserData
        Public UserID As String
        Public GroupKbn As String
        Public IsKomonsakiUser As Boolean
    End Class

    ''' <summary>
    ''' 選択中の顧問先
    ''' </summary>
    Public Class UserContextKomonsakiData
        Public KomonsakiID As String
        ''' <summary>
        ''' Both flags below default to False, and NaibuID defaults to 0.
        ''' </summary>
        Public NaibuID As Integer
        Public IsKomonsakiChange As Boolean
        Public MultiSelect As Boolean
    End Class

End Namespace

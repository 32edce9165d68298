Namespace Data

    ''' <summary>
    ''' ユーザーの利用権 (サブシステムで許可された機能ID、顧問先ユーザーか)
    ''' </summary>
    Public Class FwkHasAllPermissionData
        ''' <summary>
        ''' The list is created with the object, so callers can add IDs without checking for
        ''' Nothing.
        ''' </summary>
        Public FuncIDs As New List(Of String)
        Public IsKomonsakiUser As Boolean
    End Class

End Namespace

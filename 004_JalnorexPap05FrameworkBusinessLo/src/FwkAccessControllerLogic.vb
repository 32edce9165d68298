Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess
Imports Jalnorex.Pap05.Framework.Library

''' <summary>
''' 利用権 (管理権限、機能の利用権、顧問先ユーザー) とサブシステムのパスワード
''' </summary>
Public Class FwkAccessControllerLogic
    Inherits BusinessLogicBase

    Public Function HasManagementPermission(ByVal UserContext As UserContextData, ByVal UserID As String) As Boolean
        ' Passes only the office ID from the context and the given UserID to AccessControllerDac
        ' and returns its answer as is.
        Return New AccessControllerDac().HasManagementPermission(UserContext.JimushoID, UserID, Nothing, Nothing, 0)
    End Function

    ''' <summary>ログインユーザーがサブシステムで使える機能IDと、顧問先ユーザーか</summary>
    Public Function GetHasAllPermissionData(ByVal UserContext As UserContextData) As FwkHasAllPermissionData
        ' The komonsaki-user flag is looked up for the logged-in user before the function
        ' permissions are gathered into the same result.
        Dim result As New FwkHasAllPermissionData With {.IsKomonsakiUser = IsKomonsakiUser(UserContext, UserContext.User.UserID)}
        ' Adds one FuncID per row of the first table for this office, user and the context's
        ' subsystem; no rows leaves FuncIDs empty.
        For Each row As DataRow In New AccessControllerDac().GetFuncPermission(UserContext.JimushoID, UserContext.User.UserID, UserContext.SubSystemID, Nothing, Nothing, 0).Tables(0).Rows
            result.FuncIDs.Add(NullReplace.NStr(row("FuncID")))
        Next
        Return result
    End Function

    ''' <summary>ユーザー設定 (M_FwkUserSetting) の IsKomonsakiUser</summary>
    Public Function IsKomonsakiUser(ByVal UserContext As UserContextData, ByVal UserID As String) As Boolean
        Dim ds As DataSet = New UserInfoDac().GetUserSetting(UserContext.JimushoID, UserID, "IsKomonsakiUser", Nothing, Nothing, 0)
        ' Reads the first column of the first row. No row gives False, 0 or null gives False, and
        ' any nonzero value such as 1 gives True.
        Return ds.Tables(0).Rows.Count > 0 AndAlso NullReplace.NInt(ds.Tables(0).Rows(0)(0)) <> 0
    End Function

    ''' <summary>顧問先・サブシステムにパスワードが設定されているか</summary>
    Public Function IsSubSystemPassword(ByVal UserContext As UserContextData, ByVal KomonsakiID As String, ByVal SubSystemID As String) As Boolean
        ' A missing password row and an empty stored password both count as no password, because
        ' GetPassword returns an empty string for each.
        Return GetPassword(UserContext, KomonsakiID, SubSystemID) <> String.Empty
    End Function

    ''' <summary>入力されたパスワードが顧問先・サブシステムのパスワードと一致するか</summary>
    Public Function CheckSubSystemPassword(ByVal UserContext As UserContextData, ByVal KomonsakiID As String, ByVal SubSystemID As String, ByVal Password As String) As Boolean
        ' Exact string comparison against the stored value. When no password is stored, an empty
        ' input returns True.
        Return GetPassword(UserContext, KomonsakiID, SubSystemID) = NullReplace.NStr(Password)
    End Function

    Private Function GetPassword(ByVal UserContext As UserContextData, ByVal KomonsakiID As String, ByVal SubSystemID As String) As String
        Dim ds As DataSet = New AccessControllerDac().GetSubSystemPassword(UserContext.JimushoID, KomonsakiID, SubSystemID, Nothing, Nothing, 0)
        ' Uses the Password column of the first row only, and an empty string when the query
        ' returns no rows.
        Return If(ds.Tables(0).Rows.Count = 0, String.Empty, NullReplace.NStr(ds.Tables(0).Rows(0)("Password")))
    End Function

End Class

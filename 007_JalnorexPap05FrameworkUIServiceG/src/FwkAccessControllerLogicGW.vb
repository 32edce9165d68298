Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' [FwkAccessControllerLogicGW] 利用権とサブシステムのパスワード (サーバークラスは FwkAccessControllerLogic)
''' </summary>
Public Class FwkAccessControllerLogicGW
    Inherits ServiceGatewayBase

    ''' <summary>
    ''' Each method passes the server method name as a string, with its arguments in order, to
    ''' Invoke; the name must match the server method, and CBool or DirectCast throws if the reply
    ''' has another type.
    ''' </summary>
    Public Function HasManagementPermission(ByVal UserContext As UserContextData, ByVal UserID As String) As Boolean
        Return CBool(Me.Invoke(UserContext, "HasManagementPermission", UserID))
    End Function

    Public Function GetHasAllPermissionData(ByVal UserContext As UserContextData) As FwkHasAllPermissionData
        Return DirectCast(Me.Invoke(UserContext, "GetHasAllPermissionData"), FwkHasAllPermissionData)
    End Function

    Public Function IsKomonsakiUser(ByVal UserContext As UserContextData, ByVal UserID As String) As Boolean
        Return CBool(Me.Invoke(UserContext, "IsKomonsakiUser", UserID))
    End Function

    ''' <summary>
    ''' Unlike CheckSubSystemPassword, this call sends no password, only the komonsaki and subsystem
    ''' IDs.
    ''' </summary>
    Public Function IsSubSystemPassword(ByVal UserContext As UserContextData, ByVal KomonsakiID As String, ByVal SubSystemID As String) As Boolean
        Return CBool(Me.Invoke(UserContext, "IsSubSystemPassword", KomonsakiID, SubSystemID))
    End Function

    Public Function CheckSubSystemPassword(ByVal UserContext As UserContextData, ByVal KomonsakiID As String, ByVal SubSystemID As String, ByVal Password As String) As Boolean
        Return CBool(Me.Invoke(UserContext, "CheckSubSystemPassword", KomonsakiID, SubSystemID, Password))
    End Function

End Class

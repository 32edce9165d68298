Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess
Imports Jalnorex.Pap05.Framework.Library

''' <summary>
''' ユーザー情報 (M_FwkUserInfo) とユーザー設定 (M_FwkUserSetting)
''' </summary>
Public Class FwkUserInfoLogic
    Inherits BusinessLogicBase

    ''' <summary>
    ''' Looks up one user of the caller's office; UserID may differ from the logged-in user.
    ''' </summary>
    Public Function GetUserInfo(ByVal UserContext As UserContextData, ByVal UserID As String) As UserInfoResultData
        Return New UserInfoDac().GetUserInfo(UserContext.JimushoID, UserID, Nothing, Nothing, 0)
    End Function

    Public Function GetUserInfoList(ByVal UserContext As UserContextData) As UserInfoResultData()
        ' Lists users for the caller's office only, as scoped by JimushoID.
        Return New UserInfoDac().GetUserInfoList(UserContext.JimushoID, Nothing, Nothing, 0)
    End Function

    ''' <summary>
    ''' 発注ボタンを出すか (ユーザーの SupplyOrderFlg)
    ''' </summary>
    Public Function GetDisplaySupplyOrderButton(ByVal UserContext As UserContextData) As Boolean
        ' The third argument names the columns to read; here it is one column, so the flag is
        ' column 0 of the first row.
        Dim ds As DataSet = New UserInfoDac().GetUserSetting(UserContext.JimushoID, UserContext.User.UserID, "SupplyOrderFlg", Nothing, Nothing, 0)
        ' No settings row gives False; otherwise any non-zero value after NullReplace.NInt shows
        ' the button, e.g. 1 gives True and 0 gives False.
        Return ds.Tables(0).Rows.Count > 0 AndAlso NullReplace.NInt(ds.Tables(0).Rows(0)(0)) <> 0
    End Function

    Public Function GetSupplyOrderInfo(ByVal UserContext As UserContextData, ByVal UserID As String) As DataSet
        ' Three columns are requested in one comma-separated string, for the UserID given rather
        ' than the logged-in user.
        Return New UserInfoDac().GetUserSetting(UserContext.JimushoID, UserID, "SupplyOrderFlg, SupplyOrderID, SupplyOrderPassword", Nothing, Nothing, 0)
    End Function

    Public Function SetSupplyOrderInfo(ByVal UserContext As UserContextData, ByVal UserID As String, ByVal SupplyOrderFlg As Boolean, ByVal SupplyOrderID As String, ByVal SupplyOrderPassword As String) As Integer
        ' Each dictionary entry maps a column name to its new value, so all three columns go to
        ' SetUserSetting in one call; the flag is stored as a Boolean object.
        Dim values As New Dictionary(Of String, Object) From {{"SupplyOrderFlg", SupplyOrderFlg}, {"SupplyOrderID", SupplyOrderID}, {"SupplyOrderPassword", SupplyOrderPassword}}
        Return New UserInfoDac().SetUserSetting(UserContext.JimushoID, UserID, values, Nothing, Nothing, 0)
    End Function

    Public Function GetPrintItemSettingKbn(ByVal userContext As UserContextData) As String
        ' The three Kbn getters and setters differ only in the column name they pass to GetSetting
        ' or SetSetting.
        Return GetSetting(userContext, "PrintItemSettingKbn")
    End Function

    Public Function SetPrintItemSettingKbn(ByVal userContext As UserContextData, ByVal PrintItemSettingKbn As String) As Integer
        Return SetSetting(userContext, "PrintItemSettingKbn", PrintItemSettingKbn)
    End Function

    Public Function GetZaiUserSetteiMenuKbn(ByVal userContext As UserContextData) As String
        Return GetSetting(userContext, "ZaiUserSetteiMenuKbn")
    End Function

    Public Function SetZaiUserSetteiMenuKbn(ByVal userContext As UserContextData, ByVal ZaiUserSetteiMenuKbn As String) As Integer
        Return SetSetting(userContext, "ZaiUserSetteiMenuKbn", ZaiUserSetteiMenuKbn)
    End Function

    Public Function GetNkyUserSetteiMenuKbn(ByVal userContext As UserContextData) As String
        Return GetSetting(userContext, "NkyUserSetteiMenuKbn")
    End Function

    Public Function SetNkyUserSetteiMenuKbn(ByVal userContext As UserContextData, ByVal NkyUserSetteiMenuKbn As String) As Integer
        Return SetSetting(userContext, "NkyUserSetteiMenuKbn", NkyUserSetteiMenuKbn)
    End Function

    Public Function GetLoginUserByTerminalGuid(ByVal UserContext As UserContextData, ByVal TerminalGuid As String) As DataSet
        ' Uses LoginUserDac rather than UserInfoDac, looked up by terminal GUID within the
        ' caller's office.
        Return New LoginUserDac().GetLoginUserByTerminalGuid(UserContext.JimushoID, TerminalGuid, Nothing, Nothing, 0)
    End Function

    Public Function GetUserInfoListByKomonsakiPermission(ByVal UserContext As UserContextData, ByVal KomonsakiID As String, ByVal SubSystemID As String, ByVal isKomosankiuserOnly As Boolean) As UserInfoResultData()
        ' The isKomosankiuserOnly flag is passed through to the DAC unchanged.
        Return New UserInfoDac().GetUserInfoListByKomonsakiPermission(UserContext.JimushoID, KomonsakiID, SubSystemID, isKomosankiuserOnly, Nothing, Nothing, 0)
    End Function

    ''' <summary>
    ''' ログインユーザーの設定の列 columnName。無ければ空文字
    ''' </summary>
    Private Function GetSetting(ByVal userContext As UserContextData, ByVal columnName As String) As String
        ' Always reads the logged-in user's row, unlike GetSupplyOrderInfo, which takes a UserID.
        Dim ds As DataSet = New UserInfoDac().GetUserSetting(userContext.JimushoID, userContext.User.UserID, columnName, Nothing, Nothing, 0)
        ' Returns the first column of the first row, so columnName should name a single column.
        Return If(ds.Tables(0).Rows.Count > 0, NullReplace.NStr(ds.Tables(0).Rows(0)(0)), String.Empty)
    End Function

    Private Function SetSetting(ByVal userContext As UserContextData, ByVal columnName As String, ByVal value As String) As Integer
        ' Builds a one-entry column-to-value dictionary and returns SetUserSetting's result
        ' unchanged.
        Return New UserInfoDac().SetUserSetting(userContext.JimushoID, userContext.User.UserID, New Dictionary(Of String, Object) From {{columnName, value}}, Nothing, Nothing, 0)
    End Function

End Class

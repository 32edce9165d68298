Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' Client-side gateway for license operations. Each method forwards to the server logic by
''' operation name.
''' </summary>
Public Class FwkLicenseLogicGW
    Inherits ServiceGatewayBase

    ''' <summary>
    ''' ライセンス情報を取得する
    ''' </summary>
    ''' <param name="UserContext">ユーザコンテキスト</param>
    ''' <returns>ライセンス情報</returns>
    ''' <remarks></remarks>
    Public Function GetLicenseInfo(UserContext As UserContextData) As LicenseResultData
        Return Invoke(UserContext, "GetLicenseInfo")
    End Function

    ''' <summary>
    ''' ライセンス情報を更新する
    ''' </summary>
    ''' <param name="userContext">ユーザコンテキスト</param>
    ''' <param name="ds">ライセンス情報</param>
    ''' <param name="csvResult">CSV結果</param>
    ''' <returns>結果</returns>
    ''' <remarks></remarks>
    Public Function myLicenseUpdate(userContext As UserContextData, ds As DataSet, csvResult As Boolean) As Integer
        ' The server operation name is "LicenseUpdate", not this method's name, so renaming
        ' this method does not change which operation is called.
        Return Invoke(userContext, "LicenseUpdate", ds, csvResult)
    End Function

    ''' <summary>
    ''' ライセンス情報を削除する
    ''' </summary>
    ''' <param name="userContext">ユーザコンテキスト</param>
    ''' <param name="SubSystemID">サブシステムID</param>
    ''' <returns>結果</returns>
    ''' <remarks></remarks>
    Public Function myLicenseDelete(userContext As UserContextData, SubSystemID As String) As Boolean
        ' Here the operation name keeps the "my" prefix, unlike the update call above.
        Return Invoke(userContext, "myLicenseDelete", SubSystemID)
    End Function

End Class

' Forwards user-information requests, supply-order settings, menu and print-item setting values
' and terminal login lookups to FwkUserInfoLogic, which ServiceGatewayBase resolves from this
' type's name. Every call goes through Invoke, so each one creates a fresh logic instance and
' passes the user context as the first argument. Only the two supply-order methods also take the
' current user's ID from the context and send it as an extra argument. Setters return the logic
' method's Integer; getters return a String, DataSet, Boolean or result data array.
Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' ユーザー情報を処理するクラスのゲートウエイクラス
''' </summary>
''' <remarks></remarks>
Public Class FwkUserInfoLogicGW
    Inherits ServiceGatewayBase


    ''' <summary>
    ''' ユーザー情報取得
    ''' </summary>
    ''' <param name="UserContext">ユーザコンテキスト情報</param>
    ''' <param name="UserID">ユーザーID</param>
    ''' <returns>結果情報</returns>
    ''' <remarks></remarks>
    Function GetUserInfo(ByVal UserContext As Data.UserContextData, ByVal UserID As String) As UserInfoResultData

        Return CType(Invoke(UserContext, "GetUserInfo", UserID), UserInfoResultData)

    End Function

    ''' <summary>
    ''' ユーザー情報リスト取得
    ''' </summary>
    ''' <param name="UserContext">ユーザコンテキスト情報</param>
    ''' <returns>結果情報</returns>
    ''' <remarks></remarks>
    Function GetUserInfoList(ByVal UserContext As Data.UserContextData) As UserInfoResultData()

        Return CType(Invoke(UserContext, "GetUserInfoList"), UserInfoResultData())

    End Function

    Public Function GetDisplaySupplyOrderButton(ByVal UserContext As Data.UserContextData) As Boolean

        ' CBool converts the returned Object; a Nothing result yields False.
        Return CBool(Invoke(UserContext, "GetDisplaySupplyOrderButton"))

    End Function

    Public Function GetSupplyOrderInfo(ByVal UserContext As Data.UserContextData) As DataSet

        ' UserContext.User.UserID is sent as an extra argument after the context, so a context
        ' with no User fails with NullReferenceException before the logic call is made.
        Return CType(Invoke(UserContext, "GetSupplyOrderInfo", UserContext.User.UserID), DataSet)

    End Function

    Public Function SetSupplyOrderInfo(ByVal UserContext As Data.UserContextData, _
                                       ByVal SupplyOrderFlg As Boolean, _
                                       ByVal SupplyOrderID As String, _
                                       ByVal SupplyOrderPassword As String) As Integer

        ' The logic method receives context, user ID, flag, ID and password in exactly this order;
        ' reordering the arguments here would misalign them with its parameters.
        Return CType(Invoke(UserContext, "SetSupplyOrderInfo", UserContext.User.UserID, SupplyOrderFlg, SupplyOrderID, SupplyOrderPassword), Integer)

    End Function


    Public Function GetPrintItemSettingKbn(ByVal userContext As Data.UserContextData) As String

        Return CStr(Invoke(userContext, "GetPrintItemSettingKbn"))

    End Function

    Public Function SetPrintItemSettingKbn(ByVal userContext As Data.UserContextData, _
                                           ByVal PrintItemSettingKbn As String) As Integer

        Return CType(Invoke(userContext, "SetPrintItemSettingKbn", PrintItemSettingKbn), Integer)

    End Function

    Public Function GetZaiUserSetteiMenuKbn(ByVal userContext As Data.UserContextData) As String

        Return CStr(Invoke(userContext, "GetZaiUserSetteiMenuKbn"))

    End Function
    Public Function SetZaiUserSetteiMenuKbn(ByVal userContext As Data.UserContextData, _
                                            ByVal ZaiUserSetteiMenuKbn As String) As Integer

        Return CType(Invoke(userContext, "SetZaiUserSetteiMenuKbn", ZaiUserSetteiMenuKbn), Integer)

    End Function

    Public Function GetNkyUserSetteiMenuKbn(ByVal userContext As Data.UserContextData) As String

        Return CStr(Invoke(userContext, "GetNkyUserSetteiMenuKbn"))

    End Function
    Public Function SetNkyUserSetteiMenuKbn(ByVal userContext As Data.UserContextData, _
                                            ByVal NkyUserSetteiMenuKbn As String) As Integer

        Return CType(Invoke(userContext, "SetNkyUserSetteiMenuKbn", NkyUserSetteiMenuKbn), Integer)

    End Function

    Public Function GetLoginUserByTerminalGuid(ByVal UserContext As Data.UserContextData, ByVal TerminalGuid As String) As DataSet

        ' TerminalGuid is sent as a plain String with no format check in this gateway.
        Return CType(Invoke(UserContext, "GetLoginUserByTerminalGuid", TerminalGuid), DataSet)

    End Function


    ''' <summary>
    ''' ユーザー情報リスト取得
    ''' </summary>
    ''' <param name="UserContext">ユーザコンテキスト情報</param>
    ''' <returns>結果情報</returns>
    ''' <remarks></remarks>
    Function GetUserInfoListByKomonsakiPermission(ByVal UserContext As Data.UserContextData, ByVal KomonsakiID As String, ByVal SubSystemID As String, ByVal isKomosankiuserOnly As Boolean) As UserInfoResultData()

        ' The filters are sent in the order KomonsakiID, SubSystemID, flag; the returned Object
        ' must be a UserInfoResultData array, or CType throws InvalidCastException.
        Return CType(Invoke(UserContext, "GetUserInfoListByKomonsakiPermission", KomonsakiID, SubSystemID, isKomosankiuserOnly), UserInfoResultData())

    End Function


End Class

' Forwards login settings, system info, journal data, Komonsaki and Jimusho renkei data and the
' NumberHokanko URL to FwkYurikagoLogic, which ServiceGatewayBase resolves from this type's name.
' Each method passes the user context first and then its own arguments in declared order. Getters
' cast the returned Object back with CType, and the Subs discard it.
Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.Data.FwkConst

Public Class FwkYurikagoLogicGW
    Inherits ServiceGatewayBase

    Public Function GetLoginSetting(ByVal UserContext As Data.UserContextData, ByVal UserID As String) As YurikagoLoginData

        Return CType(Invoke(UserContext, "GetLoginSetting", UserID), YurikagoLoginData)

    End Function

    Public Sub SetLoginSetting(ByVal UserContext As Data.UserContextData, ByVal UserID As String, ByVal YurikagoData As YurikagoLoginData)

        Invoke(UserContext, "SetLoginSetting", UserID, YurikagoData)

    End Sub

    Public Function GetSystemInfo(ByVal UserContext As Data.UserContextData) As DataSet

        Return CType(Invoke(UserContext, "GetSystemInfo"), DataSet)

    End Function

    ''' <summary>
    ''' The parameter shares its type's name, and its value is passed to the logic method unchanged.
    ''' </summary>
    Public Sub SetJimushoRenkeiKbn(ByVal UserContext As Data.UserContextData, ByVal JimushoRenkeiKbn As JimushoRenkeiKbn)

        Invoke(UserContext, "SetJimushoRenkeiKbn", JimushoRenkeiKbn)

    End Sub

    Public Function GetJournalForAutoUpdate(ByVal UserContext As Data.UserContextData) As DataSet

        Return CType(Invoke(UserContext, "GetJournalForAutoUpdate"), DataSet)

    End Function

    Public Sub ClearJournalForAutoUpdate(ByVal UserContext As Data.UserContextData)

        Invoke(UserContext, "ClearJournalForAutoUpdate")

    End Sub

    ''' <summary>
    ''' Unlike ClearJournalForAutoUpdate, this sends a KomonsakiID, so the logic side receives one
    ''' target ID after the context.
    ''' </summary>
    Public Sub ClearJournal(ByVal UserContext As Data.UserContextData, ByVal KomonsakiID As String)

        Invoke(UserContext, "ClearJournal", KomonsakiID)

    End Sub

    Public Function GetKomonsakiRenkeiInfo(ByVal UserContext As Data.UserContextData, ByVal KomonsakiID As String) As DataSet

        Return CType(Invoke(UserContext, "GetKomonsakiRenkeiInfo", KomonsakiID), DataSet)

    End Function

    ''' <summary>
    ''' CType converts the returned Object to KomonsakiRenkeiStatus; a result of another type raises
    ''' InvalidCastException in this gateway.
    ''' </summary>
    Public Function GetKomonsakiRenkeiStatus(ByVal UserContext As Data.UserContextData, ByVal KomonsakiID As String) As KomonsakiRenkeiStatus

        Return CType(Invoke(UserContext, "GetKomonsakiRenkeiStatus", KomonsakiID), KomonsakiRenkeiStatus)

    End Function

    Public Function GetKomonsakiRenkeiList(ByVal UserContext As Data.UserContextData) As DataSet

        Return CType(Invoke(UserContext, "GetKomonsakiRenkeiList"), DataSet)

    End Function

    ''' <summary>
    ''' JimushoID and the whole UpdateData array arrive at the logic method as two arguments after
    ''' the context.
    ''' </summary>
    Public Sub SetKomonsakiRenkeiKbn(ByVal UserContext As Data.UserContextData, ByVal JimushoID As String, _
                                     ByVal UpdateData As KomonsakiRenkeiData())

        Invoke(UserContext, "SetKomonsakiRenkeiKbn", JimushoID, UpdateData)

    End Sub

    Public Sub SetJimushoRenkeiInfo(ByVal UserContext As Data.UserContextData, ByVal YurikagoLoginData As YurikagoLoginData)

        Invoke(UserContext, "SetJimushoRenkeiInfo", YurikagoLoginData)

    End Sub

    Public Sub DeleteKomonsakiRenkeiKbn(ByVal UserContext As Data.UserContextData, ByVal JimushoID As String, ByVal KomonsakiID As String)

        ' The office ID sent is the JimushoID parameter.
        Invoke(UserContext, "DeleteKomonsakiRenkeiKbn", JimushoID, KomonsakiID)

    End Sub

    ''' <summary>
    ''' URL設定を取得します。
    ''' </summary>
    ''' <param name="userContext"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetNumberHokankoURL(ByVal userContext As Data.UserContextData) As String

        ' CType of a Nothing result yields Nothing, so callers may receive no URL.
        Return CType(Invoke(userContext, "GetNumberHokankoURL"), String)

    End Function

    ''' <summary>
    ''' URL設定を更新します。
    ''' </summary>
    ''' <param name="userContext"></param>
    ''' <remarks></remarks>
    Public Sub SetNumberHokankoURL(ByVal userContext As Data.UserContextData, ByVal serviceURL As String)

        ' serviceURL is passed through without any format check in this gateway.
        Invoke(userContext, "SetNumberHokankoURL", serviceURL)

    End Sub

End Class

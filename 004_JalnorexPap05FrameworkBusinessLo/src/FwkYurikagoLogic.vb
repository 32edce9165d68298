Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.Data.FwkConst
Imports Jalnorex.Pap05.Framework.DataAccess
Imports Jalnorex.Pap05.Framework.Library

''' <summary>
''' ゆりかご連携 (ユーザーのログイン設定、事務所の連携情報、顧問先の連携区分と更新記録)
''' </summary>
Public Class FwkYurikagoLogic
    Inherits BusinessLogicBase

    ''' <summary>
    ''' Always returns an object: with no saved row, LoginID and Password keep their
    ''' YurikagoLoginData defaults.
    ''' </summary>
    Public Function GetLoginSetting(ByVal UserContext As UserContextData, ByVal UserID As String) As YurikagoLoginData
        Dim ds As DataSet = New YurikagoDac().GetLoginSetting(UserContext.JimushoID, UserID, Nothing, Nothing, 0)
        Dim result As New YurikagoLoginData
        If ds.Tables(0).Rows.Count > 0 Then
            result.LoginID = NullReplace.NStr(ds.Tables(0).Rows(0)("LoginID"))
            result.Password = NullReplace.NStr(ds.Tables(0).Rows(0)("Password"))
        End If
        Return result
    End Function

    Public Sub SetLoginSetting(ByVal UserContext As UserContextData, ByVal UserID As String, ByVal YurikagoData As YurikagoLoginData)
        Dim dac As New YurikagoDac
        ' Deleting first and then inserting replaces any saved setting for this office and user
        ' rather than adding a second one.
        dac.DeleteLoginSetting(UserContext.JimushoID, UserID, Nothing, Nothing, 0)
        dac.InsertLoginSetting(UserContext.JimushoID, UserID, YurikagoData.LoginID, YurikagoData.Password, Nothing, Nothing, 0)
    End Sub

    ''' <summary>
    ''' 事務所の連携情報 (JimushoRenkeiKbn, LoginID, Password, NumberHokankoURL)
    ''' </summary>
    Public Function GetSystemInfo(ByVal UserContext As UserContextData) As DataSet
        Return New YurikagoDac().GetSystemInfo(UserContext.JimushoID, Nothing, Nothing, 0)
    End Function

    Public Sub SetJimushoRenkeiKbn(ByVal UserContext As UserContextData, ByVal JimushoRenkeiKbn As JimushoRenkeiKbn)
        ' Goes through SystemInfoDac so the office row exists before the update; the enum is
        ' stored as its Integer value.
        SystemInfoDac(UserContext).UpdateJimushoRenkeiKbn(UserContext.JimushoID, CInt(JimushoRenkeiKbn), Nothing, Nothing, 0)
    End Sub

    Public Sub SetJimushoRenkeiInfo(ByVal UserContext As UserContextData, ByVal YurikagoLoginData As YurikagoLoginData)
        ' Writes the office-level LoginID and Password, separate from the per-user rows handled by
        ' SetLoginSetting.
        SystemInfoDac(UserContext).UpdateJimushoRenkeiInfo(UserContext.JimushoID, YurikagoLoginData.LoginID, YurikagoLoginData.Password, Nothing, Nothing, 0)
    End Sub

    Public Function GetNumberHokankoURL(ByVal userContext As UserContextData) As String
        Dim ds As DataSet = GetSystemInfo(userContext)
        ' Returns Nothing when the office has no system-info row; otherwise the column passes
        ' through NullReplace.NStr.
        If ds.Tables(0).Rows.Count = 0 Then Return Nothing
        Return NullReplace.NStr(ds.Tables(0).Rows(0)("NumberHokankoURL"))
    End Function

    Public Sub SetNumberHokankoURL(ByVal userContext As UserContextData, ByVal serviceURL As String)
        ' Like the other setters, creates the office row first when needed, then updates only the
        ' URL.
        SystemInfoDac(userContext).UpdateNumberHokankoURL(userContext.JimushoID, serviceURL, Nothing, Nothing, 0)
    End Sub

    ''' <summary>
    ''' 事務所の行が無ければ作ってから DAC を返す
    ''' </summary>
    Private Function SystemInfoDac(ByVal userContext As UserContextData) As YurikagoDac
        ' Check-then-insert gives the Update call that follows a row to change; the same DAC
        ' instance is returned for that update.
        Dim dac As New YurikagoDac
        If dac.GetSystemInfo(userContext.JimushoID, Nothing, Nothing, 0).Tables(0).Rows.Count = 0 Then
            dac.InsertSystemInfo(userContext.JimushoID, Nothing, Nothing, 0)
        End If
        Return dac
    End Function

    ''' <summary>
    ''' 事務所の顧問先の、連携先へ送る更新記録
    ''' </summary>
    Public Function GetJournalForAutoUpdate(ByVal UserContext As UserContextData) As DataSet
        Return New YurikagoDac().GetJournal(UserContext.JimushoID, Nothing, Nothing, 0)
    End Function

    Public Sub ClearJournalForAutoUpdate(ByVal UserContext As UserContextData)
        ' Passes Nothing for the client ID, where ClearJournal passes one KomonsakiID; both are
        ' limited to the caller's office.
        Call New YurikagoDac().DeleteJournal(UserContext.JimushoID, Nothing, Nothing, Nothing, 0)
    End Sub

    Public Sub ClearJournal(ByVal UserContext As UserContextData, ByVal KomonsakiID As String)
        Call New YurikagoDac().DeleteJournal(UserContext.JimushoID, KomonsakiID, Nothing, Nothing, 0)
    End Sub

    Public Function GetKomonsakiRenkeiInfo(ByVal UserContext As UserContextData, ByVal KomonsakiID As String) As DataSet
        ' Used by GetKomonsakiRenkeiStatus, which reads RenkeiStatus from the first row.
        Return New YurikagoDac().GetKomonsakiRenkei(UserContext.JimushoID, KomonsakiID, Nothing, Nothing, 0)
    End Function

    ''' <summary>
    ''' 顧問先の連携状態。連携の行が無ければ None
    ''' </summary>
    Public Function GetKomonsakiRenkeiStatus(ByVal UserContext As UserContextData, ByVal KomonsakiID As String) As KomonsakiRenkeiStatus
        Dim ds As DataSet = GetKomonsakiRenkeiInfo(UserContext, KomonsakiID)
        If ds.Tables(0).Rows.Count = 0 Then Return KomonsakiRenkeiStatus.None
        ' The stored RenkeiStatus integer is cast to the enum; CType does not check that the value
        ' is a defined member.
        Return CType(NullReplace.NInt(ds.Tables(0).Rows(0)("RenkeiStatus")), KomonsakiRenkeiStatus)
    End Function

    Public Function GetKomonsakiRenkeiList(ByVal UserContext As UserContextData) As DataSet
        ' Same DAC call as GetKomonsakiRenkeiInfo, but with Nothing in place of a client ID.
        Return New YurikagoDac().GetKomonsakiRenkei(UserContext.JimushoID, Nothing, Nothing, Nothing, 0)
    End Function

    ''' <summary>
    ''' Rows are keyed by the JimushoID argument, not by UserContext.JimushoID.
    ''' </summary>
    Public Sub SetKomonsakiRenkeiKbn(ByVal UserContext As UserContextData, ByVal JimushoID As String, ByVal UpdateData As KomonsakiRenkeiData())
        Dim dac As New YurikagoDac
        ' Items are processed in array order, with one or two DAC calls per item; an empty array
        ' writes nothing.
        For Each data As KomonsakiRenkeiData In UpdateData
            ' Upsert per item: when the update reports 0, a row is inserted with the same values
            ' instead.
            If dac.UpdateKomonsakiRenkeiKbn(JimushoID, data.KomonsakiID, data.RenkeiKbn, Nothing, Nothing, 0) = 0 Then
                dac.InsertKomonsakiRenkei(JimushoID, data.KomonsakiID, data.RenkeiKbn, Nothing, Nothing, 0)
            End If
        Next
    End Sub

    Public Sub DeleteKomonsakiRenkeiKbn(ByVal UserContext As UserContextData, ByVal JimushoID As String, ByVal KomonsakiID As String)
        ' Like SetKomonsakiRenkeiKbn, keyed by the JimushoID argument rather than the context's
        ' office.
        Call New YurikagoDac().DeleteKomonsakiRenkei(JimushoID, KomonsakiID, Nothing, Nothing, 0)
    End Sub

End Class

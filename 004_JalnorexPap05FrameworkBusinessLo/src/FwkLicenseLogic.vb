Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess
Imports Jalnorex.Pap05.Framework.Library

''' <summary>
''' ライセンス (T_FwkLicense。AccessController.HasOptionLicence が有効期間を見る)
''' </summary>
Public Class FwkLicenseLogic
    Inherits BusinessLogicBase

    Public Function GetLicenseInfo(ByVal UserContext As UserContextData) As LicenseResultData
        ' Only the caller's office (JimushoID) is passed as a filter; the DAC result is wrapped in
        ' a new LicenseResultData for the caller.
        Return New LicenseResultData With {.LicenseInfo = New LicenseDac().GetLicenseInfo(UserContext.JimushoID, Nothing, Nothing, 0)}
    End Function

    ''' <summary>
    ''' ds の最初の表の行 (SubSystemID, Version, LicenseKey, FromKigen, ToKigen) を記録し、その件数を返す。
    ''' csvResult (CSV の読み込み結果) が偽なら何も記録しない
    ''' </summary>
    Public Function LicenseUpdate(ByVal userContext As UserContextData, ByVal ds As DataSet, ByVal csvResult As Boolean) As Integer
        ' A failed CSV read returns 0 before any DAC call, so the licenses already recorded stay
        ' as they are.
        If Not csvResult Then Return 0
        Dim dac As New LicenseDac
        Dim count As Integer = 0
        For Each row As DataRow In ds.Tables(0).Rows
            Dim subSystemID As String = NullReplace.NStr(row("SubSystemID"))
            Dim version As String = NullReplace.NStr(row("Version"))
            ' Deleting by office, subsystem and version before inserting makes each row act as a
            ' replace, so importing the same CSV twice does not stack duplicate licenses.
            dac.DeleteLicense(userContext.JimushoID, subSystemID, version, Nothing, Nothing, 0)
            ' Only insert results are summed, so three rows that each insert one record return 3
            ' whatever the deletes removed; FromKigen and ToKigen go to the DAC raw, without
            ' NullReplace.
            count += dac.InsertLicense(userContext.JimushoID, subSystemID, version, NullReplace.NStr(row("LicenseKey")), row("FromKigen"), row("ToKigen"), Nothing, Nothing, 0)
        Next
        Return count
    End Function

    ''' <summary>
    ''' サブシステムのライセンスを消す。消したものがあれば True
    ''' </summary>
    Public Function myLicenseDelete(ByVal userContext As UserContextData, ByVal SubSystemID As String) As Boolean
        ' Unlike LicenseUpdate, no version is passed, only the subsystem; any positive delete
        ' count gives True, for example 2 gives True and 0 gives False.
        Return New LicenseDac().DeleteLicense(userContext.JimushoID, SubSystemID, Nothing, Nothing, Nothing, 0) > 0
    End Function

End Class

Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess
Imports Jalnorex.Pap05.Framework.Library

Public Class FwkPrintItemSettingLogic
    Inherits BusinessLogicBase

    ''' <summary>
    ''' グループの帳票について事務所が登録した印字項目と値
    ''' </summary>
    Public Function GetPrintItemSetting(ByVal userContext As UserContextData, ByVal groupCode As ArrayList) As PrintItemSettingResultData
        ' The group codes go to the DAC unchanged, and the result only wraps the returned DataSet.
        Dim dac As New ReportDac
        Dim result As New PrintItemSettingResultData
        result.PrintItemSettingDs = dac.GetPrintItemSetting(userContext.JimushoID, groupCode)
        Return result
    End Function

    ''' <summary>
    ''' 登録が無いときに使う、帳票クラスの既定の印字項目と値
    ''' </summary>
    Public Function GetPrintItemDefault(ByVal userContext As UserContextData, ByVal reportClassName As String) As PrintItemSettingResultData
        ' Only the class name is passed, so defaults do not depend on the office and userContext
        ' is unused.
        Dim dac As New ReportDac
        Dim result As New PrintItemSettingResultData
        result.PrintItemSettingDs = dac.GetPrintItemDefault(reportClassName)
        Return result
    End Function

    ''' <summary>
    ''' data の最初のテーブルの行 (ClassName, PrintItemID, PrintValue) を事務所の印字項目として登録する
    ''' </summary>
    Public Function SetPrintItemSetting(ByVal userContext As UserContextData, ByVal data As DataSet) As Boolean
        Dim dac As New ReportDac
        ' One DAC call runs per row. ClassName and PrintItemID are normalised through NStr, but
        ' PrintValue is passed as the raw cell value.
        For Each row As DataRow In data.Tables(0).Rows
            dac.SetPrintItemSetting(userContext.JimushoID, NullReplace.NStr(row("ClassName")), NullReplace.NStr(row("PrintItemID")), row("PrintValue"))
        Next
        ' The result is always True, so a failure shows up only as an exception from the DAC.
        Return True
    End Function

    ''' <summary>
    ''' The setting is looked up by both office and logged-in user.
    ''' </summary>
    Public Function GetOutputInitSetting(ByVal userContext As UserContextData) As Integer
        Dim dac As New ReportDac
        Return dac.GetOutputInitSetting(userContext.JimushoID, userContext.User.UserID)
    End Function

End Class

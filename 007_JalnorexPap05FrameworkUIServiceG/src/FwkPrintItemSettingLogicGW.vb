' Reads and saves report print-item settings and the output-destination default by passing each
' operation name and its arguments to the inherited Invoke. GetPrintItemSetting and
' GetPrintItemDefault both return PrintItemSettingResultData. The first takes a list of group
' codes and the second a report class name, so callers can handle either result the same way.
Imports Jalnorex.Pap05.Framework.Data

Public Class FwkPrintItemSettingLogicGW
    Inherits ServiceGatewayBase
    ''' <summary>
    ''' 帳票の印字項目ID情報を取得する
    ''' </summary>
    ''' <returns>Printの印字項目ID、値リスト(DB登録の場合は登録値)</returns>
    ''' <remarks></remarks>
    Public Function GetPrintItemSetting(userContext As UserContextData, groupCode As ArrayList) As PrintItemSettingResultData
        Return Invoke(userContext, "GetPrintItemSetting", groupCode)
    End Function

    ''' <summary>
    ''' 帳票の印字項目ID情報を取得する(DB未登録時使用デフォルト情報)
    ''' </summary>
    ''' <param name="userContext">ユーザーコンテキスト</param>
    ''' <returns>デフォルト印字項目のリスト</returns>
    ''' <remarks></remarks>
    Public Function GetPrintItemDefault(userContext As UserContextData, reportClassName As String) As PrintItemSettingResultData
        Return Invoke(userContext, "GetPrintItemDefault", reportClassName)
    End Function

    ''' <summary>
    ''' 帳票の印字項目ID情報を登録する
    ''' </summary>
    ''' <returns>成否</returns>
    ''' <remarks></remarks>
    Public Function SetPrintItemSetting(userContext As UserContextData, data As DataSet) As Boolean
        ' The DataSet is sent as given, and success or failure comes back as the Boolean result.
        Return Invoke(userContext, "SetPrintItemSetting", data)
    End Function

    ''' <summary>
    ''' 出力先初期設定値を取得します。
    ''' </summary>
    ''' <returns>出力先初期設定値</returns>
    ''' <remarks></remarks>
    Public Function GetOutputInitSetting(userContext As UserContextData) As Integer
        Return Invoke(userContext, "GetOutputInitSetting")
    End Function
End Class

Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess
Imports Jalnorex.Pap05.Framework.Library

Public Class FwkReportListLogic
    Inherits BusinessLogicBase

    ''' <summary>
    ''' サブシステムの帳票一覧
    ''' </summary>
    Public Function GetReportList(ByVal userContext As UserContextData) As ReportListResultData
        Dim dac As New ReportDac
        Dim result As New ReportListResultData
        ' The list depends only on the context's subsystem, so no office is passed.
        result.ReportListDs = dac.GetReportList(userContext.SubSystemID)
        Return result
    End Function

    Public Function GetFormName(ByVal UserContext As UserContextData, ByVal ClassName As String) As String
        ' Looks up by class name alone, and UserContext is unused.
        Dim dac As New ReportDac
        Return dac.GetFormName(ClassName)
    End Function

    ''' <summary>
    ''' カンマ区切りの帳票クラスのどれかが商標を使うなら True
    ''' </summary>
    Public Function GetTrademarkUse(ByVal usercontext As UserContextData, ByVal targetClassNames As String) As Boolean
        Dim dac As New ReportDac
        ' Each name is trimmed, so "A, B" checks "A" and "B". The loop stops at the first class
        ' that uses the trademark.
        For Each className As String In NullReplace.NStr(targetClassNames).Split(","c)
            If dac.IsTrademarkUse(className.Trim()) Then
                Return True
            End If
        Next
        Return False
    End Function

End Class

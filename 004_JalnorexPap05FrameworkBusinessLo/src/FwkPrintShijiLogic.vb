Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess
Imports Jalnorex.Pap05.Framework.Library

Public Class FwkPrintShijiLogic
    Inherits BusinessLogicBase

    ''' <summary>
    ''' グループの帳票一覧
    ''' </summary>
    Public Function GetReportList(ByVal userContext As UserContextData, ByVal groupCode As ArrayList) As PrintShijiResultData
        Dim dac As New ReportDac
        Dim result As New PrintShijiResultData
        ' The third argument, False here and True in GetReportListBusuRead, is the only difference
        ' between the two methods.
        result.PrintShijiReportListDs = dac.GetReportListByGroup(userContext.JimushoID, groupCode, False)
        Return result
    End Function

    ''' <summary>
    ''' グループの帳票一覧と、事務所の印刷部数
    ''' </summary>
    Public Function GetReportListBusuRead(ByVal userContext As UserContextData, ByVal groupCode As ArrayList) As PrintShijiResultData
        Dim dac As New ReportDac
        Dim result As New PrintShijiResultData
        result.PrintShijiReportListDs = dac.GetReportListByGroup(userContext.JimushoID, groupCode, True)
        Return result
    End Function

    ''' <summary>
    ''' 帳票一覧の各行の Busu に、事務所が登録した印刷部数を入れる
    ''' </summary>
    Public Function GetPrintBusu(ByVal userContext As UserContextData, ByVal printShijiReportList As DataSet) As PrintShijiResultData
        Dim dac As New ReportDac
        Dim busu As DataTable = dac.GetPrintBusu(userContext.JimushoID).Tables(0)
        Dim list As DataTable = printShijiReportList.Tables(0)
        ' Adds an Integer Busu column when it is missing, so the assignment below cannot fail for
        ' lack of the column. An existing column is kept as it is.
        If Not list.Columns.Contains("Busu") Then
            list.Columns.Add("Busu", GetType(Integer))
        End If
        For Each row As DataRow In list.Rows
            ' Single quotes are doubled so a class name containing ' stays a valid
            ' DataTable.Select literal. For example, O'Neil becomes 'O''Neil'. If no row matches,
            ' Busu is left unchanged (DBNull in a newly added column). If several rows match, the
            ' last one wins.
            For Each busuRow As DataRow In busu.Select("ClassName = '" & NullReplace.NStr(row("ClassName")).Replace("'", "''") & "'")
                row("Busu") = busuRow("Busu")
            Next
        Next
        Dim result As New PrintShijiResultData
        ' The caller's DataSet is modified in place and returned inside a new result object.
        result.PrintShijiReportListDs = printShijiReportList
        Return result
    End Function

    ''' <summary>
    ''' 帳票一覧の各行 (ClassName, Busu) の印刷部数を事務所に登録する
    ''' </summary>
    Public Function SetPrintBusu(ByVal userContext As UserContextData, ByVal printShijiReportList As DataSet) As Boolean
        Dim dac As New ReportDac
        For Each row As DataRow In printShijiReportList.Tables(0).Rows
            ' Busu goes through NInt before being stored, and the method then returns True
            ' whatever was stored.
            dac.SetPrintBusu(userContext.JimushoID, NullReplace.NStr(row("ClassName")), NullReplace.NInt(row("Busu")))
        Next
        Return True
    End Function

End Class

Imports Jalnorex.Pap05.Framework.Library

Namespace DataAccess

    ''' <summary>
    ''' 帳票: 帳票一覧 (M_FwkReportList)、CoReports 管理 (M_FwkCoReportsKanri)、印刷部数 (T_FwkPrintBusu)、
    ''' 印字項目 (M_FwkPrintItemDefault, T_FwkPrintItemSetting)、出力先初期設定 (T_FwkOutputInitSetting)
    ''' </summary>
    Public Class ReportDac
        Inherits DacBase

        ''' <summary>
        ''' This column list is used only by GetReportList.
        ''' </summary>
        Private Const ReportListColumns As String = "ClassName, SubSystemID, GroupCode, FormName, DisplayOrder, TrademarkUse"

        ''' <summary>
        ''' Returns the reports of one subsystem in DisplayOrder. Like every method in this class,
        ''' it passes 0 as the timeout.
        ''' </summary>
        Public Function GetReportList(ByVal subSystemID As String) As DataSet
            Dim pc As New ParameterCollection
            pc.Add("@SubSystemID", subSystemID)
            Return ExecSelect("SELECT " & ReportListColumns & " FROM M_FwkReportList WHERE SubSystemID = @SubSystemID ORDER BY DisplayOrder", pc, Function() NewDataSet("M_FwkReportList"), 0)
        End Function

        ''' <summary>
        ''' グループコード順に、各グループの帳票 (テーブル PrintShijiReportList)。withBusu なら事務所の印刷部数 Busu (未登録は 1) も
        ''' </summary>
        Public Function GetReportListByGroup(ByVal jimushoID As String, ByVal groupCodes As ArrayList, ByVal withBusu As Boolean) As DataSet
            Dim ds As DataSet = NewDataSet("PrintShijiReportList")
            ' The SQL is built once, before the loop. With withBusu, the LEFT JOIN keeps reports
            ' that have no T_FwkPrintBusu row for the office, and ISNULL gives those reports a
            ' Busu of 1. The office ID is in the join condition rather than the WHERE clause, so a
            ' missing row does not drop the report. Without withBusu, @JimushoID is still added
            ' below but is not used.
            Dim sql As String = "SELECT r.ClassName, r.GroupCode, r.FormName, r.DisplayOrder" &
                If(withBusu, ", ISNULL(b.Busu, 1) AS Busu FROM M_FwkReportList r LEFT JOIN T_FwkPrintBusu b ON b.JimushoID = @JimushoID AND b.ClassName = r.ClassName", " FROM M_FwkReportList r") &
                " WHERE r.GroupCode = @GroupCode ORDER BY r.DisplayOrder"
            ' Runs one query per element of groupCodes, in the list's order. An empty list returns
            ' the empty DataSet without running any query.
            For Each groupCode As Object In groupCodes
                Dim pc As New ParameterCollection
                pc.Add("@JimushoID", jimushoID)
                ' NullReplace.NStr converts each ArrayList element into the string used for
                ' @GroupCode.
                pc.Add("@GroupCode", NullReplace.NStr(groupCode))
                ' The factory returns the same ds on every pass, so the results for all groups
                ' gather in the one DataSet returned below.
                ExecSelect(sql, pc, Function() ds, 0)
            Next
            Return ds
        End Function

        ''' <summary>
        ''' 帳票クラスの帳票名。無ければ空文字
        ''' </summary>
        Public Function GetFormName(ByVal className As String) As String
            Dim pc As New ParameterCollection
            pc.Add("@ClassName", className)
            Dim ds As DataSet = ExecSelect("SELECT FormName FROM M_FwkReportList WHERE ClassName = @ClassName", pc, Function() NewDataSet("M_FwkReportList"), 0)
            ' A class with no row gives an empty string instead of failing on Rows(0).
            If ds.Tables(0).Rows.Count = 0 Then
                Return String.Empty
            End If
            Return NullReplace.NStr(ds.Tables(0).Rows(0)("FormName"))
        End Function

        ''' <summary>
        ''' Returns True only when className has a row with TrademarkUse = 1. An unknown class gives
        ''' False.
        ''' </summary>
        Public Function IsTrademarkUse(ByVal className As String) As Boolean
            Dim pc As New ParameterCollection
            pc.Add("@ClassName", className)
            Dim ds As DataSet = ExecSelect("SELECT ClassName FROM M_FwkReportList WHERE ClassName = @ClassName AND TrademarkUse = 1", pc, Function() NewDataSet("M_FwkReportList"), 0)
            Return ds.Tables(0).Rows.Count > 0
        End Function

        Public Function GetCoReportsKanri() As DataSet
            ' Nothing is passed as the parameter collection because this query has no
            ' placeholders.
            Return ExecSelect("SELECT ClassName, FormFileName FROM M_FwkCoReportsKanri ORDER BY ClassName", Nothing, Function() NewDataSet("M_FwkCoReportsKanri"), 0)
        End Function

        ''' <summary>
        ''' 事務所の印刷部数 (ClassName, Busu)
        ''' </summary>
        Public Function GetPrintBusu(ByVal jimushoID As String) As DataSet
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            Return ExecSelect("SELECT ClassName, Busu FROM T_FwkPrintBusu WHERE JimushoID = @JimushoID", pc, Function() NewDataSet("T_FwkPrintBusu"), 0)
        End Function

        ''' <summary>
        ''' Replaces the setting by deleting and then inserting with the same parameters, so
        ''' repeated calls for one office and class leave a single row. Neither statement takes a
        ''' con or tran argument here.
        ''' </summary>
        Public Sub SetPrintBusu(ByVal jimushoID As String, ByVal className As String, ByVal busu As Integer)
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@ClassName", className)
            pc.Add("@Busu", busu)
            ExecUpdate("DELETE FROM T_FwkPrintBusu WHERE JimushoID = @JimushoID AND ClassName = @ClassName", pc, 0)
            ExecUpdate("INSERT INTO T_FwkPrintBusu (JimushoID, ClassName, Busu) VALUES (@JimushoID, @ClassName, @Busu)", pc, 0)
        End Sub

        ''' <summary>
        ''' グループの帳票について事務所が登録した印字項目 (テーブル PrintItemSetting)
        ''' </summary>
        Public Function GetPrintItemSetting(ByVal jimushoID As String, ByVal groupCodes As ArrayList) As DataSet
            ' Because of the INNER JOIN, only setting rows whose class is listed in
            ' M_FwkReportList for the group are returned. Rows are sorted by the report's
            ' DisplayOrder and then by PrintItemID.
            Dim ds As DataSet = NewDataSet("PrintItemSetting")
            Dim sql As String = "SELECT s.ClassName, s.PrintItemID, s.PrintValue FROM T_FwkPrintItemSetting s" &
                " INNER JOIN M_FwkReportList r ON r.ClassName = s.ClassName" &
                " WHERE s.JimushoID = @JimushoID AND r.GroupCode = @GroupCode ORDER BY r.DisplayOrder, s.PrintItemID"
            For Each groupCode As Object In groupCodes
                Dim pc As New ParameterCollection
                pc.Add("@JimushoID", jimushoID)
                pc.Add("@GroupCode", NullReplace.NStr(groupCode))
                ' As in GetReportListByGroup, the factory returns the shared ds, so the rows for
                ' every group end up together.
                ExecSelect(sql, pc, Function() ds, 0)
            Next
            Return ds
        End Function

        ''' <summary>
        ''' 帳票クラスの既定の印字項目 (テーブル PrintItemSetting)
        ''' </summary>
        Public Function GetPrintItemDefault(ByVal className As String) As DataSet
            Dim pc As New ParameterCollection
            pc.Add("@ClassName", className)
            ' The DataSet is named PrintItemSetting, the same as in GetPrintItemSetting, and it
            ' has the same three columns. That lets default values and office values be handled in
            ' the same shape.
            Return ExecSelect("SELECT ClassName, PrintItemID, PrintValue FROM M_FwkPrintItemDefault WHERE ClassName = @ClassName ORDER BY PrintItemID", pc, Function() NewDataSet("PrintItemSetting"), 0)
        End Function

        Public Sub SetPrintItemSetting(ByVal jimushoID As String, ByVal className As String, ByVal printItemID As String, ByVal printValue As Object)
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@ClassName", className)
            pc.Add("@PrintItemID", printItemID)
            ' ParameterCollection.Add stores a Nothing printValue as DBNull.
            pc.Add("@PrintValue", printValue)
            ' Deletes and then inserts for one office, class and item key, leaving a single row
            ' with the new value.
            ExecUpdate("DELETE FROM T_FwkPrintItemSetting WHERE JimushoID = @JimushoID AND ClassName = @ClassName AND PrintItemID = @PrintItemID", pc, 0)
            ExecUpdate("INSERT INTO T_FwkPrintItemSetting (JimushoID, ClassName, PrintItemID, PrintValue) VALUES (@JimushoID, @ClassName, @PrintItemID, @PrintValue)", pc, 0)
        End Sub

        ''' <summary>
        ''' ユーザーの出力先初期設定値。無ければ 0
        ''' </summary>
        Public Function GetOutputInitSetting(ByVal jimushoID As String, ByVal userID As String) As Integer
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@UserID", userID)
            Dim ds As DataSet = ExecSelect("SELECT OutputInitSetting FROM T_FwkOutputInitSetting WHERE JimushoID = @JimushoID AND UserID = @UserID", pc, Function() NewDataSet("T_FwkOutputInitSetting"), 0)
            ' When this office and user have no row, the result is 0.
            If ds.Tables(0).Rows.Count = 0 Then
                Return 0
            End If
            Return NullReplace.NInt(ds.Tables(0).Rows(0)("OutputInitSetting"))
        End Function

    End Class

End Namespace

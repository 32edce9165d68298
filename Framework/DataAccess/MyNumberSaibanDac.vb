Imports System.Data.SqlClient
Imports Jalnorex.Pap05.Framework.Library

Namespace DataAccess

    ''' <summary>
    ''' 個人番号 ID の採番 (NMDB T_FwkMyNumberSaiban) と、年度ごとのログ連番 (NMDB T_FwkMyNumberLogSaiban)
    ''' </summary>
    Public Class MyNumberSaibanDac
        Inherits DacBase

        ''' <summary>
        ''' 事務所の個人番号 ID を 1 進めて返す (最初は 1)
        ''' </summary>
        Public Function CountUpNumber(ByVal jimushoID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            ' NMDBName is prefixed to the table name, so these statements reach the table through
            ' a qualified name rather than through the connection's default database.
            Dim table As String = NMDBName & ".dbo.T_FwkMyNumberSaiban"
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            ' The row is added with CurrentNumber 0 only when the office has none yet, so the
            ' UPDATE below finds a row to raise. On first use the result is 0 + 1 = 1.
            ExecUpdate(con, tran, "INSERT INTO " & table & " (JimushoID, CurrentNumber) SELECT @JimushoID, 0 WHERE NOT EXISTS (SELECT * FROM " & table & " WHERE JimushoID = @JimushoID)", pc, timeout)
            ExecUpdate(con, tran, "UPDATE " & table & " SET CurrentNumber = CurrentNumber + 1 WHERE JimushoID = @JimushoID", pc, timeout)
            ' Reads back the value just written, through the same con and tran. If the row held 4
            ' before the call, the UPDATE makes it 5 and 5 is returned.
            Dim ds As DataSet = ExecSelect(con, tran, "SELECT CurrentNumber FROM " & table & " WHERE JimushoID = @JimushoID", pc, Function() NewDataSet("Saiban"), timeout)
            Return NullReplace.NInt(ds.Tables(0).Rows(0)("CurrentNumber"))
        End Function

        ''' <summary>
        ''' 事務所の年度 nendo のログ連番を 1 進めて返す (年度ごとに 1 から)
        ''' </summary>
        Public Function CountUpLogNumber(ByVal jimushoID As String, ByVal nendo As Integer, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim table As String = NMDBName & ".dbo.T_FwkMyNumberLogSaiban"
            Dim where As String = " WHERE JimushoID = @JimushoID AND Nendo = @Nendo"
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@Nendo", nendo)
            ' Works like CountUpNumber, but the key also includes nendo, so each nendo keeps its
            ' own count. The first call for a new nendo inserts 0 and returns 1, and rows for
            ' other nendo values are left as they are.
            ExecUpdate(con, tran, "INSERT INTO " & table & " (JimushoID, Nendo, CurrentNumber) SELECT @JimushoID, @Nendo, 0 WHERE NOT EXISTS (SELECT * FROM " & table & where & ")", pc, timeout)
            ExecUpdate(con, tran, "UPDATE " & table & " SET CurrentNumber = CurrentNumber + 1" & where, pc, timeout)
            Dim ds As DataSet = ExecSelect(con, tran, "SELECT CurrentNumber FROM " & table & where, pc, Function() NewDataSet("LogSaiban"), timeout)
            Return NullReplace.NInt(ds.Tables(0).Rows(0)("CurrentNumber"))
        End Function

        ''' <summary>
        ''' 事務所の現在の個人番号 ID を、登録済みの最大の個人番号 ID まで進める (戻すことはない)
        ''' </summary>
        Public Function UpdateCurrentNumber(ByVal jimushoID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim table As String = NMDBName & ".dbo.T_FwkMyNumberSaiban"
            ' This subquery text is placed twice in the UPDATE below. ISNULL turns an office with
            ' no T_FwkMyNumber rows into 0.
            Dim maxNumber As String = "(SELECT ISNULL(MAX(NumberID), 0) FROM " & NMDBName & ".dbo.T_FwkMyNumber WHERE JimushoID = @JimushoID)"
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            ' Makes sure the counter row exists before the UPDATE compares against it.
            ExecUpdate(con, tran, "INSERT INTO " & table & " (JimushoID, CurrentNumber) SELECT @JimushoID, 0 WHERE NOT EXISTS (SELECT * FROM " & table & " WHERE JimushoID = @JimushoID)", pc, timeout)
            ' Because of the CurrentNumber < max condition, the counter only moves forward. With
            ' CurrentNumber 7 and a highest NumberID of 5, nothing changes and ExecUpdate's 0 is
            ' returned. With 3 and 5, the counter becomes 5 and 1 is returned. The method returns
            ' the ExecUpdate result, not the new number.
            Return ExecUpdate(con, tran, "UPDATE " & table & " SET CurrentNumber = " & maxNumber & " WHERE JimushoID = @JimushoID AND CurrentNumber < " & maxNumber, pc, timeout)
        End Function

    End Class

End Namespace

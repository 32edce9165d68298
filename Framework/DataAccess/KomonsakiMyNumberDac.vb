Imports System.Data.SqlClient

Namespace DataAccess

    ''' <summary>
    ''' 顧問先ごとの個人番号の複写・顧問先 ID の変更・削除 (NMDB T_FwkMyNumber, T_FwkMyNumberBasicInfo, T_FwkMyNumberRiyo)
    ''' </summary>
    Public Class KomonsakiMyNumberDac
        Inherits DacBase

        ''' <summary>
        ''' myNumber is typed Object and bound as given; the row goes into T_FwkMyNumber in the
        ''' database named by NMDBName, on the caller's connection and transaction.
        ''' </summary>
        Public Function InsertMyNumber(ByVal jimushoID As String, ByVal numberID As Integer, ByVal komonsakiID As String, ByVal myNumber As Object, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@NumberID", numberID)
            pc.Add("@KomonsakiID", komonsakiID)
            pc.Add("@MyNumber", myNumber)
            Return ExecUpdate(con, tran, "INSERT INTO " & NMDBName & ".dbo.T_FwkMyNumber (JimushoID, NumberID, KomonsakiID, MyNumber) VALUES (@JimushoID, @NumberID, @KomonsakiID, @MyNumber)", pc, timeout)
        End Function

        ''' <summary>
        ''' Writes the name for a NumberID; the shared NumberID is what ties it to the T_FwkMyNumber
        ''' row and lets DeleteByKomonsakiID find it later.
        ''' </summary>
        Public Function InsertMyNumberBasicInfo(ByVal jimushoID As String, ByVal numberID As Integer, ByVal name As Object, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@NumberID", numberID)
            pc.Add("@Name", name)
            Return ExecUpdate(con, tran, "INSERT INTO " & NMDBName & ".dbo.T_FwkMyNumberBasicInfo (JimushoID, NumberID, Name) VALUES (@JimushoID, @NumberID, @Name)", pc, timeout)
        End Function

        ''' <summary>
        ''' 個人番号とその利用の顧問先 ID を oldID から newID へ
        ''' </summary>
        Public Function UpdateKomonsakiID(ByVal jimushoID As String, ByVal oldID As String, ByVal newID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim pc As New ParameterCollection
            pc.Add("@NewID", newID)
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@OldID", oldID)
            ' One SET and WHERE tail serves both tables, so both are moved from oldID to newID
            ' under identical conditions.
            Dim where As String = " SET KomonsakiID = @NewID WHERE JimushoID = @JimushoID AND KomonsakiID = @OldID"
            ' The count from this T_FwkMyNumberRiyo update is dropped; only the T_FwkMyNumber
            ' count is returned.
            ExecUpdate(con, tran, "UPDATE " & NMDBName & ".dbo.T_FwkMyNumberRiyo" & where, pc, timeout)
            Return ExecUpdate(con, tran, "UPDATE " & NMDBName & ".dbo.T_FwkMyNumber" & where, pc, timeout)
        End Function

        ''' <summary>
        ''' 顧問先の個人番号を、氏名と利用ごと削除
        ''' </summary>
        Public Function DeleteByKomonsakiID(ByVal jimushoID As String, ByVal komonsakiID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@KomonsakiID", komonsakiID)
            ' Subquery text, embedded in the name delete below, that lists the client's NumberIDs
            ' within the office.
            Dim numbers As String = "SELECT NumberID FROM " & NMDBName & ".dbo.T_FwkMyNumber WHERE JimushoID = @JimushoID AND KomonsakiID = @KomonsakiID"
            ExecUpdate(con, tran, "DELETE FROM " & NMDBName & ".dbo.T_FwkMyNumberRiyo WHERE JimushoID = @JimushoID AND KomonsakiID = @KomonsakiID", pc, timeout)
            ' Must run before the T_FwkMyNumber delete: the IN subquery reads T_FwkMyNumber, and
            ' once those rows are gone it would find no NumberIDs and leave the names behind.
            ExecUpdate(con, tran, "DELETE FROM " & NMDBName & ".dbo.T_FwkMyNumberBasicInfo WHERE JimushoID = @JimushoID AND NumberID IN (" & numbers & ")", pc, timeout)
            ' The returned count covers only T_FwkMyNumber; the usage and name deletions are not
            ' counted.
            Return ExecUpdate(con, tran, "DELETE FROM " & NMDBName & ".dbo.T_FwkMyNumber WHERE JimushoID = @JimushoID AND KomonsakiID = @KomonsakiID", pc, timeout)
        End Function

    End Class

End Namespace

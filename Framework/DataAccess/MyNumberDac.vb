Imports System.Data.SqlClient

Namespace DataAccess

    ''' <summary>
    ''' 個人番号 (NMDB T_FwkMyNumber)、氏名 (T_FwkMyNumberBasicInfo)、業務データからの利用 (T_FwkMyNumberRiyo)、
    ''' 個人番号管理のロック (T_FwkMyNumberLock) と可視入力を許されたユーザー (T_FwkMyNumberInputUser)
    ''' </summary>
    Public Class MyNumberDac
        Inherits DacBase

        ''' <summary>
        ''' 顧問先の個人番号 (NumberID, KomonsakiID, MyNumber)。komonsakiID が空なら事務所の全件
        ''' </summary>
        Public Function GetMyNumber(ByVal jimushoID As String, ByVal komonsakiID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            ' Reads and maintains individual-number data in tables under the NMDBName prefix:
            ' numbers per office and komonsaki, their names, links from subsystem data (NaibuID)
            ' to NumberID, a lock status per office, and the users allowed visible input. Every
            ' table name is built as NMDBName & ".dbo." & table, so these queries use three-part
            ' names over the caller's connection. Link and lock writes are replace-style.
            ' SetMyNumberRiyo deletes and then inserts, and SetMyNumberLock inserts only when its
            ' update changed nothing. Both pass the caller's transaction to each statement, so the
            ' two steps can commit together.
            Dim pc As New ParameterCollection
            Dim sql As String = "SELECT NumberID, KomonsakiID, MyNumber FROM " & NMDBName & ".dbo.T_FwkMyNumber" &
                " WHERE JimushoID = @JimushoID AND (@KomonsakiID = '' OR KomonsakiID = @KomonsakiID) ORDER BY NumberID"
            pc.Add("@JimushoID", jimushoID)
            ' Nothing becomes an empty string, so both Nothing and "" make the @KomonsakiID = ''
            ' test true and return every number of the office.
            pc.Add("@KomonsakiID", If(komonsakiID, String.Empty))
            Return ExecSelect(con, tran, sql, pc, Function() NewDataSet("MyNumber"), timeout)
        End Function

        ''' <summary>
        ''' 事務所の個人番号の氏名 (NumberID, Name)
        ''' </summary>
        Public Function GetMyNumberBasicInfo(ByVal jimushoID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            Return ExecSelect(con, tran, "SELECT NumberID, Name FROM " & NMDBName & ".dbo.T_FwkMyNumberBasicInfo WHERE JimushoID = @JimushoID", pc, Function() NewDataSet("MyNumberBasicInfo"), timeout)
        End Function

        ''' <summary>
        ''' 顧問先の、サブシステム subSystemID のデータが使う個人番号のうち、番号の入っているもの
        ''' </summary>
        Public Function GetMyNumberRiyo(ByVal jimushoID As String, ByVal komonsakiID As String, ByVal subSystemID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            Dim pc As New ParameterCollection
            ' The join keeps only links whose number row exists and has a non-blank MyNumber.
            ' ISNULL makes both NULL and empty numbers drop out, so a link to an unset number is
            ' not returned.
            Dim sql As String = "SELECT R.NumberID FROM " & NMDBName & ".dbo.T_FwkMyNumberRiyo R" &
                " INNER JOIN " & NMDBName & ".dbo.T_FwkMyNumber N ON N.JimushoID = R.JimushoID AND N.NumberID = R.NumberID" &
                " WHERE R.JimushoID = @JimushoID AND R.KomonsakiID = @KomonsakiID AND R.SubSystemID = @SubSystemID AND ISNULL(N.MyNumber, '') <> ''"
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@KomonsakiID", komonsakiID)
            pc.Add("@SubSystemID", subSystemID)
            Return ExecSelect(con, tran, sql, pc, Function() NewDataSet("MyNumberRiyo"), timeout)
        End Function

        ''' <summary>
        ''' サブシステムの内部 ID のデータに個人番号 numberID を対応づける
        ''' </summary>
        Public Function SetMyNumberRiyo(ByVal jimushoID As String, ByVal subSystemID As String, ByVal komonsakiID As String, ByVal naibuID As Integer, ByVal numberID As Integer, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim table As String = NMDBName & ".dbo.T_FwkMyNumberRiyo"
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@SubSystemID", subSystemID)
            pc.Add("@KomonsakiID", komonsakiID)
            pc.Add("@NaibuID", naibuID)
            pc.Add("@NumberID", numberID)
            ' The delete key leaves out KomonsakiID, so an existing link with the same NaibuID and
            ' NumberID is replaced even if it was stored under another komonsaki. The return value
            ' is the insert's count.
            ExecUpdate(con, tran, "DELETE FROM " & table & " WHERE JimushoID = @JimushoID AND SubSystemID = @SubSystemID AND NaibuID = @NaibuID AND NumberID = @NumberID", pc, timeout)
            Return ExecUpdate(con, tran, "INSERT INTO " & table & " (JimushoID, SubSystemID, KomonsakiID, NaibuID, NumberID) VALUES (@JimushoID, @SubSystemID, @KomonsakiID, @NaibuID, @NumberID)", pc, timeout)
        End Function

        ''' <summary>
        ''' サブシステムの顧問先のデータと個人番号との対応を外す
        ''' </summary>
        Public Function DeleteMyNumberRiyoByKomonsakiID(ByVal jimushoID As String, ByVal subSystemID As String, ByVal komonsakiID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@SubSystemID", subSystemID)
            pc.Add("@KomonsakiID", komonsakiID)
            ' Removes every link of the subsystem for one komonsaki, whatever its NaibuID or
            ' NumberID.
            Return ExecUpdate(con, tran, "DELETE FROM " & NMDBName & ".dbo.T_FwkMyNumberRiyo WHERE JimushoID = @JimushoID AND SubSystemID = @SubSystemID AND KomonsakiID = @KomonsakiID", pc, timeout)
        End Function

        ''' <summary>
        ''' サブシステムの内部 ID のデータと個人番号との対応を外す
        ''' </summary>
        Public Function DeleteMyNumberRiyoByNaibuID(ByVal jimushoID As String, ByVal subSystemID As String, ByVal naibuID As Integer, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@SubSystemID", subSystemID)
            pc.Add("@NaibuID", naibuID)
            ' Removes all links of one subsystem record, so a NaibuID tied to several numbers
            ' loses all of them. SetMyNumberRiyo, by contrast, removes only one NaibuID and
            ' NumberID pair.
            Return ExecUpdate(con, tran, "DELETE FROM " & NMDBName & ".dbo.T_FwkMyNumberRiyo WHERE JimushoID = @JimushoID AND SubSystemID = @SubSystemID AND NaibuID = @NaibuID", pc, timeout)
        End Function

        ''' <summary>
        ''' 事務所の個人番号管理のロック状態 (LockStatus)。行が無ければ空
        ''' </summary>
        Public Function GetMyNumberLock(ByVal jimushoID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            Return ExecSelect(con, tran, "SELECT LockStatus FROM " & NMDBName & ".dbo.T_FwkMyNumberLock WHERE JimushoID = @JimushoID", pc, Function() NewDataSet("MyNumberLock"), timeout)
        End Function

        Public Function SetMyNumberLock(ByVal jimushoID As String, ByVal lockStatus As Integer, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim table As String = NMDBName & ".dbo.T_FwkMyNumberLock"
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@LockStatus", lockStatus)
            ' Any positive update count is reported as 1. The insert runs only when no lock row
            ' was updated, and its count is returned instead.
            If ExecUpdate(con, tran, "UPDATE " & table & " SET LockStatus = @LockStatus WHERE JimushoID = @JimushoID", pc, timeout) > 0 Then
                Return 1
            End If
            Return ExecUpdate(con, tran, "INSERT INTO " & table & " (JimushoID, LockStatus) VALUES (@JimushoID, @LockStatus)", pc, timeout)
        End Function

        ''' <summary>
        ''' 個人番号の可視入力を許されたユーザー userID の行
        ''' </summary>
        Public Function GetMyNumberInputUser(ByVal jimushoID As String, ByVal userID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@UserID", userID)
            ' The caller reads permission from the row count: rows when userID is listed for the
            ' office, none otherwise.
            Return ExecSelect(con, tran, "SELECT UserID FROM " & NMDBName & ".dbo.T_FwkMyNumberInputUser WHERE JimushoID = @JimushoID AND UserID = @UserID", pc, Function() NewDataSet("MyNumberInputUser"), timeout)
        End Function

    End Class

End Namespace

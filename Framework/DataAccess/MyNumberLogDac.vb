Imports System.Data.SqlClient

Namespace DataAccess

    ''' <summary>
    ''' 個人番号のログ (NMDB T_FwkMyNumberLog) と個人情報のログ (NMDB T_FwkPersonalInfoLog)
    ''' </summary>
    Public Class MyNumberLogDac
        Inherits DacBase

        ''' <summary>
        ''' Appends audit rows to the individual-number log and the personal-information log under
        ''' the NMDBName prefix. Each insert stamps LogDate with the server's GETDATE() rather than
        ''' a client clock. Nendo and LogNo come from the caller, so numbering and any uniqueness of
        ''' LogNo are left to the caller. The two statements differ only in that the
        ''' personal-information log has no ShoriKbn or NumberID columns.
        ''' </summary>
        Public Function InsertMyNumberLog(ByVal jimushoID As String, ByVal nendo As Integer, ByVal logNo As Integer, ByVal userID As String, ByVal shoriKbn As String, ByVal shoriText As String, ByVal komonsakiID As String, ByVal komonsakiName As String, ByVal numberID As Integer, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim pc As New ParameterCollection
            ' GETDATE() is evaluated by the server for each insert. Two log rows written in one
            ' transaction can therefore carry different LogDate values.
            Dim sql As String = "INSERT INTO " & NMDBName & ".dbo.T_FwkMyNumberLog (JimushoID, Nendo, LogNo, LogDate, UserID, ShoriKbn, ShoriText, KomonsakiID, KomonsakiName, NumberID)" &
                " VALUES (@JimushoID, @Nendo, @LogNo, GETDATE(), @UserID, @ShoriKbn, @ShoriText, @KomonsakiID, @KomonsakiName, @NumberID)"
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@Nendo", nendo)
            pc.Add("@LogNo", logNo)
            pc.Add("@UserID", userID)
            pc.Add("@ShoriKbn", shoriKbn)
            pc.Add("@ShoriText", shoriText)
            pc.Add("@KomonsakiID", komonsakiID)
            pc.Add("@KomonsakiName", komonsakiName)
            pc.Add("@NumberID", numberID)
            Return ExecUpdate(con, tran, sql, pc, timeout)
        End Function

        Public Function InsertPersonalInfoLog(ByVal jimushoID As String, ByVal nendo As Integer, ByVal logNo As Integer, ByVal userID As String, ByVal shoriText As String, ByVal komonsakiID As String, ByVal komonsakiName As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim pc As New ParameterCollection
            ' Written without ShoriKbn or NumberID, so these rows record only who acted on which
            ' komonsaki, with the text and log number given.
            Dim sql As String = "INSERT INTO " & NMDBName & ".dbo.T_FwkPersonalInfoLog (JimushoID, Nendo, LogNo, LogDate, UserID, ShoriText, KomonsakiID, KomonsakiName)" &
                " VALUES (@JimushoID, @Nendo, @LogNo, GETDATE(), @UserID, @ShoriText, @KomonsakiID, @KomonsakiName)"
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@Nendo", nendo)
            pc.Add("@LogNo", logNo)
            pc.Add("@UserID", userID)
            pc.Add("@ShoriText", shoriText)
            pc.Add("@KomonsakiID", komonsakiID)
            pc.Add("@KomonsakiName", komonsakiName)
            Return ExecUpdate(con, tran, sql, pc, timeout)
        End Function

    End Class

End Namespace

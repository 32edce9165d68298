Namespace DataAccess

    ''' <summary>
    ''' ゆりかご連携 (T_FwkYurikagoLogin, T_FwkYurikagoSystemInfo, T_FwkYurikagoKomonsakiRenkei, T_FwkYurikagoJournal)
    ''' </summary>
    Public Class YurikagoDac
        Inherits DacBase

        Private Shared Function Params(ByVal jimushoID As String, ByVal ParamArray nameValues() As Object) As ParameterCollection
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            For i As Integer = 0 To nameValues.Length - 1 Step 2
                pc.Add(CStr(nameValues(i)), nameValues(i + 1))
            Next
            Return pc
        End Function

        ''' <summary>
        ''' Returns the user's LoginID and Password for the office. Zero rows means no setting is
        ''' stored for that user.
        ''' </summary>
        Public Function GetLoginSetting(ByVal jimushoID As String, ByVal userID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            Return ExecSelect(con, tran, "SELECT LoginID, Password FROM T_FwkYurikagoLogin WHERE JimushoID = @JimushoID AND UserID = @UserID", _
                Params(jimushoID, "@UserID", userID), Function() NewDataSet("YurikagoLogin"), timeout)
        End Function

        ''' <summary>
        ''' Removes the user's row. InsertLoginSetting does not check for an existing row, so
        ''' running this first in the same tran replaces a setting.
        ''' </summary>
        Public Function DeleteLoginSetting(ByVal jimushoID As String, ByVal userID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Return ExecUpdate(con, tran, "DELETE FROM T_FwkYurikagoLogin WHERE JimushoID = @JimushoID AND UserID = @UserID", Params(jimushoID, "@UserID", userID), timeout)
        End Function

        Public Function InsertLoginSetting(ByVal jimushoID As String, ByVal userID As String, ByVal loginID As String, ByVal password As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Return ExecUpdate(con, tran, "INSERT INTO T_FwkYurikagoLogin (JimushoID, UserID, LoginID, Password) VALUES (@JimushoID, @UserID, @LoginID, @Password)", _
                Params(jimushoID, "@UserID", userID, "@LoginID", loginID, "@Password", password), timeout)
        End Function

        ''' <summary>
        ''' Reads the office's connection settings. LoginID, Password and NumberHokankoURL hold only
        ''' what the Update methods below have written.
        ''' </summary>
        Public Function GetSystemInfo(ByVal jimushoID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            Return ExecSelect(con, tran, "SELECT JimushoID, JimushoRenkeiKbn, LoginID, Password, NumberHokankoURL FROM T_FwkYurikagoSystemInfo WHERE JimushoID = @JimushoID", _
                Params(jimushoID), Function() NewDataSet("YurikagoSystemInfo"), timeout)
        End Function

        ''' <summary>
        ''' Creates the office row with only JimushoRenkeiKbn set, to 0. The UPDATEs in
        ''' UpdateJimushoRenkeiKbn, UpdateJimushoRenkeiInfo and UpdateNumberHokankoURL match no row
        ''' until this insert has run.
        ''' </summary>
        Public Function InsertSystemInfo(ByVal jimushoID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Return ExecUpdate(con, tran, "INSERT INTO T_FwkYurikagoSystemInfo (JimushoID, JimushoRenkeiKbn) VALUES (@JimushoID, 0)", Params(jimushoID), timeout)
        End Function

        ''' <summary>
        ''' Changes only JimushoRenkeiKbn and leaves the stored login and URL as they are.
        ''' </summary>
        Public Function UpdateJimushoRenkeiKbn(ByVal jimushoID As String, ByVal jimushoRenkeiKbn As Integer, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Return ExecUpdate(con, tran, "UPDATE T_FwkYurikagoSystemInfo SET JimushoRenkeiKbn = @JimushoRenkeiKbn WHERE JimushoID = @JimushoID", _
                Params(jimushoID, "@JimushoRenkeiKbn", jimushoRenkeiKbn), timeout)
        End Function

        ''' <summary>
        ''' Overwrites LoginID and Password together. Passing only one new value still replaces both
        ''' columns.
        ''' </summary>
        Public Function UpdateJimushoRenkeiInfo(ByVal jimushoID As String, ByVal loginID As String, ByVal password As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Return ExecUpdate(con, tran, "UPDATE T_FwkYurikagoSystemInfo SET LoginID = @LoginID, Password = @Password WHERE JimushoID = @JimushoID", _
                Params(jimushoID, "@LoginID", loginID, "@Password", password), timeout)
        End Function

        ''' <summary>
        ''' The value arrives as serviceURL and is stored in the NumberHokankoURL column.
        ''' </summary>
        Public Function UpdateNumberHokankoURL(ByVal jimushoID As String, ByVal serviceURL As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Return ExecUpdate(con, tran, "UPDATE T_FwkYurikagoSystemInfo SET NumberHokankoURL = @NumberHokankoURL WHERE JimushoID = @JimushoID", _
                Params(jimushoID, "@NumberHokankoURL", serviceURL), timeout)
        End Function

        ''' <summary>
        ''' 顧問先の連携。komonsakiID が Nothing なら事務所の全顧問先
        ''' </summary>
        Public Function GetKomonsakiRenkei(ByVal jimushoID As String, ByVal komonsakiID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            Dim sql As String = "SELECT KomonsakiID, RenkeiKbn, RenkeiStatus FROM T_FwkYurikagoKomonsakiRenkei WHERE JimushoID = @JimushoID"
            ' With komonsakiID Nothing, no KomonsakiID condition is appended, so every client row
            ' of the office is returned. The @KomonsakiID parameter is added either way, but only
            ' the filtered SQL refers to it.
            If komonsakiID IsNot Nothing Then sql &= " AND KomonsakiID = @KomonsakiID"
            ' ORDER BY is appended after the optional filter so that it stays the last clause.
            Return ExecSelect(con, tran, sql & " ORDER BY KomonsakiID", Params(jimushoID, "@KomonsakiID", komonsakiID), Function() NewDataSet("KomonsakiRenkei"), timeout)
        End Function

        ''' <summary>
        ''' Changes RenkeiKbn only; RenkeiStatus keeps its current value.
        ''' </summary>
        Public Function UpdateKomonsakiRenkeiKbn(ByVal jimushoID As String, ByVal komonsakiID As String, ByVal renkeiKbn As Integer, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Return ExecUpdate(con, tran, "UPDATE T_FwkYurikagoKomonsakiRenkei SET RenkeiKbn = @RenkeiKbn WHERE JimushoID = @JimushoID AND KomonsakiID = @KomonsakiID", _
                Params(jimushoID, "@KomonsakiID", komonsakiID, "@RenkeiKbn", renkeiKbn), timeout)
        End Function

        ''' <summary>
        ''' New client rows start with RenkeiStatus 0, and the caller supplies RenkeiKbn.
        ''' </summary>
        Public Function InsertKomonsakiRenkei(ByVal jimushoID As String, ByVal komonsakiID As String, ByVal renkeiKbn As Integer, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Return ExecUpdate(con, tran, "INSERT INTO T_FwkYurikagoKomonsakiRenkei (JimushoID, KomonsakiID, RenkeiKbn, RenkeiStatus) VALUES (@JimushoID, @KomonsakiID, @RenkeiKbn, 0)", _
                Params(jimushoID, "@KomonsakiID", komonsakiID, "@RenkeiKbn", renkeiKbn), timeout)
        End Function

        Public Function DeleteKomonsakiRenkei(ByVal jimushoID As String, ByVal komonsakiID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Return ExecUpdate(con, tran, "DELETE FROM T_FwkYurikagoKomonsakiRenkei WHERE JimushoID = @JimushoID AND KomonsakiID = @KomonsakiID", _
                Params(jimushoID, "@KomonsakiID", komonsakiID), timeout)
        End Function

        ''' <summary>
        ''' Returns every journal row of the office, oldest UpdateDate first. DeleteJournal removes
        ''' these rows per client or for the whole office.
        ''' </summary>
        Public Function GetJournal(ByVal jimushoID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            Return ExecSelect(con, tran, "SELECT KomonsakiID, UpdateDate FROM T_FwkYurikagoJournal WHERE JimushoID = @JimushoID ORDER BY UpdateDate", _
                Params(jimushoID), Function() NewDataSet("YurikagoJournal"), timeout)
        End Function

        ''' <summary>
        ''' 更新記録を消す。komonsakiID が Nothing なら事務所の全顧問先
        ''' </summary>
        Public Function DeleteJournal(ByVal jimushoID As String, ByVal komonsakiID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim sql As String = "DELETE FROM T_FwkYurikagoJournal WHERE JimushoID = @JimushoID"
            ' Uses the same optional filter as GetKomonsakiRenkei: Nothing deletes every journal
            ' row of the office, and any other value limits the delete to that client.
            If komonsakiID IsNot Nothing Then sql &= " AND KomonsakiID = @KomonsakiID"
            Return ExecUpdate(con, tran, sql, Params(jimushoID, "@KomonsakiID", komonsakiID), timeout)
        End Function

    End Class

End Namespace

Imports System.Data.SqlClient

Namespace DataAccess

    ''' <summary>
    ''' 顧問先 (M_CmmKomonsakiInfo と T_FwkKomonsakiSubSystem)、処理区分 (T_FwkShoriKbn)、データ版数、締日、
    ''' 顧問先の値、税理士 (M_CmmZeirishi)、顧問先 ID で持つ業務テーブル
    ''' </summary>
    Public Class KomonsakiUtilDac
        Inherits DacBase

        ''' <summary>顧問先 ID の列を持ち、顧問先 ID で一括削除・変更するテーブル</summary>
        Public Shared ReadOnly KomonsakiIDTables() As String = {"T_DssXmlInfo", "T_DssEtaxTenpu", "T_DssEtaxTenpuJiyo",
            "T_DssEtaxShinkokuTokureiTodokede", "T_DssAutoDirectSetteiEtax", "T_DssELtaxRiyoTodokedeNew",
            "T_DssELtaxRiyoTodokedeNewMeisai", "T_DssKomonsakiIDRireki", "M_CmmKomonsakiValue", "T_FwkSubSystemPassword"}

        ''' <summary>
        ''' The inner join returns only clients that have a subsystem row, one row per client and
        ''' subsystem; the text ends in a WHERE on the office, so every condition appended to it
        ''' must start with AND.
        ''' </summary>
        Private Const KomonsakiSql As String = "SELECT K.NaibuID, K.KomonsakiID, S.SubSystemID, S.KomonsakiName, S.JigyoNendo, S.UseFlg," &
            " S.ZennenNaibuID, S.ParentNaibuID, S.GroupID, S.KanyoZeirishiName, S.KanyoZeirishiKataGaki, S.ChokusetsuJyuninFlg" &
            " FROM M_CmmKomonsakiInfo K INNER JOIN T_FwkKomonsakiSubSystem S ON S.JimushoID = K.JimushoID AND S.NaibuID = K.NaibuID" &
            " WHERE K.JimushoID = @JimushoID"

        ''' <summary>
        ''' 事務所の顧問先のうち cond (AND で続ける条件) に合うもの。NaibuID 順
        ''' </summary>
        Private Function SelectKomonsaki(ByVal jimushoID As String, ByVal cond As String, ByVal pc As ParameterCollection, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            ' @JimushoID is added to the caller's collection here, so callers pass a fresh
            ' collection that doesn't already hold it.
            pc.Add("@JimushoID", jimushoID)
            ' cond is joined into the SQL as text; the callers in this class pass only fixed text
            ' with parameter placeholders, and results are ordered by internal ID.
            Return ExecSelect(con, tran, KomonsakiSql & cond & " ORDER BY K.NaibuID", pc, Function() NewDataSet("Komonsaki"), timeout)
        End Function

        ''' <summary>
        ''' Returns one row for each subsystem of the client, so callers after one subsystem filter
        ''' the result themselves.
        ''' </summary>
        Public Function GetKomonsakiByNaibuID(ByVal jimushoID As String, ByVal naibuID As Integer, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            Dim pc As New ParameterCollection
            pc.Add("@NaibuID", naibuID)
            Return SelectKomonsaki(jimushoID, " AND K.NaibuID = @NaibuID", pc, con, tran, timeout)
        End Function

        ''' <summary>
        ''' 顧問先 ID の顧問先。subSystemID が 空なら全サブシステム
        ''' </summary>
        Public Function GetKomonsakiByKomonsakiID(ByVal jimushoID As String, ByVal komonsakiID As String, ByVal subSystemID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            Dim pc As New ParameterCollection
            pc.Add("@KomonsakiID", komonsakiID)
            ' Nothing becomes an empty string, which the "@SubSystemID = ''" branch treats as all
            ' subsystems.
            pc.Add("@SubSystemID", If(subSystemID, String.Empty))
            Return SelectKomonsaki(jimushoID, " AND K.KomonsakiID = @KomonsakiID AND (@SubSystemID = '' OR S.SubSystemID = @SubSystemID)", pc, con, tran, timeout)
        End Function

        ''' <summary>
        ''' 使用中 (UseFlg = 1) の顧問先。useOnly が False なら全部
        ''' </summary>
        Public Function GetKomonsakiList(ByVal jimushoID As String, ByVal useOnly As Boolean, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            ' With useOnly False no condition is added and every client of the office that has a
            ' subsystem row is returned.
            Return SelectKomonsaki(jimushoID, If(useOnly, " AND S.UseFlg = 1", ""), New ParameterCollection, con, tran, timeout)
        End Function

        ''' <summary>
        ''' 前年の内部 ID が zennenNaibuID の顧問先 (繰越先)
        ''' </summary>
        Public Function GetKomonsakiByZennenNaibuID(ByVal jimushoID As String, ByVal zennenNaibuID As Integer, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            Dim pc As New ParameterCollection
            pc.Add("@ZennenNaibuID", zennenNaibuID)
            ' Finds the rows whose previous-year internal ID points at zennenNaibuID, i.e. where
            ' that client was carried forward to.
            Return SelectKomonsaki(jimushoID, " AND S.ZennenNaibuID = @ZennenNaibuID", pc, con, tran, timeout)
        End Function

        Public Function GetKomonsakiByParentNaibuID(ByVal jimushoID As String, ByVal parentNaibuID As Integer, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            Dim pc As New ParameterCollection
            pc.Add("@ParentNaibuID", parentNaibuID)
            ' Finds the rows whose ParentNaibuID equals the given internal ID.
            Return SelectKomonsaki(jimushoID, " AND S.ParentNaibuID = @ParentNaibuID", pc, con, tran, timeout)
        End Function

        Public Function GetKomonsakiByGroupID(ByVal jimushoID As String, ByVal groupID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            Dim pc As New ParameterCollection
            pc.Add("@GroupID", groupID)
            ' Finds every client row in the given group within the office.
            Return SelectKomonsaki(jimushoID, " AND S.GroupID = @GroupID", pc, con, tran, timeout)
        End Function

        Public Function GetKomonsakiByJigyoNendo(ByVal jimushoID As String, ByVal komonsakiID As String, ByVal jigyoNendo As Integer, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            Dim pc As New ParameterCollection
            pc.Add("@KomonsakiID", komonsakiID)
            pc.Add("@JigyoNendo", jigyoNendo)
            ' Narrows one client ID to the subsystem rows of a single business year.
            Return SelectKomonsaki(jimushoID, " AND K.KomonsakiID = @KomonsakiID AND S.JigyoNendo = @JigyoNendo", pc, con, tran, timeout)
        End Function

        ''' <summary>
        ''' keyColumn (KomonsakiID か NaibuID) が keys のどれかで、サブシステムが subSystemIDs のどれかの顧問先
        ''' </summary>
        Public Function GetKomonsakiIn(ByVal jimushoID As String, ByVal keyColumn As String, ByVal keys As IList, ByVal subSystemIDs As IList, ByVal useOnly As Boolean, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            Dim pc As New ParameterCollection
            ' Any keyColumn other than "NaibuID" selects KomonsakiID, so the column name never
            ' comes from the caller's text; for keys {A, B} and subsystems {X} the condition reads
            ' " AND K.KomonsakiID IN (@K0, @K1) AND S.SubSystemID IN (@S0)".
            Dim cond As String = " AND K." & If(keyColumn = "NaibuID", "NaibuID", "KomonsakiID") & " IN (" & InList(pc, "@K", keys) & ")" &
                " AND S.SubSystemID IN (" & InList(pc, "@S", subSystemIDs) & ")" & If(useOnly, " AND S.UseFlg = 1", "")
            Return SelectKomonsaki(jimushoID, cond, pc, con, tran, timeout)
        End Function

        Private Shared Function InList(ByVal pc As ParameterCollection, ByVal prefix As String, ByVal values As IList) As String
            Dim names As New List(Of String)
            For i As Integer = 0 To values.Count - 1
                names.Add(prefix & i)
                pc.Add(prefix & i, values(i))
            Next
            ' An empty list yields "IN (NULL)", which is valid SQL that matches no row, so empty
            ' keys or subsystems return an empty result instead of a syntax error.
            Return If(names.Count = 0, "NULL", String.Join(", ", names))
        End Function

        ''' <summary>
        ''' M_CmmKomonsakiInfo の顧問先 ID の行 (サブシステムの行が無いものも)
        ''' </summary>
        Public Function GetKomonsakiInfoByKomonsakiID(ByVal jimushoID As String, ByVal komonsakiID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@KomonsakiID", komonsakiID)
            ' Reads M_CmmKomonsakiInfo alone with no join, so clients without any subsystem row
            ' are found too.
            Return ExecSelect(con, tran, "SELECT NaibuID, KomonsakiID FROM M_CmmKomonsakiInfo WHERE JimushoID = @JimushoID AND KomonsakiID = @KomonsakiID", pc, Function() NewDataSet("M_CmmKomonsakiInfo"), timeout)
        End Function

        ''' <summary>
        ''' KomonsakiIDTables の table (と M_CmmKomonsakiInfo) の顧問先 ID を oldID から newID へ
        ''' </summary>
        Public Function UpdateKomonsakiID(ByVal table As String, ByVal jimushoID As String, ByVal oldID As String, ByVal newID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim pc As New ParameterCollection
            pc.Add("@NewID", newID)
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@OldID", oldID)
            ' The table name is joined into the SQL, so only M_CmmKomonsakiInfo or a name in
            ' KomonsakiIDTables is allowed; any other name makes CheckTable throw before the
            ' statement runs.
            Return ExecUpdate(con, tran, "UPDATE " & If(table = "M_CmmKomonsakiInfo", table, CheckTable(table)) & " SET KomonsakiID = @NewID WHERE JimushoID = @JimushoID AND KomonsakiID = @OldID", pc, timeout)
        End Function

        ''' <summary>
        ''' KomonsakiIDTables の table から顧問先 ID の行を削除
        ''' </summary>
        Public Function DeleteByKomonsakiID(ByVal table As String, ByVal jimushoID As String, ByVal komonsakiID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@KomonsakiID", komonsakiID)
            ' Only tables in KomonsakiIDTables are accepted here; M_CmmKomonsakiInfo is not, since
            ' CheckTable alone guards this method.
            Return ExecUpdate(con, tran, "DELETE FROM " & CheckTable(table) & " WHERE JimushoID = @JimushoID AND KomonsakiID = @KomonsakiID", pc, timeout)
        End Function

        Private Shared Function CheckTable(ByVal table As String) As String
            ' Array.IndexOf uses String equality, so the match is exact and case-sensitive:
            ' "t_dssxmlinfo" is rejected.
            If Array.IndexOf(KomonsakiIDTables, table) < 0 Then Throw New ArgumentException(table)
            Return table
        End Function

        ''' <summary>
        ''' 処理区分。subSystemID が 空なら全サブシステム
        ''' </summary>
        Public Function GetShoriKbn(ByVal jimushoID As String, ByVal naibuID As Integer, ByVal subSystemID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@NaibuID", naibuID)
            ' Nothing becomes an empty string, which the SQL reads as all subsystems, ordered by
            ' SubSystemID.
            pc.Add("@SubSystemID", If(subSystemID, String.Empty))
            Dim sql As String = "SELECT SubSystemID, ShoriKbn, DataVersion, LastUpdateTime FROM T_FwkShoriKbn" &
                " WHERE JimushoID = @JimushoID AND NaibuID = @NaibuID AND (@SubSystemID = '' OR SubSystemID = @SubSystemID) ORDER BY SubSystemID"
            Return ExecSelect(con, tran, sql, pc, Function() NewDataSet("T_FwkShoriKbn"), timeout)
        End Function

        ''' <summary>
        ''' 最終更新日時を今にする。行が無ければ 0
        ''' </summary>
        Public Function UpdateShoriKbnLastUpdateTime(ByVal jimushoID As String, ByVal naibuID As Integer, ByVal subSystemID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            ' Stamps the database server's clock via GETDATE(); the key must name one exact
            ' subsystem, since no empty-means-all test is applied here.
            Return ExecUpdate(con, tran, "UPDATE T_FwkShoriKbn SET LastUpdateTime = GETDATE() WHERE JimushoID = @JimushoID AND NaibuID = @NaibuID AND SubSystemID = @SubSystemID", ShoriKbnKey(jimushoID, naibuID, subSystemID), timeout)
        End Function

        Public Function InsertShoriKbn(ByVal jimushoID As String, ByVal naibuID As Integer, ByVal subSystemID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            ' A new row starts with ShoriKbn 0 and DataVersion 0 and the current server time.
            Return ExecUpdate(con, tran, "INSERT INTO T_FwkShoriKbn (JimushoID, NaibuID, SubSystemID, ShoriKbn, DataVersion, LastUpdateTime) VALUES (@JimushoID, @NaibuID, @SubSystemID, 0, 0, GETDATE())", ShoriKbnKey(jimushoID, naibuID, subSystemID), timeout)
        End Function

        Public Function UpdateShoriKbnDataVersion(ByVal jimushoID As String, ByVal naibuID As Integer, ByVal subSystemID As String, ByVal dataVersion As Integer, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            ' ShoriKbnKey returns a new collection, so adding @DataVersion here doesn't leak into
            ' other calls.
            Dim pc As ParameterCollection = ShoriKbnKey(jimushoID, naibuID, subSystemID)
            pc.Add("@DataVersion", dataVersion)
            Return ExecUpdate(con, tran, "UPDATE T_FwkShoriKbn SET DataVersion = @DataVersion WHERE JimushoID = @JimushoID AND NaibuID = @NaibuID AND SubSystemID = @SubSystemID", pc, timeout)
        End Function

        ''' <summary>
        ''' The three-part key shared by the update, insert and version update, so all three address
        ''' the same row.
        ''' </summary>
        Private Shared Function ShoriKbnKey(ByVal jimushoID As String, ByVal naibuID As Integer, ByVal subSystemID As String) As ParameterCollection
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@NaibuID", naibuID)
            pc.Add("@SubSystemID", subSystemID)
            Return pc
        End Function

        ''' <summary>
        ''' サブシステムの現在のデータ版数 (M_FwkSubSystemDataVersion)
        ''' </summary>
        Public Function GetSubSystemDataVersion(ByVal subSystemID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            Dim pc As New ParameterCollection
            pc.Add("@SubSystemID", subSystemID)
            ' Reads the current data version of one subsystem; no row comes back for an unknown
            ' subsystem.
            Return ExecSelect(con, tran, "SELECT DataVersion FROM M_FwkSubSystemDataVersion WHERE SubSystemID = @SubSystemID", pc, Function() NewDataSet("M_FwkSubSystemDataVersion"), timeout)
        End Function

        Public Function GetTableVersion(ByVal tableName As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            Dim pc As New ParameterCollection
            pc.Add("@TableName", tableName)
            ' Reads the UpdateVersion recorded for one table name.
            Return ExecSelect(con, tran, "SELECT UpdateVersion FROM M_FwkTableVersion WHERE TableName = @TableName", pc, Function() NewDataSet("M_FwkTableVersion"), timeout)
        End Function

        Public Function GetShimebi(ByVal jimushoID As String, ByVal naibuID As Integer, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@NaibuID", naibuID)
            ' Returns every closing day of the client, smallest first.
            Return ExecSelect(con, tran, "SELECT Shimebi FROM T_FwkKomonsakiShimebi WHERE JimushoID = @JimushoID AND NaibuID = @NaibuID ORDER BY Shimebi", pc, Function() NewDataSet("T_FwkKomonsakiShimebi"), timeout)
        End Function

        Public Function GetKomonsakiValue(ByVal jimushoID As String, ByVal komonsakiID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@KomonsakiID", komonsakiID)
            ' Returns the client's name and value pairs, ordered by ValueName.
            Return ExecSelect(con, tran, "SELECT ValueName, Value FROM M_CmmKomonsakiValue WHERE JimushoID = @JimushoID AND KomonsakiID = @KomonsakiID ORDER BY ValueName", pc, Function() NewDataSet("M_CmmKomonsakiValue"), timeout)
        End Function

        ''' <summary>
        ''' 税理士。zeirishiName が空なら代表税理士 (DaihyoFlg = 1)
        ''' </summary>
        Public Function GetZeirishi(ByVal jimushoID As String, ByVal zeirishiName As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@ZeirishiName", If(zeirishiName, String.Empty))
            ' An empty or Nothing name selects the office's representative accountant (DaihyoFlg =
            ' 1); any other name matches by name alone, whatever its flag: "" returns the
            ' representative rows, "X" returns the rows named X.
            Dim sql As String = "SELECT ZeirishiName, KataGaki, JimushoName, DaihyoFlg FROM M_CmmZeirishi WHERE JimushoID = @JimushoID" &
                " AND ((@ZeirishiName = '' AND DaihyoFlg = 1) OR ZeirishiName = @ZeirishiName)"
            Return ExecSelect(con, tran, sql, pc, Function() NewDataSet("M_CmmZeirishi"), timeout)
        End Function

    End Class

End Namespace

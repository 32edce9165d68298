Imports System.Data.SqlClient

Namespace DataAccess

    ''' <summary>
    ''' ExecSelect に渡す、結果を入れる DataSet を作る関数
    ''' </summary>
    Public Delegate Function CreateDataSetDelegate() As DataSet

    ''' <summary>
    ''' DAC の基底。System.Data.SqlClient で SQL を実行する。
    ''' 接続を渡されないときは (local)\Pap05 の Pap05DB へ Windows 認証で自分の接続を開く。
    ''' </summary>
    Public Class DacBase

        ''' <summary>データベースサーバー</summary>
        Public Shared DBServer As String = "(local)\Pap05"
        ''' <summary>フレームワークのデータベース名</summary>
        Public Shared Pap05DBName As String = "Pap05DB"
        ''' <summary>フレームワークのログのデータベース名</summary>
        Public Shared Pap05LogDBName As String
        ''' <summary>マイナンバーのデータベース名</summary>
        Public Shared NMDBName As String = "NMDB"
        ''' <summary>マイナンバーのログのデータベース名</summary>
        Public Shared NMLogDBName As String
        ''' <summary>共有のデータベース名</summary>
        Public Shared ShareDBName As String
        ''' <summary>SQL 認証のログイン。空なら Windows 認証</summary>
        Public Shared DBUserID As String = String.Empty
        ''' <summary>
        ''' This is used only when DBUserID is non-empty. All of these settings are Shared, so
        ''' changing one affects every DAC instance in the process.
        ''' </summary>
        Public Shared DBPassword As String = String.Empty
        ''' <summary>timeout に 0 を渡されたときのコマンドタイムアウト (秒)</summary>
        Public Shared CommandTimeout As Integer = 30

        ''' <summary>
        ''' Pap05DB への接続文字列
        ''' </summary>
        Protected Shared Function GetConnectionString() As String
            ' The connection string is rebuilt from the Shared fields on each call, so a change
            ' takes effect on the next connection. Only Pap05DBName is used as the catalog here.
            Dim sb As New SqlConnectionStringBuilder
            sb.DataSource = DBServer
            sb.InitialCatalog = Pap05DBName
            ' When DBUserID is Nothing or empty, integrated security is used and DBPassword is
            ' ignored.
            If String.IsNullOrEmpty(DBUserID) Then
                sb.IntegratedSecurity = True
            Else
                sb.UserID = DBUserID
                sb.Password = DBPassword
            End If
            Return sb.ConnectionString
        End Function

        ''' <summary>
        ''' 自分の接続で SELECT を実行し、f が返す DataSet の最初のテーブルに結果を入れて返す
        ''' </summary>
        Protected Function ExecSelect(ByVal sql As String, ByVal pc As ParameterCollection, ByVal f As CreateDataSetDelegate, ByVal timeout As Integer) As DataSet
            ' Using closes the connection when the inner call returns. The returned DataSet is
            ' disconnected, so it stays usable afterwards.
            Using con As New SqlConnection(GetConnectionString())
                con.Open()
                ' This runs with no transaction, so it cannot see uncommitted changes made on
                ' another connection's transaction.
                Return ExecSelect(con, Nothing, sql, pc, f, timeout)
            End Using
        End Function

        ''' <summary>
        ''' 渡された接続とトランザクションで SELECT を実行する。con が Nothing なら自分の接続で
        ''' </summary>
        Protected Function ExecSelect(ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal sql As String, ByVal pc As ParameterCollection, ByVal f As CreateDataSetDelegate, ByVal timeout As Integer) As DataSet
            ' With a Nothing con, tran is ignored and the query runs on a separate connection.
            If con Is Nothing Then
                Return ExecSelect(sql, pc, f, timeout)
            End If
            ' f is called once per query, so each call gets a fresh DataSet.
            Dim ds As DataSet = f()
            Using cmd As SqlCommand = CreateCommand(con, tran, sql, pc, timeout)
                Using da As New SqlDataAdapter(cmd)
                    ' Filling by the first table's name puts the rows into the table f created,
                    ' such as "Exclusion". Without a name, Fill would create a table named
                    ' "Table".
                    If ds.Tables.Count > 0 Then
                        da.Fill(ds, ds.Tables(0).TableName)
                    Else
                        da.Fill(ds)
                    End If
                End Using
            End Using
            ' Fill opens a closed connection and closes it again afterwards. An already open con
            ' is left open.
            Return ds
        End Function

        ''' <summary>
        ''' 自分の接続で INSERT / UPDATE / DELETE を実行し、件数を返す
        ''' </summary>
        Protected Function ExecUpdate(ByVal sql As String, ByVal pc As ParameterCollection, ByVal timeout As Integer) As Integer
            Using con As New SqlConnection(GetConnectionString())
                con.Open()
                ' The return value is what ExecuteNonQuery reports, which is the number of rows
                ' affected.
                Return ExecUpdate(con, Nothing, sql, pc, timeout)
            End Using
        End Function

        ''' <summary>
        ''' 渡された接続とトランザクションで更新する。con が Nothing なら自分の接続で
        ''' </summary>
        Protected Function ExecUpdate(ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal sql As String, ByVal pc As ParameterCollection, ByVal timeout As Integer) As Integer
            ' This uses the same fallback as ExecSelect: with a Nothing con, tran is dropped and
            ' the update runs and commits on its own connection.
            If con Is Nothing Then
                Return ExecUpdate(sql, pc, timeout)
            End If
            Using cmd As SqlCommand = CreateCommand(con, tran, sql, pc, timeout)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>
        ''' テーブル tableName を 1 つ持つ DataSet
        ''' </summary>
        Protected Shared Function NewDataSet(ByVal tableName As String) As DataSet
            ' The table is added by name, and ExecSelect relies on that name to fill this table
            ' instead of creating a new one.
            Dim ds As New DataSet
            ds.Tables.Add(tableName)
            Return ds
        End Function

        Private Function CreateCommand(ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal sql As String, ByVal pc As ParameterCollection, ByVal timeout As Integer) As SqlCommand
            Dim cmd As New SqlCommand(sql, con, tran)
            ' A timeout of 0 or less uses CommandTimeout. For example, 60 gives 60 seconds and 0
            ' gives 30 seconds with the default setting.
            cmd.CommandTimeout = If(timeout > 0, timeout, CommandTimeout)
            If pc IsNot Nothing Then
                ' Each name and value is copied onto a new parameter with AddWithValue, so the SQL
                ' type is inferred from the value's type. The objects in pc are not attached to
                ' the command.
                For Each p As SqlParameter In pc
                    cmd.Parameters.AddWithValue(p.ParameterName, p.Value)
                Next
            End If
            Return cmd
        End Function

    End Class

End Namespace

' Starts the migration tool and holds the SQL Server helpers it uses. Main reads the start mode
' from the ini to pick a window title and stops when the registry has no database path. It then
' takes a named mutex so only one copy runs, and shows frmMain either directly (mode "2") or after
' frmPassword returns OK. ModAdo opens ADODB connections from its properties and runs
' BACKUP/RESTORE statements against the file in BackUpFileName, so set BackUpFileName,
' ConnectionString and TimeOut before calling it. UserCheckDac reads login and mobile checkout
' rows for an office from Pap05DB through a local master connection, and updates the office export
' folder path.
Imports System.Text
Imports System.Threading
Imports Jalnorex.Pap05.Framework.Library
Imports Jalnorex.Pap05.Framework.DataAccess
Public Class Main

    ''' <summary>
    ''' アプリケーション実行
    ''' </summary>
    ''' <param name="args"></param>
    ''' <remarks></remarks>
    <STAThread()> Public Shared Sub Main(ByVal args As String())

        Dim StartMode As String
        Dim TitleName As String

        ' An empty default means a missing key gives "", which falls to Case Else like any other
        ' unknown value.
        StartMode = frmMain.GetUpdateIni("Executemode", "StartMode", "")

        ' Modes "0", "2" and any unknown value get the same title; only "1" differs. Mode "2"
        ' replaces the title again before frmMain opens.
        Select Case StartMode
            Case "0"
                TitleName = "e-PAP環境移行ツール"
            Case "1"
                TitleName = "事務所データ移行ツール"
            Case "2"
                TitleName = "e-PAP環境移行ツール"
            Case Else
                TitleName = "e-PAP環境移行ツール"
        End Select

        ' A blank value stops the tool here, before the mutex is created, so nothing needs
        ' releasing on this path.
        Dim dbPath As String = RegUtil.GetSettingString("DataBase", "DataBase\NMDB")

        If Trim(dbPath) = "" Then
            MessageBox.Show("マイナンバー対応前のe-PAP環境では本ツールを使用することができません。" & Chr(13) & Chr(10) & "2015/10/30以降のDVDでe-PAPをセットアップした後におこなってください。", TitleName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub

        End If

        '二重起動防止
        Dim mutex As New Mutex(False, "Jalnorex.Pap05.{213EF2D3-2967-46aa-991B-4AC0CEBC3267}")
        ' WaitOne(0) tests without blocking. If another process holds the same name, the tool
        ' reports e-PAP as running and exits without owning the mutex.
        If Not mutex.WaitOne(0, False) Then
            MessageBox.Show("e-PAPが起動中です。", TitleName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Exit Sub
        End If

        '汎用的なUIの設定
        Application.EnableVisualStyles()
        Application.DoEvents()

        ' Mode "2" skips the password dialog entirely; every other mode must pass it first.
        If StartMode = "2" Then
            ' 新フォーム起動
            TitleName = "e-PAP環境移行ツール(マイナンバー情報対象外)"
            Using mainForm As New frmMain With {.Text = TitleName}
                mainForm.ShowDialog()
            End Using
        Else
            ' frmMain opens only when the dialog returns OK. Cancel or closing the dialog ends
            ' Main without showing it.
            Using frmPass As New frmPassword
            ' パスワードフォーム表示
            If frmPass.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' 新フォーム起動
                Using mainForm As New frmMain With {.Text = TitleName}
                    mainForm.ShowDialog()
                End Using
            End If
            End Using
        End If

        ' Released only after the dialogs close, so the mutex is held for the whole session.
        mutex.ReleaseMutex()

    End Sub

End Class

''' <summary>
''' Callers set BackUpFileName, ConnectionString and TimeOut first. The backup and restore methods
''' report failure as a returned message instead of throwing.
''' </summary>
Public Class ModAdo

    Private m_FileName As String
    Public Property BackUpFileName() As String
        Get
            Return m_FileName
        End Get
        Set(ByVal value As String)
            m_FileName = value
        End Set
    End Property


    Private m_ConnectionString As String
    Public Property ConnectionString() As String
        Get
            Return m_ConnectionString
        End Get
        Set(ByVal value As String)
            m_ConnectionString = value
        End Set
    End Property


    Private m_TimeOut As Integer
    Public Property TimeOut() As Integer
        Get
            Return m_TimeOut
        End Get
        Set(ByVal value As Integer)
            m_TimeOut = value
        End Set
    End Property

    ''' <summary>
    ''' Uses a client-side cursor, and the one TimeOut value serves as both connect and command
    ''' timeout. Open errors are not caught here, and the caller owns and closes the returned
    ''' connection.
    ''' </summary>
    Public Function AdoConnect() As ADODB.Connection
        Dim con As ADODB.Connection = New ADODB.Connection

        con.ConnectionString = Me.ConnectionString
        con.ConnectionTimeout = Me.TimeOut
        con.CursorLocation = ADODB.CursorLocationEnum.adUseClient
        con.CommandTimeout = Me.TimeOut

        con.Open()

        Return con
    End Function

    ''' <summary>
    ''' Builds a single RESTORE ... WITH FILE = bkNo, REPLACE, MOVE ... batch. It returns "" on
    ''' success or "AdoExecRestore Error:" plus the message.
    ''' </summary>
    Public Function AdoExecRestore(con As ADODB.Connection, dbname As String, bkNo As Integer, FilePath As String, isSetNewBroker As Boolean) As String
        Try
            Dim SqlCmdStr As String
            ' Only the file path has its quotes doubled; dbname goes into the statement as given.
            SqlCmdStr = "RESTORE DATABASE " & dbname & " FROM DISK = '" & Replace(Me.m_FileName, "'", "''") & "'"
            ' ファイル番号
            If bkNo < 1 Then
                ' Thrown inside the outer Try, so a bkNo below 1 comes back as a returned error
                ' message, not an exception.
                Throw New Exception("バックアップ番号不正")
            End If
            SqlCmdStr += " WITH FILE = " & bkNo.ToString

            ' 上書きコピー
            SqlCmdStr += ",replace"

            Dim oDBDirDac As DBDirectoryInfoDac = New DBDirectoryInfoDac()
            Dim previousDBInfoDs As DataSet
            Dim bakFileInfoDs As DataSet
            Dim rows() As DataRow
            Dim maindb As String = ""
            Dim logdb As String = ""
            Dim mainPath As String
            Dim logPath As String
            Try
                bakFileInfoDs = oDBDirDac.GetbakFileInfo(FilePath, bkNo, con)
                ' Rows sorted by FileId: the first supplies the data file's logical name and the
                ' second the log's.
                rows = bakFileInfoDs.Tables("bakFileInfo").Select("", "FileId")

                maindb = NullReplace.NStr(rows(0)("LogicalName"))
                logdb = NullReplace.NStr(rows(1)("LogicalName"))
                '最新のDBFileの取得を試行する。対象のDBが存在しない場合はNothingが返る。
                previousDBInfoDs = oDBDirDac.GetDBInfoPAP05(dbname, con)       'パラメータにPAP05DBを指定するとMDFのnameを返す
                ' Reusing the current physical file paths makes the restore overwrite the existing
                ' database files in place.
                mainPath = NullReplace.NStr(previousDBInfoDs.Tables("DBInfo").Rows(0)("filename"))
                logPath = NullReplace.NStr(previousDBInfoDs.Tables("DBInfo").Rows(1)("filename"))

            Catch ex As Exception
                ' DBが存在しない場合はデフォルトDBフォルダを作成して、指定する
                Dim dbFolderPath As String = oDBDirDac.GetDBDataDirectoryNameMaster(con)
                ' The fallback applies when the lookup fails, for example when the database does
                ' not exist yet. For dbname X the files go to the default data folder as X.mdf and
                ' X_log.ldf. Logical names already read from the backup are kept; X and X_log are
                ' used only when they could not be read.
                If maindb = "" Then
                    maindb = NullReplace.NStr(dbname)
                End If
                If logdb = "" Then
                    logdb = NullReplace.NStr(dbname) & "_log"
                End If
                mainPath = dbFolderPath & "\" & NullReplace.NStr(dbname) & ".mdf"
                logPath = dbFolderPath & "\" & NullReplace.NStr(dbname) & "_log.ldf"

            End Try

            ' Example: maindb X with mainPath D:\Data\X.mdf appends ", MOVE 'X' TO 'D:\Data\X.mdf'
            ' ", followed by the matching log clause.
            SqlCmdStr += String.Format(", MOVE '{0}' TO '{1}' ", Replace(maindb, "'", "''"), Replace(mainPath, "'", "''")) _
                        + String.Format(", MOVE '{0}' TO '{1}' ", Replace(logdb, "'", "''"), Replace(logPath, "'", "''"))

            ' 必要な場合、NEW_BROKERをセットする
            If isSetNewBroker Then
                ' Added after a semicolon, so it runs in the same Execute right after the restore.
                ' ROLLBACK IMMEDIATE ends other sessions on the database so the change can
                ' proceed.
                SqlCmdStr += String.Format(";ALTER DATABASE {0} SET NEW_BROKER WITH ROLLBACK IMMEDIATE;", dbname)
            End If

            con.Execute(SqlCmdStr)
            Return ""
        Catch ex As Exception
            Return String.Format("AdoExecRestore Error:{0}", ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Returns "" on success or "AdoExecBackup Error:" plus the message. COPY_ONLY leaves the
    ''' server's regular backup sequence untouched.
    ''' </summary>
    Public Function AdoExecBackup(con As ADODB.Connection, dbname As String, bkNo As Integer) As String
        Try
            Dim SqlCmdStr As String
            SqlCmdStr = "BACKUP DATABASE " & dbname & " TO DISK = '" & Replace(Me.m_FileName, "'", "''") & "'"

            If bkNo < 1 Then
                Throw New Exception("バックアップ番号不正")
            ElseIf bkNo = 1 Then
                ' INIT overwrites any backup sets already in the file. Calling with 1, then 2,
                ' leaves two sets that a restore can pick WITH FILE = 1 or 2.
                SqlCmdStr += " WITH  COPY_ONLY , INIT "
            Else
                ' Without INIT the new set is appended after those already in the file.
                SqlCmdStr += " WITH  COPY_ONLY"
            End If

            con.Execute(SqlCmdStr)
            Return ""

        Catch ex As Exception
            Return String.Format("AdoExecBackup Error:{0}", ex.Message)
        End Try

    End Function

End Class

Public Class UserCheckDac
    Inherits DacBase

    ''' <summary>
    ''' 既にのログイン状態を確認する
    ''' データセットパターン（DB更新時にはこちらを使用）
    ''' </summary>
    ''' <param name="JimushoID"></param>
    ''' <remarks></remarks>
    Public Function SelectLoginALL(ByVal JimushoID As String) As DataSet

        Dim pc As ParameterCollection = New ParameterCollection
        Dim con As System.Data.SqlClient.SqlConnection = Nothing
        Dim Trans As System.Data.SqlClient.SqlTransaction = Nothing
        Try


            'スキーマ化前フレーム　対応2011/07/05
            con = New System.Data.SqlClient.SqlConnection("Server=(local)\Pap05;Database=master;Trusted_Connection=True;")

            ' Integrated security against the local Pap05 instance; three-part names reach Pap05DB
            ' from the master connection.
            con.Open()
            ' The transaction is never committed. Disposing it in Finally rolls it back, which
            ' does not change the rows this SELECT returns.
            Trans = con.BeginTransaction

            '一応
            Dim SelSql As String
            Dim sb As New System.Text.StringBuilder

            sb.Append("SELECT ")
            sb.Append("JimushoID, ")
            sb.Append("TerminalGuid, ")
            sb.Append("UserID, ")
            sb.Append("TerminalName, ")
            sb.Append("LoginDatetime, ")
            sb.Append("RowVersion, ")
            sb.Append("LastUpdateUserID, ")
            sb.Append("LastUpdateTime ")
            sb.Append("FROM ")
            sb.Append("Pap05DB.dbo.T_FwkLoginUser ")
            sb.Append("WHERE ")
            sb.Append("JimushoID=@JimushoID ")

            SelSql = sb.ToString

            '条件項目
            pc.Add("@JimushoID", JimushoID)

            'SQL実行
            If con Is Nothing Then
                Return ExecSelect(SelSql, pc, AddressOf GetMyDataSet, 0)
            Else
                ' Runs the query on this method's own connection and transaction; GetMyDataSet
                ' supplies the DataSet to fill.
                Return ExecSelect(con, Trans, SelSql, pc, AddressOf GetMyDataSet, 0)
            End If


        Catch ex As Exception
            Throw ex
        Finally
            If con IsNot Nothing Then
                If Trans IsNot Nothing Then
                    Trans.Dispose()
                End If
                con.Dispose()
            End If
        End Try
    End Function


    ''' <summary>
    ''' Dataset factory for SelectLoginALL, with a single table named LoginUser.
    ''' </summary>
    Private Function GetMyDataSet() As DataSet

        Dim ds As DataSet

        'データセットのインスタンス化
        ds = New DataSet()
        'テーブル追加
        ds.Tables.Add("LoginUser")

        Return ds

    End Function

    ''' <summary>
    ''' モバイル管理を選択
    ''' </summary>
    ''' <param name="JimushoID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectMobileControl(ByVal JimushoID As String) As DataSet

        Dim pc As ParameterCollection = New ParameterCollection
        Dim con As System.Data.SqlClient.SqlConnection = Nothing
        Dim Trans As System.Data.SqlClient.SqlTransaction = Nothing
        Try


            'スキーマ化前フレーム　対応2011/07/05
            con = New System.Data.SqlClient.SqlConnection("Server=(local)\Pap05;Database=master;Trusted_Connection=True;")

            con.Open()
            Trans = con.BeginTransaction

            Dim SelSql As String = ""

            ' Columns for one office's mobile checkout state, filtered by the JimushoID parameter.
            SelSql += "SELECT"
            SelSql += " KomonsakiID,"
            SelSql += " CheckOutUserID,"
            SelSql += " CheckOutDate,"
            SelSql += " IsTounen"
            SelSql += " FROM"
            SelSql += " Pap05DB.dbo.T_FwkMobileControl"
            SelSql += " WHERE"
            SelSql += " JimushoID = @JimushoID"

            'パラメータセット
            pc.Add("@JimushoID", JimushoID)

            'SQL実行
            If con Is Nothing Then
                Return ExecSelect(SelSql, pc, AddressOf SelectMobileControlDS, 0)
            Else
                Return ExecSelect(con, Trans, SelSql, pc, AddressOf SelectMobileControlDS, 0)
            End If


        Catch ex As Exception
            Throw ex
        Finally
            If con IsNot Nothing Then
                If Trans IsNot Nothing Then
                    Trans.Dispose()
                End If
                con.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' データセット生成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SelectMobileControlDS() As DataSet

        ' Dataset factory for SelectMobileControl, with a single table named MobileControl.
        Dim ds As DataSet

        'データセットのインスタンス化
        ds = New DataSet()
        'テーブル追加
        ds.Tables.Add("MobileControl")

        Return ds

    End Function


    ''' <summary>
    ''' 事務所マスタのエクスポートフォルダパスのみを更新する
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Update(ByVal ExportFolderPath As String, ByVal Con As System.Data.SqlClient.SqlConnection, ByVal Trans As System.Data.SqlClient.SqlTransaction)

        'パラメータコレクション
        Dim pc As New ParameterCollection
        '一応
        Dim updSql As String

        ' Changes only ExportFolderPath; the row is chosen by the fixed JimushoID below, not by
        ' any argument.
        updSql = "UPDATE M_CmmJimushoInfo set"
        updSql += " ExportFolderPath = @ExportFolderPath"
        updSql += " WHERE JimushoID = @JimushoID"

        ' Always the fixed office ID "Jalnorex00", so this updates the same row on every call.
        pc.Add("@JimushoID", "Jalnorex00")
        pc.Add("@ExportFolderPath", ExportFolderPath)


        ' With no connection, the base-class ExecUpdate runs on its own. Otherwise the update
        ' joins the caller's transaction, which the caller must commit.
        If Con Is Nothing Then
            '実行
            ExecUpdate(updSql, pc, 0)
        Else
            ExecUpdate(Con, Trans, updSql, pc, 0)
        End If

    End Sub

End Class

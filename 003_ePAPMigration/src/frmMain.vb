Imports Jalnorex.Pap05.Framework.Library

''' <summary>
''' 環境移行ツールのメイン画面。e-PAPのデータベースを一つのバックアップファイルへ退避し、そこから復元する。
''' </summary>
Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fixed office ID used by both pre-backup queries (logged-in users and mobile checkouts); the
    ''' restore path does not use it.
    ''' </summary>
    Private Const JimushoID As String = "Jalnorex00"
    ''' <summary>
    ''' Connects to the master database of the local Pap05 instance with Windows authentication, so
    ''' the backup and restore commands run on a connection that is not opened on the databases they
    ''' act on.
    ''' </summary>
    Private Const ConnectionString As String = "Provider=SQLOLEDB;Data Source=(local)\Pap05;Initial Catalog=master;Integrated Security=SSPI;"

    ''' <summary>
    ''' The backup file path is read again from this box on every click through NewModAdo, and one
    ''' file holds every database set; the export folder box is read only after all restores
    ''' succeed.
    ''' </summary>
    Friend WithEvents txtBackupFile As New TextBox With {.Location = New Point(12, 30), .Width = 460}
    Friend WithEvents txtExportFolder As New TextBox With {.Location = New Point(12, 80), .Width = 460}
    Friend WithEvents btnBackup As New Button With {.Location = New Point(12, 115), .Width = 120, .Text = "バックアップ"}
    Friend WithEvents btnRestore As New Button With {.Location = New Point(140, 115), .Width = 120, .Text = "リストア"}
    Friend WithEvents txtResult As New TextBox With {.Location = New Point(12, 150), .Size = New Size(460, 150), .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical}

    Public Sub New()
        Me.ClientSize = New Size(484, 312)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Controls.AddRange(New Control() {New Label With {.Location = New Point(12, 10), .AutoSize = True, .Text = "バックアップファイル"}, txtBackupFile,
                                            New Label With {.Location = New Point(12, 60), .AutoSize = True, .Text = "エクスポートフォルダ(リストア後に設定)"}, txtExportFolder,
                                            btnBackup, btnRestore, txtResult})
    End Sub

    ''' <summary>ツールのINIファイル(プログラムと同じフォルダのUpdate.ini)から、セクションのキーの値を読む。無い場合は既定値。</summary>
    Public Shared Function GetUpdateIni(ByVal section As String, ByVal key As String, ByVal defaultValue As String) As String
        ' Reads the file as Shift_JIS on every call, with no caching, so an edit to the file takes
        ' effect on the next lookup.
        Dim iniPath As String = IO.Path.Combine(Application.StartupPath, "Update.ini")
        If Not IO.File.Exists(iniPath) Then Return defaultValue
        ' Holds the name of the last section header seen; key lines that come before any header
        ' match only when section is empty.
        Dim current As String = ""
        For Each line As String In IO.File.ReadAllLines(iniPath, System.Text.Encoding.GetEncoding("Shift_JIS"))
            line = line.Trim()
            ' A header such as "[ Executemode ]" becomes "Executemode" once the brackets are
            ' removed and the text is trimmed.
            If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                current = line.Substring(1, line.Length - 2).Trim()
            ElseIf String.Compare(current, section, True) = 0 AndAlso line.Contains("=") AndAlso
                   String.Compare(line.Substring(0, line.IndexOf("=")).Trim(), key, True) = 0 Then
                ' Section and key compare case-insensitively and the first matching line wins; the
                ' value is everything after the first "=", trimmed, so "StartMode = 2" gives "2"
                ' and "a=b=c" gives "b=c".
                Return line.Substring(line.IndexOf("=") + 1).Trim()
            End If
        Next
        Return defaultValue
    End Function

    ''' <summary>対象のデータベース(バックアップセット番号順)。マイナンバー情報対象外(StartMode 2)ではPap05DBのみ。</summary>
    Private Function TargetDatabases() As String()
        ' The position in the returned array sets the backup set number (index + 1), so backup and
        ' restore must see the same StartMode to pair each database with the same set.
        If GetUpdateIni("Executemode", "StartMode", "") = "2" Then Return New String() {"Pap05DB"}
        ' The second name comes from the registry path setting with its folder and extension
        ' removed, so a value ending in "\NMDB.mdf" gives "NMDB".
        Return New String() {"Pap05DB", IO.Path.GetFileNameWithoutExtension(RegUtil.GetSettingString("DataBase", "DataBase\NMDB").Trim())}
    End Function

    Private Function NewModAdo() As ModAdo
        Return New ModAdo With {.BackUpFileName = txtBackupFile.Text.Trim(), .ConnectionString = ConnectionString, .TimeOut = 0}
    End Function

    Private Sub ShowResult(ByVal text As String)
        txtResult.AppendText(text & Environment.NewLine)
    End Sub

    Private Sub btnBackup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBackup.Click
        Try
            Dim dac As New UserCheckDac
            Dim users As New List(Of String)
            ' Each login row is shown as UserID(TerminalName), for example "u01(PC-A)"; any row at
            ' all blocks the backup.
            For Each row As DataRow In dac.SelectLoginALL(JimushoID).Tables("LoginUser").Rows
                users.Add(NStr(row("UserID")) & "(" & NStr(row("TerminalName")) & ")")
            Next
            If users.Count > 0 Then
                ShowResult("ログイン中のユーザーがいるためバックアップできません: " & String.Join(", ", users))
                Return
            End If
            Dim clients As New List(Of String)
            For Each row As DataRow In dac.SelectMobileControl(JimushoID).Tables("MobileControl").Rows
                clients.Add(NStr(row("KomonsakiID")))
            Next
            If clients.Count > 0 Then
                ShowResult("モバイルへチェックアウト中の顧問先があるためバックアップできません: " & String.Join(", ", clients))
                Return
            End If
            Dim ado As ModAdo = NewModAdo()
            Dim con As ADODB.Connection = ado.AdoConnect()
            Dim dbs As String() = TargetDatabases()
            ' Database i goes into set i + 1 of the same file, so Pap05DB is set 1. An empty
            ' string from AdoExecBackup means success, and the first error ends the loop.
            For i As Integer = 0 To dbs.Length - 1
                Dim err As String = ado.AdoExecBackup(con, dbs(i), i + 1)
                ShowResult(dbs(i) & ": " & If(err = "", "バックアップしました", err))
                If err <> "" Then Exit For
            Next
            con.Close()
        Catch ex As Exception
            ShowResult(ex.Message)
        End Try
    End Sub

    Private Sub btnRestore_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRestore.Click
        Try
            Dim ado As ModAdo = NewModAdo()
            Dim con As ADODB.Connection = ado.AdoConnect()
            Dim dbs As String() = TargetDatabases()
            For i As Integer = 0 To dbs.Length - 1
                ' Restores set i + 1 into database i, which matches the numbering used at backup;
                ' the last argument is True only for Pap05DB.
                Dim err As String = ado.AdoExecRestore(con, dbs(i), i + 1, ado.BackUpFileName, dbs(i) = "Pap05DB")
                ShowResult(dbs(i) & ": " & If(err = "", "リストアしました", err))
                ' On the first failure the connection is closed and the method returns, so later
                ' databases and the export folder setting are left unchanged.
                If err <> "" Then
                    con.Close()
                    Return
                End If
            Next
            con.Close()
            ' Reached only after every database in the list restored without error.
            Call New UserCheckDac().Update(txtExportFolder.Text.Trim(), Nothing, Nothing)
            ShowResult("エクスポートフォルダを更新しました: " & txtExportFolder.Text.Trim())
        Catch ex As Exception
            ShowResult(ex.Message)
        End Try
    End Sub

End Class

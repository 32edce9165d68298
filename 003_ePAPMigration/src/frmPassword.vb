''' <summary>
''' Gates frmMain behind a password. OK compares the entered text with the Password value in the
''' Executemode section of the update ini, falling back to a built-in default. A match returns
''' DialogResult.OK and closes the form. A mismatch shows an error and sets None, so the dialog
''' stays open. Cancel returns Cancel.
''' </summary>
Public Class frmPassword

    '**************************************************
    '   イベントハンドラ
    '**************************************************
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' パスワードチェック
        If txtPassword.Text = frmMain.GetUpdateIni("Executemode", "Password", "essamshainsenyou") Then
            ' 認証　OK
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            ' 認証　NG
            MessageBox.Show("パスワードが間違っています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.DialogResult = System.Windows.Forms.DialogResult.None
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' 終了
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


End Class

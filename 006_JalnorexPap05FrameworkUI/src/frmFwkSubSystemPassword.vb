''' <summary>
''' サブシステムのパスワード入力。選択中の顧問先・サブシステムのパスワードと一致すれば OK で閉じる
''' </summary>
Public Class frmFwkSubSystemPassword
    Inherits FormBase

    Friend WithEvents txtPassword As New TextBox With {.Name = "txtPassword", .UseSystemPasswordChar = True, .Location = New Point(12, 36), .Width = 256}
    Friend WithEvents btnOK As New Button With {.Text = "OK", .Location = New Point(112, 68)}
    ''' <summary>
    ''' btnCancel's DialogResult closes the modal form with Cancel without a handler; btnOK has
    ''' none, so the form closes with OK only when btnOK_Click sets it.
    ''' </summary>
    Friend WithEvents btnCancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel, .Location = New Point(193, 68)}

    Public Sub New()
        Me.Name = "frmFwkSubSystemPassword"
        Me.Text = "パスワード入力"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(280, 104)
        Me.Controls.AddRange(New Control() {New Label With {.Text = "パスワードを入力してください。", .Location = New Point(12, 12), .AutoSize = True}, txtPassword, btnOK, btnCancel})
        ' Enter runs the btnOK check and Esc presses btnCancel.
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' Each click makes one gateway call, comparing the typed text with the password for the
        ' UserContext's current komonsaki and subsystem.
        If New ServiceGateway.FwkAccessControllerLogicGW().CheckSubSystemPassword(UserContext, UserContext.Komonsaki.KomonsakiID, UserContext.SubSystemID, txtPassword.Text) Then
            ' On a modal form, setting DialogResult also closes it.
            Me.DialogResult = DialogResult.OK
        Else
            UIUtil.ShowErrorMessage("パスワードが違います。", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            ' On a mismatch the form stays open, with the text selected so the next typing
            ' replaces it.
            txtPassword.SelectAll()
            txtPassword.Focus()
        End If
    End Sub

End Class

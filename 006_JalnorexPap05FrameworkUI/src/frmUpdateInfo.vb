' Form that shows update information. On load, it enables the update-check button only for the
' HonsyaSingle or ShitenSingle LocalType setting. That button starts an executable under the
' install path, and the login button closes the form.
Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.Data.FwkConst
Imports Jalnorex.Pap05.Framework.Library

Public Class frmUpdateInfo

#Region " フォームイベント "

    ''' <summary>フォームロード時処理</summary>
    ''' <remarks></remarks>
    Private Sub frmUpdateInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The integer setting is used directly as a LocalType, and only the two Single values
        ' below enable the button.
        Dim currentLocalType As LocalType = RegUtil.GetSettingInteger("LocalType", "SystemInfo")

        If currentLocalType = LocalType.HonsyaSingle Or currentLocalType = LocalType.ShitenSingle Then
            btnUpdateOpen.Enabled = True
        Else
            btnUpdateOpen.Enabled = False
        End If

    End Sub
#End Region

#Region " ボタンイベント"
    ''' <summary>アップデート確認ツール起動ボタン押下処理</summary>
    ''' <remarks></remarks>
    Private Sub btnUpdateOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateOpen.Click

        Try

            Dim installPath As String = RegUtil.GetSettingString("InstallPosition", "InstallInfo")
            ' The executable path is built by plain string joining, so installPath must end with a
            ' backslash; any failure to start it shows the error message below instead.
            Process.Start(installPath & "ePAP\Tools\ePAPUpdateTools\ePAPUpdate.Check.exe")

        Catch ex As Exception
            UIUtil.ShowErrorMessage("アップデート確認画面を開くことができません。", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
        End Try

    End Sub

    ''' <summary>ログイン実行ボタン押下処理</summary>
    ''' <remarks></remarks>
    Private Sub btnLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogin.Click
        ' Closes the form only; the caller continues after that.
        Me.Close()
    End Sub
#End Region

End Class

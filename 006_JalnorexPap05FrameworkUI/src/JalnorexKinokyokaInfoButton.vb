Imports Jalnorex.Pap05.Framework.Library

''' <summary>
''' Marker that opens a link for a feature-enhancement point; its menu can open the link again or
''' store a hide setting through FwkHelpLogicGW and then dispose the marker.
''' </summary>
Public Class JalnorexKinokyokaInfoButton

#Region "■ メンバ定数宣言"

''' <summary>
''' Refilled on each click of the InfoKbn "1" path with the current user's login setting.
''' </summary>
Private HirobaData As Framework.Data.HirobaLoginData
#End Region

#Region "■■変数群"

#Region "■運用基盤"

    ''' <summary>
    ''' Every click reads Usercontext.User, and both hide items pass this value to the gateway, so
    ''' it must be set before the marker is used.
    ''' </summary>
    Private m_Usercontext As Jalnorex.Pap05.Framework.Data.UserContextData
    ''' <summary>
    ''' SubSystemID, the three revisions, FormID and ControlID are passed unchanged, in that order,
    ''' to SetKinoKyokaDispManageInfo by both hide items.
    ''' </summary>
    Private m_SubSystemID As String = ""
    Private m_Revision1 As Integer
    Private m_Revision2 As Integer
    Private m_Revision3 As Integer
    Private m_FormID As String = ""
    Private m_ControlID As String = ""
    Private m_LinkURL As String = ""
    ''' <summary>
    ''' Only the exact value "1" selects the login-substituting path; any other value, including the
    ''' empty default, opens m_LinkURL as it is.
    ''' </summary>
    Private m_InfoKbn As String = ""
    Private m_LocationX As Integer
    Private m_LocationY As Integer

#Region "■メニュー新規表示プロパティ"
    Public Property Usercontext() As Jalnorex.Pap05.Framework.Data.UserContextData
        Get
            Return Me.m_Usercontext
        End Get
        Set(ByVal value As Jalnorex.Pap05.Framework.Data.UserContextData)
            Me.m_Usercontext = value
        End Set
    End Property

    Public Property SubSystemID() As String
        Get
            Return Me.m_SubSystemID
        End Get
        Set(ByVal value As String)
            Me.m_SubSystemID = value
        End Set
    End Property

    Public Property Revision1() As Integer
        Get
            Return Me.m_Revision1
        End Get
        Set(ByVal value As Integer)
            Me.m_Revision1 = value
        End Set
    End Property

    Public Property Revision2() As Integer
        Get
            Return Me.m_Revision2
        End Get
        Set(ByVal value As Integer)
            Me.m_Revision2 = value
        End Set
    End Property

    Public Property Revision3() As Integer
        Get
            Return Me.m_Revision3
        End Get
        Set(ByVal value As Integer)
            Me.m_Revision3 = value
        End Set
    End Property

    Public Property FormID() As String
        Get
            Return Me.m_FormID
        End Get
        Set(ByVal value As String)
            Me.m_FormID = value
        End Set
    End Property

    Public Property ControlID() As String
        Get
            Return Me.m_ControlID
        End Get
        Set(ByVal value As String)
            Me.m_ControlID = value
        End Set
    End Property

    Public Property LinkURL() As String
        Get
            Return Me.m_LinkURL
        End Get
        Set(ByVal value As String)
            Me.m_LinkURL = value
        End Set
    End Property

    Public Property InfoKbn() As String
        Get
            Return Me.m_InfoKbn
        End Get
        Set(ByVal value As String)
            Me.m_InfoKbn = value
        End Set
    End Property

    Public Property LocationX() As Integer
        Get
            Return Me.m_LocationX
        End Get
        Set(ByVal value As Integer)
            Me.m_LocationX = value
        End Set
    End Property

    Public Property LocationY() As Integer
        Get
            Return Me.m_LocationY
        End Get
        Set(ByVal value As Integer)
            Me.m_LocationY = value
        End Set
    End Property
#End Region

#End Region

#End Region

#Region "■ R#238 ツールチップ設定機能追加"
    ''' <summary>
    ''' ボタンが操作したいボタン
    ''' </summary>
    ''' <remarks></remarks>
    Public WithEvents TergetControl As Control
#End Region
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Starts as "" to match the DefaultValue("") attribute, so an unset value counts as the
    ''' default in the designer; ToolTipSetting takes its text as a parameter instead of reading
    ''' this field.
    ''' </summary>
    Private m_ToolTipText As String = "" ' 説明の表示のエラーが出るため

    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.DefaultValue("")> _
    <System.ComponentModel.Description("設定してください")> _
    Public Property ToolTipText() As String
        Get
            Return Me.m_ToolTipText
        End Get
        Set(ByVal value As String)
            Me.m_ToolTipText = value
        End Set
    End Property

    ''' <summary>
    ''' ツールチップ設定
    ''' </summary>
    ''' <param name="control">コントロール</param>
    ''' <param name="text">設定するテキスト</param>
    ''' <remarks></remarks>
    Public Sub ToolTipSetting(control As Control, text As String)
        ' Each [NEWLINE] marker, matched case-insensitively via ToUpper, becomes vbCrLf; a Nothing
        ' text throws at the first ToUpper. Trace for "ab[newline]cd": index 2 appends "ab"+CRLF,
        ' nextIndex = 2+9 = 11, no later marker is found, so Substring(11, 2) adds "cd".
        Dim retText As String = "" ' 編集後に返す値
        Dim newline As String = "[NEWLINE]" ' 改行用テキスト

        Dim prevIndex As Integer = 0 ' 編集開始位置
        Dim length As Integer = 0 ' 編集する長さ

        If (0 <= text.ToUpper().IndexOf(newline)) Then
            Dim index As Integer = text.ToUpper().IndexOf(newline)
            length = index

            ' 指定した文字がある限り編集（置換）する
            While (0 <= index)

                ' 改行部分を抽出
                retText = retText + text.Substring(prevIndex, length)
                ' 改行を挿入
                retText = retText + vbCrLf

                ' A marker at the very end, as in "ab[NEWLINE]" (nextIndex 11 = Length), exits
                ' here and leaves a trailing CRLF.
                Dim nextIndex As Integer = index + newline.Length

                prevIndex = nextIndex
                ' 次の改行部分へのポイントをセット
                If (nextIndex >= text.Length) Then
                    ' 最終行まで処理済みなのでループを抜ける
                    Exit While
                Else
                    ' 次の編集箇所まで改行の挿入
                    index = text.ToUpper().IndexOf(newline, nextIndex)

                    ' Adjacent markers give length 0 and add an empty line; with no further marker
                    ' the tail is appended below, and index -1 then ends the loop.
                    If (index >= 0) Then
                        length = index - prevIndex
                    Else
                        ' 次の改行がない場合は最後尾まで抽出
                        retText = retText + text.Substring(nextIndex, text.Length - prevIndex)
                    End If
                End If
            End While

            ' Both branches register the same 14-point tooltip; only the text differs.
            Dim info As New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo()
            info.ToolTipText = retText
            info.Appearance.FontData.SizeInPoints = 14
            UltraToolTipManager1.SetUltraToolTip(control, info)
        Else
            Dim info As New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo()
            info.ToolTipText = text
            info.Appearance.FontData.SizeInPoints = 14
            UltraToolTipManager1.SetUltraToolTip(control, info)
        End If

    End Sub

    ''' <summary>
    ''' メニュー1（強化内容を表示）のクリックイベント
    ''' </summary>
    ''' <param name="sender">オブジェクト情報</param>
    ''' <param name="e">イベント情報</param>
    ''' <remarks></remarks>
    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        ' Reuses the marker's click handler, so this item goes through the same remote-user check
        ' and link path.
        infoButton_Click(sender, e)
    End Sub

    ''' <summary>
    ''' メニュー2（一時的に表示しない）のクリックイベント
    ''' </summary>
    ''' <param name="sender">オブジェクト情報</param>
    ''' <param name="e">イベント情報</param>
    ''' <remarks></remarks>
    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        ' Stores the setting with True, where the "do not show from next time" item passes False,
        ' then disposes the marker so it vanishes at once.
        Dim gw As New Framework.UI.ServiceGateway.FwkHelpLogicGW
        gw.SetKinoKyokaDispManageInfo(Me.m_Usercontext, Me.m_SubSystemID, Me.m_Revision1, Me.m_Revision2, Me.m_Revision3, Me.m_FormID, Me.m_ControlID, True)
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' メニュー3（次回から表示しない)のクリックイベント
    ''' </summary>
    ''' <param name="sender">オブジェクト情報</param>
    ''' <param name="e">イベント情報</param>
    ''' <remarks></remarks>
    Private Sub ToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem3.Click
        ' Only a Button5 result stores the setting and disposes the marker; any other result
        ' leaves both unchanged.
        Dim messageResult = UIUtil.ShowCustomButtonMessage2(Me.Usercontext, "確認", "この機能強化ポイントマークを非表示にします。" + Microsoft.VisualBasic.vbCrLf & "次回起動時より、この機能強化ポイントマークは表示されなくなります。" + Microsoft.VisualBasic.vbCrLf & "設定を実施しますか？" + Microsoft.VisualBasic.vbCrLf & Microsoft.VisualBasic.vbCrLf & "　 ＯＫ 　・・・ 設定を実施（次回より非表示）" + Microsoft.VisualBasic.vbCrLf & "キャンセル・・・ 処理をキャンセル", MessageBoxIcon.Question, , , "ＯＫ", , , "キャンセル")
        If messageResult = Framework.Data.MessageDialogResult2.Button5 Then
            Dim gw As New Framework.UI.ServiceGateway.FwkHelpLogicGW
            gw.SetKinoKyokaDispManageInfo(Me.m_Usercontext, Me.m_SubSystemID, Me.m_Revision1, Me.m_Revision2, Me.m_Revision3, Me.m_FormID, Me.m_ControlID, False)
            Me.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' ボタンクリック処理
    ''' </summary>
    ''' <param name="sender">オブジェクト情報</param>
    ''' <param name="e">イベント情報</param>
    ''' <remarks></remarks>
    Private Sub infoButton_Click(sender As Object, e As System.EventArgs) Handles Me.Click

        ' Remote sessions of IsKomonsakiUser users get no action. And does not short-circuit, so
        ' Usercontext.User is read even when the session is not remote.
        If (AccessController.Instance.isRemote() And Me.Usercontext.User.IsKomonsakiUser) Then

        Else


            '■運用基盤
            If Me.m_InfoKbn = "1" Then
                Try
                    Dim hirobaGW = New Framework.UI.ServiceGateway.FwkHirobaLogicGW
                    ' Fetched on every click, so changes to the stored login setting apply at the
                    ' next click.
                    HirobaData = hirobaGW.GetLoginSetting(Usercontext, Usercontext.User.UserID)
                    Dim HirobaUserID As String = NullReplace.NStr(HirobaData.HirobaUserID)
                    Dim HirobaPassword As String = NullReplace.NStr(HirobaData.HirobaPassword)

                    ' A member setting of "1" and a non-empty ID and password are all required;
                    ' otherwise a message points to the service link settings and nothing opens.
                    If NullReplace.NStr(HirobaData.HirobaMemberSetting) = "1" Then
                        If HirobaUserID = "" OrElse HirobaPassword = "" Then
                            UIUtil.ShowInfomationMessage("サンプルIDが正しく登録されていません。" & vbCrLf & "[トップメニュー]-[22 システム設定]-[05 サービス連携設定]でサンプルIDを確認してください。", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If
                        Dim tmpLinkURL As String = ""
                        tmpLinkURL = Me.m_LinkURL
                        ' Replace is case-sensitive and fills every occurrence, so a placeholder
                        ' written as {#UserID} would stay as typed.
                        tmpLinkURL = tmpLinkURL.Replace("{#userid}", HirobaUserID)
                        tmpLinkURL = tmpLinkURL.Replace("{#password}", HirobaPassword)
                        ' Process.Start may return Nothing when no new process starts; Using then
                        ' skips Dispose, and otherwise it releases only the handle, not the opened
                        ' program.
                        Using p As System.Diagnostics.Process = System.Diagnostics.Process.Start(tmpLinkURL)
                        End Using
                    Else
                        UIUtil.ShowInfomationMessage("サンプルIDが登録されていません。" & vbCrLf & "[トップメニュー]-[22 システム設定]-[05 サービス連携設定]でサンプルIDを確認してください。", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                Catch ex As Exception
                    ' Failures anywhere on this path, including the gateway call, are only logged
                    ' at Info1; the user sees no message.
                    Logger.Instance.WriteLine(LogLevel.Info1, ex.ToString())
                End Try

            Else
                Try
                    ' Launches m_LinkURL as the file name with no placeholder substitution;
                    ' failures are logged the same way.
                    Using p As New System.Diagnostics.Process
                        'プロセスに渡すオプションの設定
                        p.StartInfo.WindowStyle = System.Diagnostics.ProcessWindowStyle.Normal
                        p.StartInfo.FileName = Me.m_LinkURL
                        p.Start()
                    End Using
                Catch ex As Exception
                    Logger.Instance.WriteLine(LogLevel.Info1, ex.ToString())
                End Try
            End If
        End If
    End Sub

End Class

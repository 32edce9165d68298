<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpdateInfo
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlMessage As Jalnorex.Pap05.Framework.UI.JalnorexPanel
    Friend WithEvents lblMessage1 As Jalnorex.Pap05.Framework.UI.JalnorexLabel
    Friend WithEvents lblMessage2 As Jalnorex.Pap05.Framework.UI.JalnorexLabel
    Friend WithEvents lblMessage3 As Jalnorex.Pap05.Framework.UI.JalnorexLabel
    Friend WithEvents btnUpdateOpen As Jalnorex.Pap05.Framework.UI.JalnorexButton
    Friend WithEvents btnLogin As Jalnorex.Pap05.Framework.UI.JalnorexButton
    '注意: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlMessage = New Jalnorex.Pap05.Framework.UI.JalnorexPanel
        Me.lblMessage3 = New Jalnorex.Pap05.Framework.UI.JalnorexLabel
        Me.lblMessage2 = New Jalnorex.Pap05.Framework.UI.JalnorexLabel
        Me.lblMessage1 = New Jalnorex.Pap05.Framework.UI.JalnorexLabel
        Me.btnUpdateOpen = New Jalnorex.Pap05.Framework.UI.JalnorexButton
        Me.btnLogin = New Jalnorex.Pap05.Framework.UI.JalnorexButton
        Me.pnlMessage.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMessage
        '
        Me.pnlMessage.BackColor = System.Drawing.Color.White
        Me.pnlMessage.Controls.Add(Me.lblMessage3)
        Me.pnlMessage.Controls.Add(Me.lblMessage2)
        Me.pnlMessage.Controls.Add(Me.lblMessage1)
        Me.pnlMessage.Location = New System.Drawing.Point(40, 16)
        Me.pnlMessage.Name = "pnlMessage"
        Me.pnlMessage.Size = New System.Drawing.Size(344, 88)
        Me.pnlMessage.TabIndex = 3
        '
        'lblMessage3
        '
        Me.lblMessage3.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMessage3.Location = New System.Drawing.Point(8, 56)
        Me.lblMessage3.Name = "lblMessage3"
        Me.lblMessage3.Size = New System.Drawing.Size(320, 24)
        Me.lblMessage3.TabIndex = 2
        Me.lblMessage3.Text = "確認してください。"
        '
        'lblMessage2
        '
        Me.lblMessage2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMessage2.Location = New System.Drawing.Point(8, 32)
        Me.lblMessage2.Name = "lblMessage2"
        Me.lblMessage2.Size = New System.Drawing.Size(320, 24)
        Me.lblMessage2.TabIndex = 1
        Me.lblMessage2.Text = "サーバでe-PAPアップデート確認画面を起動して"
        '
        'lblMessage1
        '
        Me.lblMessage1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMessage1.Location = New System.Drawing.Point(8, 8)
        Me.lblMessage1.Name = "lblMessage1"
        Me.lblMessage1.Size = New System.Drawing.Size(312, 24)
        Me.lblMessage1.TabIndex = 0
        Me.lblMessage1.Text = "アップデート可能なモジュールがあります。"
        '
        'btnUpdateOpen
        '
        Me.btnUpdateOpen.BackColorInternal = System.Drawing.SystemColors.ControlLight
        Me.btnUpdateOpen.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnUpdateOpen.Location = New System.Drawing.Point(32, 120)
        Me.btnUpdateOpen.Name = "btnUpdateOpen"
        Me.btnUpdateOpen.Size = New System.Drawing.Size(176, 32)
        Me.btnUpdateOpen.TabIndex = 4
        Me.btnUpdateOpen.Text = "アップデート確認画面を開く"
        Me.btnUpdateOpen.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'btnLogin
        '
        Me.btnLogin.BackColorInternal = System.Drawing.SystemColors.ControlLight
        Me.btnLogin.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnLogin.Location = New System.Drawing.Point(216, 120)
        Me.btnLogin.Name = "btnLogin"
        Me.btnLogin.Size = New System.Drawing.Size(176, 32)
        Me.btnLogin.TabIndex = 5
        Me.btnLogin.Text = "このままe-PAPにログインする"
        Me.btnLogin.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'frmUpdateInfo
        '
        Me.AcceptButton = Me.btnUpdateOpen
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.CancelButton = Me.btnLogin
        Me.ClientSize = New System.Drawing.Size(416, 166)
        Me.Controls.Add(Me.btnLogin)
        Me.Controls.Add(Me.btnUpdateOpen)
        Me.Controls.Add(Me.pnlMessage)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUpdateInfo"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "e-PAPアップデート通知"
        Me.pnlMessage.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

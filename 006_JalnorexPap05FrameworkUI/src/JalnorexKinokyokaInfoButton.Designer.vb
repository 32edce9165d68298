Partial Class JalnorexKinokyokaInfoButton
    Inherits Infragistics.Win.Misc.UltraButton

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'Windows フォーム デザイナで必要です。
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.UltraToolTipManager1 = New Infragistics.Win.UltraWinToolTip.UltraToolTipManager(Me.components)
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem2, Me.ToolStripMenuItem3})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(172, 70)
        Me.ContextMenuStrip1.Text = "テスト1"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(171, 22)
        Me.ToolStripMenuItem1.Text = "強化内容を表示"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(171, 22)
        Me.ToolStripMenuItem2.Text = "一時的に表示しない"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(171, 22)
        Me.ToolStripMenuItem3.Text = "次回から表示しない"
        '
        'UltraToolTipManager1
        '
        Me.UltraToolTipManager1.AutoPopDelay = 30000
        Me.UltraToolTipManager1.ContainingControl = Me
        Me.UltraToolTipManager1.InitialDelay = 0
        '
        'JalnorexKinokyokaInfoButton
        '
        Appearance4.BorderColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(86, Byte), Integer), CType(CType(86, Byte), Integer))
        Appearance4.ImageBackground = Global.Jalnorex.Pap05.Framework.UI.My.Resources.Resources.チェック_ポイント
        Appearance4.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Centered
        Appearance4.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance4.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.Appearance = Appearance4
        Me.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MaximumSize = New System.Drawing.Size(30, 30)
        Me.MinimumSize = New System.Drawing.Size(30, 30)
        Me.ShapeImage = Global.Jalnorex.Pap05.Framework.UI.My.Resources.Resources.チェック_ポイント
        Me.Size = New System.Drawing.Size(30, 30)
        Me.TabStop = False
        Me.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UltraToolTipManager1 As Infragistics.Win.UltraWinToolTip.UltraToolTipManager

End Class

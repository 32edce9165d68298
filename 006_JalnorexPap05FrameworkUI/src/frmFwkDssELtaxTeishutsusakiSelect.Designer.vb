<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFwkDssELtaxTeishutsusakiSelect
    Inherits FormBase

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.txtZeimuJimushoCode = New Jalnorex.Pap05.Framework.UI.JalnorexTextEditor()
        Me.lblZeimuJimushoCode = New Jalnorex.Pap05.Framework.UI.JalnorexLabel()
        Me.cboTodofuken = New Jalnorex.Pap05.Framework.UI.JalnorexComboEditor()
        Me.lblTodofuken = New Jalnorex.Pap05.Framework.UI.JalnorexLabel()
        Me.cboZeimuJimusho = New Jalnorex.Pap05.Framework.UI.JalnorexComboEditor()
        Me.lblZeimuJimusho = New Jalnorex.Pap05.Framework.UI.JalnorexLabel()
        Me.btnOK = New Jalnorex.Pap05.Framework.UI.JalnorexButton()
        Me.btnCancel = New Jalnorex.Pap05.Framework.UI.JalnorexButton()
        Me.lblChihoKokyo = New Jalnorex.Pap05.Framework.UI.JalnorexLabel()
        Me.cboChihoKokyo = New Jalnorex.Pap05.Framework.UI.JalnorexComboEditor()
        Me.lblChihoKokyoCode = New Jalnorex.Pap05.Framework.UI.JalnorexLabel()
        Me.txtChihoKokyoCode = New Jalnorex.Pap05.Framework.UI.JalnorexTextEditor()
        Me.pnlTeishutsusaki = New Jalnorex.Pap05.Framework.UI.JalnorexFlowLayoutPanel()
        Me.pnlTodofuken = New Jalnorex.Pap05.Framework.UI.JalnorexPanel()
        Me.pnlChihoKokyo = New Jalnorex.Pap05.Framework.UI.JalnorexPanel()
        Me.pnlZeimuJimusho = New Jalnorex.Pap05.Framework.UI.JalnorexPanel()
        CType(Me.txtZeimuJimushoCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTodofuken, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboZeimuJimusho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboChihoKokyo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtChihoKokyoCode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTeishutsusaki.SuspendLayout()
        Me.pnlTodofuken.SuspendLayout()
        Me.pnlChihoKokyo.SuspendLayout()
        Me.pnlZeimuJimusho.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtZeimuJimushoCode
        '
        Me.txtZeimuJimushoCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtZeimuJimushoCode.ControlEffect = GrapeCity.Win.Input.ControlEffect.Green
        Me.txtZeimuJimushoCode.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtZeimuJimushoCode.DropDown = New GrapeCity.Win.Input.DropDown(GrapeCity.Win.Input.ButtonPosition.Right, False, GrapeCity.Win.Input.Visibility.Never, System.Windows.Forms.FlatStyle.System)
        Me.txtZeimuJimushoCode.Format = "9"
        Me.txtZeimuJimushoCode.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtZeimuJimushoCode.Location = New System.Drawing.Point(404, 1)
        Me.txtZeimuJimushoCode.MaxLength = 6
        Me.txtZeimuJimushoCode.Name = "txtZeimuJimushoCode"
        Me.txtZeimuJimushoCode.ReadOnly = True
        Me.txtZeimuJimushoCode.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection(New String() {"Enter", "Shift+Enter"}, New GrapeCity.Win.Input.KeyActions() {GrapeCity.Win.Input.KeyActions.MoveNextControl, GrapeCity.Win.Input.KeyActions.MovePreviousControl})
        Me.txtZeimuJimushoCode.Size = New System.Drawing.Size(64, 24)
        Me.txtZeimuJimushoCode.TabIndex = 1
        Me.txtZeimuJimushoCode.TabStop = False
        Me.txtZeimuJimushoCode.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        '
        'lblZeimuJimushoCode
        '
        appearance1.TextVAlignAsString = "Middle"
        Me.lblZeimuJimushoCode.Appearance = appearance1
        Me.lblZeimuJimushoCode.Location = New System.Drawing.Point(360, 1)
        Me.lblZeimuJimushoCode.Name = "lblZeimuJimushoCode"
        Me.lblZeimuJimushoCode.Size = New System.Drawing.Size(43, 24)
        Me.lblZeimuJimushoCode.TabIndex = 209
        Me.lblZeimuJimushoCode.Text = "コード"
        '
        'cboTodofuken
        '
        Me.cboTodofuken.ControlEffect = GrapeCity.Win.Input.ControlEffect.Green
        Me.cboTodofuken.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboTodofuken.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTodofuken.Format = New GrapeCity.Win.Input.MaskFormat("\Ｚ{0,4}", String.Empty, String.Empty)
        Me.cboTodofuken.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboTodofuken.Location = New System.Drawing.Point(115, 1)
        Me.cboTodofuken.MaxDropDownItems = 15
        Me.cboTodofuken.Name = "cboTodofuken"
        Me.cboTodofuken.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection(New String() {"Enter", "Shift+Enter"}, New GrapeCity.Win.Input.KeyActions() {GrapeCity.Win.Input.KeyActions.MoveNextControl, GrapeCity.Win.Input.KeyActions.MovePreviousControl})
        Me.cboTodofuken.Size = New System.Drawing.Size(110, 23)
        Me.cboTodofuken.TabIndex = 0
        Me.cboTodofuken.Value = ""
        '
        'lblTodofuken
        '
        appearance2.TextVAlignAsString = "Middle"
        Me.lblTodofuken.Appearance = appearance2
        Me.lblTodofuken.Location = New System.Drawing.Point(9, 1)
        Me.lblTodofuken.Name = "lblTodofuken"
        Me.lblTodofuken.Size = New System.Drawing.Size(100, 24)
        Me.lblTodofuken.TabIndex = 202
        Me.lblTodofuken.Text = "都道府県"
        '
        'cboZeimuJimusho
        '
        Me.cboZeimuJimusho.ControlEffect = GrapeCity.Win.Input.ControlEffect.Green
        Me.cboZeimuJimusho.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboZeimuJimusho.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboZeimuJimusho.DropDownWidth = 340
        Me.cboZeimuJimusho.Format = New GrapeCity.Win.Input.MaskFormat("\Ｚ{0,15}", String.Empty, String.Empty)
        Me.cboZeimuJimusho.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboZeimuJimusho.Location = New System.Drawing.Point(115, 1)
        Me.cboZeimuJimusho.MaxDropDownItems = 15
        Me.cboZeimuJimusho.Name = "cboZeimuJimusho"
        Me.cboZeimuJimusho.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection(New String() {"Enter", "Shift+Enter"}, New GrapeCity.Win.Input.KeyActions() {GrapeCity.Win.Input.KeyActions.MoveNextControl, GrapeCity.Win.Input.KeyActions.MovePreviousControl})
        Me.cboZeimuJimusho.Size = New System.Drawing.Size(231, 23)
        Me.cboZeimuJimusho.TabIndex = 0
        Me.cboZeimuJimusho.Value = ""
        '
        'lblZeimuJimusho
        '
        appearance3.TextVAlignAsString = "Middle"
        Me.lblZeimuJimusho.Appearance = appearance3
        Me.lblZeimuJimusho.Location = New System.Drawing.Point(9, 1)
        Me.lblZeimuJimusho.Name = "lblZeimuJimusho"
        Me.lblZeimuJimusho.Size = New System.Drawing.Size(100, 24)
        Me.lblZeimuJimusho.TabIndex = 205
        Me.lblZeimuJimusho.Text = "区・事務所等"
        '
        'btnOK
        '
        Me.btnOK.BackColorInternal = System.Drawing.SystemColors.ControlLight
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.ExecuteEnterClick = False
        Me.btnOK.Location = New System.Drawing.Point(311, 109)
        Me.btnOK.MoveShiftEnter = True
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 28)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'btnCancel
        '
        Me.btnCancel.BackColorInternal = System.Drawing.SystemColors.ControlLight
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ExecuteEnterClick = False
        Me.btnCancel.Location = New System.Drawing.Point(393, 109)
        Me.btnCancel.MoveShiftEnter = True
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 28)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'lblChihoKokyo
        '
        appearance4.TextVAlignAsString = "Middle"
        Me.lblChihoKokyo.Appearance = appearance4
        Me.lblChihoKokyo.Location = New System.Drawing.Point(9, 1)
        Me.lblChihoKokyo.Name = "lblChihoKokyo"
        Me.lblChihoKokyo.Size = New System.Drawing.Size(100, 24)
        Me.lblChihoKokyo.TabIndex = 212
        Me.lblChihoKokyo.Text = "地方公共団体"
        '
        'cboChihoKokyo
        '
        Me.cboChihoKokyo.ControlEffect = GrapeCity.Win.Input.ControlEffect.Green
        Me.cboChihoKokyo.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboChihoKokyo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboChihoKokyo.DropDownWidth = 340
        Me.cboChihoKokyo.Format = New GrapeCity.Win.Input.MaskFormat("\Ｚ{0,15}", String.Empty, String.Empty)
        Me.cboChihoKokyo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboChihoKokyo.Location = New System.Drawing.Point(115, 1)
        Me.cboChihoKokyo.MaxDropDownItems = 15
        Me.cboChihoKokyo.Name = "cboChihoKokyo"
        Me.cboChihoKokyo.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection(New String() {"Enter", "Shift+Enter"}, New GrapeCity.Win.Input.KeyActions() {GrapeCity.Win.Input.KeyActions.MoveNextControl, GrapeCity.Win.Input.KeyActions.MovePreviousControl})
        Me.cboChihoKokyo.Size = New System.Drawing.Size(231, 23)
        Me.cboChihoKokyo.TabIndex = 0
        Me.cboChihoKokyo.Value = ""
        '
        'lblChihoKokyoCode
        '
        appearance5.TextVAlignAsString = "Middle"
        Me.lblChihoKokyoCode.Appearance = appearance5
        Me.lblChihoKokyoCode.Location = New System.Drawing.Point(360, 1)
        Me.lblChihoKokyoCode.Name = "lblChihoKokyoCode"
        Me.lblChihoKokyoCode.Size = New System.Drawing.Size(43, 24)
        Me.lblChihoKokyoCode.TabIndex = 213
        Me.lblChihoKokyoCode.Text = "コード"
        '
        'txtChihoKokyoCode
        '
        Me.txtChihoKokyoCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtChihoKokyoCode.ControlEffect = GrapeCity.Win.Input.ControlEffect.Green
        Me.txtChihoKokyoCode.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtChihoKokyoCode.DropDown = New GrapeCity.Win.Input.DropDown(GrapeCity.Win.Input.ButtonPosition.Right, False, GrapeCity.Win.Input.Visibility.Never, System.Windows.Forms.FlatStyle.System)
        Me.txtChihoKokyoCode.Format = "9"
        Me.txtChihoKokyoCode.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtChihoKokyoCode.Location = New System.Drawing.Point(404, 1)
        Me.txtChihoKokyoCode.MaxLength = 6
        Me.txtChihoKokyoCode.Name = "txtChihoKokyoCode"
        Me.txtChihoKokyoCode.ReadOnly = True
        Me.txtChihoKokyoCode.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection(New String() {"Enter", "Shift+Enter"}, New GrapeCity.Win.Input.KeyActions() {GrapeCity.Win.Input.KeyActions.MoveNextControl, GrapeCity.Win.Input.KeyActions.MovePreviousControl})
        Me.txtChihoKokyoCode.Size = New System.Drawing.Size(64, 24)
        Me.txtChihoKokyoCode.TabIndex = 1
        Me.txtChihoKokyoCode.TabStop = False
        Me.txtChihoKokyoCode.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        '
        'pnlTeishutsusaki
        '
        Me.pnlTeishutsusaki.Controls.Add(Me.pnlTodofuken)
        Me.pnlTeishutsusaki.Controls.Add(Me.pnlChihoKokyo)
        Me.pnlTeishutsusaki.Controls.Add(Me.pnlZeimuJimusho)
        Me.pnlTeishutsusaki.Location = New System.Drawing.Point(3, 4)
        Me.pnlTeishutsusaki.Name = "pnlTeishutsusaki"
        Me.pnlTeishutsusaki.Size = New System.Drawing.Size(478, 97)
        Me.pnlTeishutsusaki.TabIndex = 0
        '
        'pnlTodofuken
        '
        Me.pnlTodofuken.Controls.Add(Me.lblTodofuken)
        Me.pnlTodofuken.Controls.Add(Me.cboTodofuken)
        Me.pnlTodofuken.Location = New System.Drawing.Point(3, 3)
        Me.pnlTodofuken.Name = "pnlTodofuken"
        Me.pnlTodofuken.Size = New System.Drawing.Size(473, 26)
        Me.pnlTodofuken.TabIndex = 0
        '
        'pnlChihoKokyo
        '
        Me.pnlChihoKokyo.Controls.Add(Me.lblChihoKokyo)
        Me.pnlChihoKokyo.Controls.Add(Me.txtChihoKokyoCode)
        Me.pnlChihoKokyo.Controls.Add(Me.cboChihoKokyo)
        Me.pnlChihoKokyo.Controls.Add(Me.lblChihoKokyoCode)
        Me.pnlChihoKokyo.Location = New System.Drawing.Point(3, 35)
        Me.pnlChihoKokyo.Name = "pnlChihoKokyo"
        Me.pnlChihoKokyo.Size = New System.Drawing.Size(473, 26)
        Me.pnlChihoKokyo.TabIndex = 1
        '
        'pnlZeimuJimusho
        '
        Me.pnlZeimuJimusho.Controls.Add(Me.lblZeimuJimusho)
        Me.pnlZeimuJimusho.Controls.Add(Me.txtZeimuJimushoCode)
        Me.pnlZeimuJimusho.Controls.Add(Me.lblZeimuJimushoCode)
        Me.pnlZeimuJimusho.Controls.Add(Me.cboZeimuJimusho)
        Me.pnlZeimuJimusho.Location = New System.Drawing.Point(3, 67)
        Me.pnlZeimuJimusho.Name = "pnlZeimuJimusho"
        Me.pnlZeimuJimusho.Size = New System.Drawing.Size(473, 26)
        Me.pnlZeimuJimusho.TabIndex = 2
        '
        'frmFwkDssELtaxTeishutsusakiSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(484, 151)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlTeishutsusaki)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmFwkDssELtaxTeishutsusakiSelect"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "電子申告の場合の提出先追加"
        CType(Me.txtZeimuJimushoCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTodofuken, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboZeimuJimusho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboChihoKokyo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtChihoKokyoCode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTeishutsusaki.ResumeLayout(False)
        Me.pnlTodofuken.ResumeLayout(False)
        Me.pnlChihoKokyo.ResumeLayout(False)
        Me.pnlZeimuJimusho.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtZeimuJimushoCode As JalnorexTextEditor
    Friend WithEvents lblZeimuJimushoCode As JalnorexLabel
    Friend WithEvents cboTodofuken As JalnorexComboEditor
    Friend WithEvents lblTodofuken As JalnorexLabel
    Friend WithEvents cboZeimuJimusho As JalnorexComboEditor
    Friend WithEvents lblZeimuJimusho As JalnorexLabel
    Friend WithEvents btnOK As JalnorexButton
    Friend WithEvents btnCancel As JalnorexButton
    Friend WithEvents lblChihoKokyo As JalnorexLabel
    Friend WithEvents cboChihoKokyo As JalnorexComboEditor
    Friend WithEvents lblChihoKokyoCode As JalnorexLabel
    Friend WithEvents txtChihoKokyoCode As JalnorexTextEditor
    Friend WithEvents pnlTeishutsusaki As JalnorexFlowLayoutPanel
    Friend WithEvents pnlTodofuken As JalnorexPanel
    Friend WithEvents pnlChihoKokyo As JalnorexPanel
    Friend WithEvents pnlZeimuJimusho As JalnorexPanel
End Class

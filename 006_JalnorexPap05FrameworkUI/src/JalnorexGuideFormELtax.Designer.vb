<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JalnorexGuideFormELtax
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

    Friend WithEvents btnOK As JalnorexButton
    Friend WithEvents btnCancel As JalnorexButton
    Friend WithEvents btnAddGuide As JalnorexButton
    Friend WithEvents dgdGuide As GrapeCity.Win.ElTabelle.MultiRowSheet
    Friend WithEvents btnAddSelect As JalnorexButton
    Friend WithEvents cmbNarrow As JalnorexComboEditor
    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(JalnorexGuideFormELtax))
        Me.btnOK = New Jalnorex.Pap05.Framework.UI.JalnorexButton()
        Me.btnCancel = New Jalnorex.Pap05.Framework.UI.JalnorexButton()
        Me.btnAddGuide = New Jalnorex.Pap05.Framework.UI.JalnorexButton()
        Me.dgdGuide = New GrapeCity.Win.ElTabelle.MultiRowSheet()
        Me.cmbNarrow = New Jalnorex.Pap05.Framework.UI.JalnorexComboEditor()
        Me.btnAddSelect = New Jalnorex.Pap05.Framework.UI.JalnorexButton()
        CType(Me.dgdGuide, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbNarrow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.BackColorInternal = System.Drawing.SystemColors.ControlLight
        Me.btnOK.Location = New System.Drawing.Point(72, 271)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(88, 24)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColorInternal = System.Drawing.SystemColors.ControlLight
        Me.btnCancel.Location = New System.Drawing.Point(168, 271)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(88, 24)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'btnAddGuide
        '
        Me.btnAddGuide.BackColorInternal = System.Drawing.SystemColors.ControlLight
        Me.btnAddGuide.Location = New System.Drawing.Point(176, 8)
        Me.btnAddGuide.Name = "btnAddGuide"
        Me.btnAddGuide.Size = New System.Drawing.Size(80, 24)
        Me.btnAddGuide.TabIndex = 4
        Me.btnAddGuide.Text = "ガイド登録"
        Me.btnAddGuide.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'dgdGuide
        '
        Me.dgdGuide.AllowDragDrop = True
        Me.dgdGuide.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgdGuide.Data = CType(resources.GetObject("dgdGuide.Data"), GrapeCity.Win.ElTabelle.TemplateData)
        Me.dgdGuide.EditType = CType(2, GrapeCity.Win.ElTabelle.EditType)
        Me.dgdGuide.ExitOnArrows = True
        Me.dgdGuide.HighlightColor = System.Drawing.Color.Beige
        Me.dgdGuide.KeepHighlighted = False
        Me.dgdGuide.Location = New System.Drawing.Point(16, 48)
        Me.dgdGuide.Name = "dgdGuide"
        Me.dgdGuide.ProcessTabKey = False
        Me.dgdGuide.SelectableArea = CType(0, GrapeCity.Win.ElTabelle.SelectableArea)
        Me.dgdGuide.SelectionType = CType(0, GrapeCity.Win.ElTabelle.SelectionType)
        Me.dgdGuide.Size = New System.Drawing.Size(240, 207)
        Me.dgdGuide.TabIndex = 5
        Me.dgdGuide.TabStop = False
        Me.dgdGuide.Text = "MultiRowSheet1"
        Me.dgdGuide.ViewMode = CType(3, GrapeCity.Win.ElTabelle.MViewMode)
        '
        'cmbNarrow
        '
        Me.cmbNarrow.ControlEffect = CType(2, GrapeCity.Win.Input.ControlEffect)
        Me.cmbNarrow.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNarrow.Location = New System.Drawing.Point(16, 8)
        Me.cmbNarrow.Name = "cmbNarrow"
        Me.cmbNarrow.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection(New String() {"Enter", "Shift+Enter"}, New GrapeCity.Win.Input.KeyActions() {CType(1, GrapeCity.Win.Input.KeyActions), CType(2, GrapeCity.Win.Input.KeyActions)})
        Me.cmbNarrow.Size = New System.Drawing.Size(144, 24)
        Me.cmbNarrow.TabIndex = 6
        Me.cmbNarrow.Value = CType("", Object)
        '
        'btnAddSelect
        '
        Me.btnAddSelect.BackColorInternal = System.Drawing.SystemColors.ControlLight
        Me.btnAddSelect.Location = New System.Drawing.Point(16, 9)
        Me.btnAddSelect.Name = "btnAddSelect"
        Me.btnAddSelect.Size = New System.Drawing.Size(144, 23)
        Me.btnAddSelect.TabIndex = 7
        Me.btnAddSelect.Text = "提出先が一覧にない場合"
        Me.btnAddSelect.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'JalnorexGuideFormELtax
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(272, 309)
        Me.Controls.Add(Me.btnAddSelect)
        Me.Controls.Add(Me.cmbNarrow)
        Me.Controls.Add(Me.dgdGuide)
        Me.Controls.Add(Me.btnAddGuide)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "JalnorexGuideFormELtax"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "入力ガイド"
        CType(Me.dgdGuide, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbNarrow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class JalnorexGuideForm2
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents guideTipLabel As JalnorexLabel
    Friend WithEvents cmbNarrow As JalnorexComboEditor
    Friend WithEvents btnAddGuide As JalnorexButton
    Friend WithEvents dgdBook As GuideBook
    Friend WithEvents dgdGuide As GrapeCity.Win.ElTabelle.Sheet
    Friend WithEvents lblReset As JalnorexLabel
    Friend WithEvents btnOK As JalnorexButton
    Friend WithEvents btnCancel As JalnorexButton

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.guideTipLabel = New Jalnorex.Pap05.Framework.UI.JalnorexLabel()
        Me.cmbNarrow = New Jalnorex.Pap05.Framework.UI.JalnorexComboEditor()
        Me.btnAddGuide = New Jalnorex.Pap05.Framework.UI.JalnorexButton()
        Me.dgdBook = New GuideBook()
        Me.dgdGuide = New GrapeCity.Win.ElTabelle.Sheet()
        Me.lblReset = New Jalnorex.Pap05.Framework.UI.JalnorexLabel()
        Me.btnOK = New Jalnorex.Pap05.Framework.UI.JalnorexButton()
        Me.btnCancel = New Jalnorex.Pap05.Framework.UI.JalnorexButton()
        CType(Me.cmbNarrow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.dgdBook.SuspendLayout()
        CType(Me.dgdGuide, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'guideTipLabel
        '
        Me.guideTipLabel.Location = New System.Drawing.Point(12, 4)
        Me.guideTipLabel.Name = "guideTipLabel"
        Me.guideTipLabel.Size = New System.Drawing.Size(272, 18)
        Me.guideTipLabel.Text = "入力した文字でガイドを絞り込みます"
        '
        'cmbNarrow
        '
        Me.cmbNarrow.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNarrow.Location = New System.Drawing.Point(12, 26)
        Me.cmbNarrow.Name = "cmbNarrow"
        Me.cmbNarrow.Size = New System.Drawing.Size(163, 24)
        Me.cmbNarrow.TabIndex = 1
        '
        'btnAddGuide
        '
        Me.btnAddGuide.Location = New System.Drawing.Point(196, 26)
        Me.btnAddGuide.Name = "btnAddGuide"
        Me.btnAddGuide.Size = New System.Drawing.Size(88, 24)
        Me.btnAddGuide.TabIndex = 2
        Me.btnAddGuide.Text = "ガイド登録"
        '
        'dgdBook
        '
        Me.dgdBook.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgdBook.Controls.Add(Me.dgdGuide)
        Me.dgdBook.Location = New System.Drawing.Point(12, 56)
        Me.dgdBook.Name = "dgdBook"
        Me.dgdBook.Size = New System.Drawing.Size(272, 264)
        Me.dgdBook.TabIndex = 3
        '
        'dgdGuide
        '
        Me.dgdGuide.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgdGuide.EditType = GrapeCity.Win.ElTabelle.EditType.ReadOnly
        Me.dgdGuide.HighlightColor = System.Drawing.Color.Beige
        Me.dgdGuide.KeepHighlighted = False
        Me.dgdGuide.Name = "dgdGuide"
        Me.dgdGuide.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgdGuide.TabStop = False
        '
        'lblReset
        '
        Me.lblReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblReset.Location = New System.Drawing.Point(12, 332)
        Me.lblReset.Name = "lblReset"
        Me.lblReset.Size = New System.Drawing.Size(80, 20)
        Me.lblReset.Text = "絞込み解除"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(108, 330)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(84, 24)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(200, 330)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(84, 24)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "キャンセル"
        '
        'JalnorexGuideForm2
        '
        Me.ClientSize = New System.Drawing.Size(296, 366)
        Me.Controls.Add(Me.guideTipLabel)
        Me.Controls.Add(Me.cmbNarrow)
        Me.Controls.Add(Me.btnAddGuide)
        Me.Controls.Add(Me.dgdBook)
        Me.Controls.Add(Me.lblReset)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "JalnorexGuideForm2"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "入力ガイド"
        CType(Me.cmbNarrow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.dgdBook.ResumeLayout(False)
        CType(Me.dgdGuide, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

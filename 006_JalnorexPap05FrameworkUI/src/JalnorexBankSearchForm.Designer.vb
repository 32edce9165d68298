Imports Infragistics.Win

<Global.Jalnorex.Pap05.Framework.Library.Attribute.ClassVersionAttribute("10.0.0")> _
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JalnorexBankSearchForm
    Inherits JalnorexGuideForm2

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

        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(JalnorexBankSearchForm))
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.lblBankCategory = New Jalnorex.Pap05.Framework.UI.JalnorexLabel
        CType(Me.cmbNarrow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.dgdBook.SuspendLayout()
        CType(Me.dgdGuide, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmbNarrow
        '
        Me.cmbNarrow.ContextMenu = Nothing
        Me.cmbNarrow.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNarrow.Location = New System.Drawing.Point(117, 26)
        Me.cmbNarrow.MenuCenterEnabled = True
        Me.cmbNarrow.MenuLeftEnabled = True
        Me.cmbNarrow.MenuRightEnabled = True
        Me.cmbNarrow.Size = New System.Drawing.Size(163, 24)
        Me.cmbNarrow.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.cmbNarrow.TextVAlign = GrapeCity.Win.Input.AlignVertical.Center
        '
        'btnAddGuide
        '
        Me.btnAddGuide.Location = New System.Drawing.Point(58, 319)
        Me.btnAddGuide.Visible = False
        '
        'dgdGuide
        '
        Me.dgdGuide.Data = CType(resources.GetObject("dgdGuide.Data"), GrapeCity.Win.ElTabelle.SheetData)
        '
        'lblBankCategory
        '
        Appearance1.ForeColor = System.Drawing.Color.Blue
        Appearance1.TextVAlignAsString = "Middle"
        Me.lblBankCategory.Appearance = Appearance1
        Me.lblBankCategory.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblBankCategory.Location = New System.Drawing.Point(12, 26)
        Me.lblBankCategory.Name = "lblBankCategory"
        Me.lblBankCategory.Size = New System.Drawing.Size(104, 24)
        Me.lblBankCategory.TabIndex = 9
        Me.lblBankCategory.Text = "金融機関の業態："
        '
        'JalnorexBankSearchForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(296, 366)
        Me.Controls.Add(Me.lblBankCategory)
        Me.Name = "JalnorexBankSearchForm"
        Me.Text = "銀行検索"
        Me.Controls.SetChildIndex(Me.btnAddGuide, 0)
        Me.Controls.SetChildIndex(Me.dgdBook, 0)
        Me.Controls.SetChildIndex(Me.btnOK, 0)
        Me.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.Controls.SetChildIndex(Me.lblReset, 0)
        Me.Controls.SetChildIndex(Me.guideTipLabel, 0)
        Me.Controls.SetChildIndex(Me.cmbNarrow, 0)
        Me.Controls.SetChildIndex(Me.lblBankCategory, 0)
        CType(Me.cmbNarrow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.dgdBook.ResumeLayout(False)
        CType(Me.dgdGuide, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblBankCategory As Jalnorex.Pap05.Framework.UI.JalnorexLabel
End Class

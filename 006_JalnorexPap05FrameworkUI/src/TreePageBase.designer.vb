Partial Class TreePageBase
    Inherits System.Windows.Forms.UserControl

    'Form はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Protected Friend WithEvents btnAffirmation As JalnorexButton
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnAffirmation = New Jalnorex.Pap05.Framework.UI.JalnorexButton()
        Me.SuspendLayout()
        '
        'btnAffirmation
        '
        Me.btnAffirmation.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAffirmation.BackColorInternal = System.Drawing.SystemColors.ControlLight
        Me.btnAffirmation.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnAffirmation.Location = New System.Drawing.Point(736, 544)
        Me.btnAffirmation.Name = "btnAffirmation"
        Me.btnAffirmation.Size = New System.Drawing.Size(88, 32)
        Me.btnAffirmation.TabIndex = 59
        Me.btnAffirmation.Text = "確認"
        Me.btnAffirmation.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'TreePageBase
        '
        Me.Controls.Add(Me.btnAffirmation)
        Me.Name = "TreePageBase"
        Me.Size = New System.Drawing.Size(850, 595)
        Me.ResumeLayout(False)

    End Sub

End Class

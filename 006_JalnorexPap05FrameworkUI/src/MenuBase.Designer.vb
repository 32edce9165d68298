Partial Class MenuBase
    Inherits Jalnorex.Pap05.Framework.UI.FormBase

    Protected WithEvents uclBaseFunction As Jalnorex.Pap05.Framework.UI.JalnorexFunctionControl

    Protected WithEvents staMenu As Jalnorex.Pap05.Framework.UI.JalnorexStatusBar
    Friend WithEvents lblMenuNumber As Jalnorex.Pap05.Framework.UI.JalnorexLabel
    Protected WithEvents uclBaseHeader As Jalnorex.Pap05.Framework.UI.JalnorexHeaderControl
    Friend WithEvents txtMenuOder As Jalnorex.Pap05.Framework.UI.JalnorexTextEditor


    'Form は Dispose をオーバーライドしてコンポーネント一覧をクリーンアップします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.staMenu = New Jalnorex.Pap05.Framework.UI.JalnorexStatusBar()
        Me.uclBaseFunction = New Jalnorex.Pap05.Framework.UI.JalnorexFunctionControl()
        Me.lblMenuNumber = New Jalnorex.Pap05.Framework.UI.JalnorexLabel()
        Me.uclBaseHeader = New Jalnorex.Pap05.Framework.UI.JalnorexHeaderControl()
        Me.txtMenuOder = New Jalnorex.Pap05.Framework.UI.JalnorexTextEditor()
        CType(Me.txtMenuOder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'staMenu
        '
        Me.staMenu.Location = New System.Drawing.Point(0, 673)
        Me.staMenu.Name = "staMenu"
        Me.staMenu.Size = New System.Drawing.Size(1016, 23)
        Me.staMenu.StatusPanelLoad = ""
        Me.staMenu.TabIndex = 0
        '
        'uclBaseFunction
        '
        Me.uclBaseFunction.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.uclBaseFunction.F10KeyText = Nothing
        Me.uclBaseFunction.F10ToolTipText = Nothing
        Me.uclBaseFunction.F11ToolTipText = Nothing
        Me.uclBaseFunction.F12KeyText = "終了"
        Me.uclBaseFunction.F12ToolTipText = Nothing
        Me.uclBaseFunction.F1ToolTipText = Nothing
        Me.uclBaseFunction.F2ToolTipText = Nothing
        Me.uclBaseFunction.F3KeyText = Nothing
        Me.uclBaseFunction.F3ToolTipText = Nothing
        Me.uclBaseFunction.F4KeyText = Nothing
        Me.uclBaseFunction.F4ToolTipText = Nothing
        Me.uclBaseFunction.F5KeyText = Nothing
        Me.uclBaseFunction.F5ToolTipText = Nothing
        Me.uclBaseFunction.F6KeyText = Nothing
        Me.uclBaseFunction.F6ToolTipText = Nothing
        Me.uclBaseFunction.F7KeyText = Nothing
        Me.uclBaseFunction.F7ToolTipText = Nothing
        Me.uclBaseFunction.F8ToolTipText = Nothing
        Me.uclBaseFunction.F9KeyText = Nothing
        Me.uclBaseFunction.F9ToolTipText = Nothing
        Me.uclBaseFunction.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.uclBaseFunction.Location = New System.Drawing.Point(0, 635)
        Me.uclBaseFunction.Name = "uclBaseFunction"
        Me.uclBaseFunction.SF12KeyText = "全終了"
        Me.uclBaseFunction.SF3KeyText = Nothing
        Me.uclBaseFunction.SF4KeyText = Nothing
        Me.uclBaseFunction.SF5KeyText = Nothing
        Me.uclBaseFunction.SF6KeyText = Nothing
        Me.uclBaseFunction.SF7KeyText = Nothing
        Me.uclBaseFunction.SF8KeyText = Nothing
        Me.uclBaseFunction.SF9KeyText = Nothing
        Me.uclBaseFunction.Size = New System.Drawing.Size(1016, 38)
        Me.uclBaseFunction.TabIndex = 1
        Me.uclBaseFunction.TabStop = False
        '
        'lblMenuNumber
        '
        Me.lblMenuNumber.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance1.TextVAlignAsString = "Middle"
        Me.lblMenuNumber.Appearance = Appearance1
        Me.lblMenuNumber.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMenuNumber.Location = New System.Drawing.Point(852, 604)
        Me.lblMenuNumber.Name = "lblMenuNumber"
        Me.lblMenuNumber.Size = New System.Drawing.Size(72, 24)
        Me.lblMenuNumber.TabIndex = 3
        Me.lblMenuNumber.Text = "処理選択"
        '
        'uclBaseHeader
        '
        Me.uclBaseHeader.ActiveSubSystem = ""
        Me.uclBaseHeader.BackColor = System.Drawing.Color.White
        Me.uclBaseHeader.ColumnColor = System.Drawing.Color.White
        Me.uclBaseHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.uclBaseHeader.IsKanendo = False
        Me.uclBaseHeader.KanendoImage = Nothing
        Me.uclBaseHeader.KomonKubun = 1
        Me.uclBaseHeader.KomonName = ""
        Me.uclBaseHeader.KomonNumber = ""
        Me.uclBaseHeader.KubunColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.uclBaseHeader.Location = New System.Drawing.Point(0, 0)
        Me.uclBaseHeader.Name = "uclBaseHeader"
        Me.uclBaseHeader.NendoFrom = ""
        Me.uclBaseHeader.NendoTo = ""
        Me.uclBaseHeader.Size = New System.Drawing.Size(1016, 36)
        Me.uclBaseHeader.SubSystemColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.uclBaseHeader.TabIndex = 4
        Me.uclBaseHeader.TabStop = False
        '
        'txtMenuOder
        '
        Me.txtMenuOder.AllowSpace = GrapeCity.Win.Input.AllowSpace.[False]
        Me.txtMenuOder.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMenuOder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMenuOder.DropDown = New GrapeCity.Win.Input.DropDown(GrapeCity.Win.Input.ButtonPosition.Inside, False, GrapeCity.Win.Input.Visibility.NotShown, System.Windows.Forms.FlatStyle.System)
        Me.txtMenuOder.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtMenuOder.Format = "9"
        Me.txtMenuOder.HighlightText = True
        Me.txtMenuOder.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtMenuOder.Location = New System.Drawing.Point(924, 604)
        Me.txtMenuOder.MaxHistoryCount = 0
        Me.txtMenuOder.MaxLength = 2
        Me.txtMenuOder.Name = "txtMenuOder"
        Me.txtMenuOder.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection(New String() {"Enter", "Shift+Enter"}, New GrapeCity.Win.Input.KeyActions() {GrapeCity.Win.Input.KeyActions.NextControl, GrapeCity.Win.Input.KeyActions.PreviousControl})
        Me.txtMenuOder.Size = New System.Drawing.Size(40, 24)
        Me.txtMenuOder.TabIndex = 0
        '
        'MenuBase
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(1016, 696)
        Me.Controls.Add(Me.txtMenuOder)
        Me.Controls.Add(Me.uclBaseHeader)
        Me.Controls.Add(Me.lblMenuNumber)
        Me.Controls.Add(Me.uclBaseFunction)
        Me.Controls.Add(Me.staMenu)
        Me.Name = "MenuBase"
        CType(Me.txtMenuOder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

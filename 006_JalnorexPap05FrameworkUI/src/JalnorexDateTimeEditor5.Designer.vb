Partial Class JalnorexDateTimeEditor5
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Public WithEvents cmbYear As JalnorexComboEditorForUserControl
    Public WithEvents cmbMonth As JalnorexComboEditorForUserControl
    Public WithEvents lblYear As JalnorexLabelForUserControl
    Public WithEvents lblMonth As JalnorexLabelForUserControl
    Public WithEvents cmbDay As JalnorexComboEditorForUserControl
    Public WithEvents lblDay As JalnorexLabelForUserControl
    Public WithEvents btnMonth As JalnorexButtonForUserControl
    Public WithEvents btnYear As JalnorexButtonForUserControl
    Public WithEvents btnDay As JalnorexButtonForUserControl

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.lblYear = New Jalnorex.Pap05.Framework.UI.JalnorexLabelForUserControl
        Me.cmbYear = New Jalnorex.Pap05.Framework.UI.JalnorexComboEditorForUserControl
        Me.cmbMonth = New Jalnorex.Pap05.Framework.UI.JalnorexComboEditorForUserControl
        Me.lblMonth = New Jalnorex.Pap05.Framework.UI.JalnorexLabelForUserControl
        Me.cmbDay = New Jalnorex.Pap05.Framework.UI.JalnorexComboEditorForUserControl
        Me.lblDay = New Jalnorex.Pap05.Framework.UI.JalnorexLabelForUserControl
        Me.btnYear = New Jalnorex.Pap05.Framework.UI.JalnorexButtonForUserControl
        Me.btnMonth = New Jalnorex.Pap05.Framework.UI.JalnorexButtonForUserControl
        Me.btnDay = New Jalnorex.Pap05.Framework.UI.JalnorexButtonForUserControl
        CType(Me.cmbYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbMonth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbDay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblYear
        '
        Appearance5.TextHAlignAsString = "Center"
        Appearance5.TextVAlignAsString = "Middle"
        Me.lblYear.Appearance = Appearance5
        Me.lblYear.Font = New System.Drawing.Font("ＭＳ ゴシック", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblYear.Location = New System.Drawing.Point(36, 0)
        Me.lblYear.Name = "lblYear"
        Me.lblYear.Size = New System.Drawing.Size(18, 9)
        Me.lblYear.TabIndex = 7
        Me.lblYear.Text = "年"
        '
        'cmbYear
        '
        Me.cmbYear.ControlEffect = GrapeCity.Win.Input.ControlEffect.Flat
        Me.cmbYear.DropDown = New GrapeCity.Win.Input.DropDown(GrapeCity.Win.Input.ButtonPosition.Right, True, GrapeCity.Win.Input.Visibility.Auto, System.Windows.Forms.FlatStyle.System)
        Me.cmbYear.HighlightText = GrapeCity.Win.Input.HighlightText.Word
        Me.cmbYear.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cmbYear.Location = New System.Drawing.Point(0, 0)
        Me.cmbYear.MaxDropDownItems = 15
        Me.cmbYear.MaxLength = 4
        Me.cmbYear.MenuCenterEnabled = True
        Me.cmbYear.MenuLeftEnabled = True
        Me.cmbYear.MenuRightEnabled = True
        Me.cmbYear.Name = "cmbYear"
        Me.cmbYear.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection(New String() {"Enter", "Shift+Enter"}, New GrapeCity.Win.Input.KeyActions() {GrapeCity.Win.Input.KeyActions.DropDown, GrapeCity.Win.Input.KeyActions.CloseUp})
        Me.cmbYear.Size = New System.Drawing.Size(36, 20)
        Me.cmbYear.TabIndex = 1
        Me.cmbYear.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Center
        Me.cmbYear.TextVAlign = GrapeCity.Win.Input.AlignVertical.Middle
        Me.cmbYear.Value = ""
        '
        'cmbMonth
        '
        Me.cmbMonth.ControlEffect = GrapeCity.Win.Input.ControlEffect.Flat
        Me.cmbMonth.DropDown = New GrapeCity.Win.Input.DropDown(GrapeCity.Win.Input.ButtonPosition.Right, True, GrapeCity.Win.Input.Visibility.Auto, System.Windows.Forms.FlatStyle.System)
        Me.cmbMonth.HighlightText = GrapeCity.Win.Input.HighlightText.Word
        Me.cmbMonth.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cmbMonth.Location = New System.Drawing.Point(54, 0)
        Me.cmbMonth.MaxDropDownItems = 12
        Me.cmbMonth.MaxLength = 2
        Me.cmbMonth.Name = "cmbMonth"
        Me.cmbMonth.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection(New String() {"Enter", "Shift+Enter"}, New GrapeCity.Win.Input.KeyActions() {GrapeCity.Win.Input.KeyActions.DropDown, GrapeCity.Win.Input.KeyActions.CloseUp})
        Me.cmbMonth.Size = New System.Drawing.Size(28, 20)
        Me.cmbMonth.TabIndex = 2
        Me.cmbMonth.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Center
        Me.cmbMonth.TextVAlign = GrapeCity.Win.Input.AlignVertical.Middle
        Me.cmbMonth.Value = ""
        '
        'lblMonth
        '
        Appearance8.TextHAlignAsString = "Center"
        Appearance8.TextVAlignAsString = "Middle"
        Me.lblMonth.Appearance = Appearance8
        Me.lblMonth.Font = New System.Drawing.Font("ＭＳ ゴシック", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMonth.Location = New System.Drawing.Point(82, 0)
        Me.lblMonth.Name = "lblMonth"
        Me.lblMonth.Size = New System.Drawing.Size(18, 9)
        Me.lblMonth.TabIndex = 14
        Me.lblMonth.Text = "月"
        '
        'cmbDay
        '
        Me.cmbDay.ControlEffect = GrapeCity.Win.Input.ControlEffect.Flat
        Me.cmbDay.DropDown = New GrapeCity.Win.Input.DropDown(GrapeCity.Win.Input.ButtonPosition.Right, True, GrapeCity.Win.Input.Visibility.Auto, System.Windows.Forms.FlatStyle.System)
        Me.cmbDay.HighlightText = GrapeCity.Win.Input.HighlightText.Word
        Me.cmbDay.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cmbDay.Location = New System.Drawing.Point(98, 0)
        Me.cmbDay.MaxDropDownItems = 15
        Me.cmbDay.MaxLength = 2
        Me.cmbDay.Name = "cmbDay"
        Me.cmbDay.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection(New String() {"Enter", "Shift+Enter"}, New GrapeCity.Win.Input.KeyActions() {GrapeCity.Win.Input.KeyActions.DropDown, GrapeCity.Win.Input.KeyActions.CloseUp})
        Me.cmbDay.Size = New System.Drawing.Size(28, 20)
        Me.cmbDay.TabIndex = 3
        Me.cmbDay.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Center
        Me.cmbDay.TextVAlign = GrapeCity.Win.Input.AlignVertical.Middle
        Me.cmbDay.Value = ""
        '
        'lblDay
        '
        Appearance16.TextHAlignAsString = "Center"
        Appearance16.TextVAlignAsString = "Middle"
        Me.lblDay.Appearance = Appearance16
        Me.lblDay.Font = New System.Drawing.Font("ＭＳ ゴシック", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDay.Location = New System.Drawing.Point(126, 0)
        Me.lblDay.Name = "lblDay"
        Me.lblDay.Size = New System.Drawing.Size(18, 9)
        Me.lblDay.TabIndex = 17
        Me.lblDay.Text = "日"
        '
        'btnYear
        '
        Appearance1.TextHAlignAsString = "Center"
        Appearance1.TextVAlignAsString = "Middle"
        Me.btnYear.Appearance = Appearance1
        Me.btnYear.BackColorInternal = System.Drawing.SystemColors.ControlLight
        Me.btnYear.ExecuteEnterClick = False
        Me.btnYear.Font = New System.Drawing.Font("ＭＳ ゴシック", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Appearance4.TextHAlignAsString = "Center"
        Appearance4.TextVAlignAsString = "Middle"
        Me.btnYear.HotTrackAppearance = Appearance4
        Me.btnYear.Location = New System.Drawing.Point(36, 7)
        Me.btnYear.Name = "btnYear"
        Appearance3.TextHAlignAsString = "Center"
        Appearance3.TextVAlignAsString = "Middle"
        Me.btnYear.PressedAppearance = Appearance3
        Me.btnYear.ShowFocusRect = False
        Me.btnYear.Size = New System.Drawing.Size(18, 14)
        Me.btnYear.TabIndex = 20
        Me.btnYear.TabStop = False
        Me.btnYear.Text = "▼"
        Me.btnYear.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'btnMonth
        '
        Appearance12.TextHAlignAsString = "Center"
        Appearance12.TextVAlignAsString = "Middle"
        Me.btnMonth.Appearance = Appearance12
        Me.btnMonth.BackColorInternal = System.Drawing.SystemColors.ControlLight
        Me.btnMonth.ExecuteEnterClick = False
        Me.btnMonth.Font = New System.Drawing.Font("ＭＳ ゴシック", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Appearance2.TextHAlignAsString = "Center"
        Appearance2.TextVAlignAsString = "Middle"
        Me.btnMonth.HotTrackAppearance = Appearance2
        Me.btnMonth.Location = New System.Drawing.Point(82, 7)
        Me.btnMonth.Name = "btnMonth"
        Appearance6.TextHAlignAsString = "Center"
        Appearance6.TextVAlignAsString = "Middle"
        Me.btnMonth.PressedAppearance = Appearance6
        Me.btnMonth.ShowFocusRect = False
        Me.btnMonth.Size = New System.Drawing.Size(18, 14)
        Me.btnMonth.TabIndex = 21
        Me.btnMonth.TabStop = False
        Me.btnMonth.Text = "▼"
        Me.btnMonth.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'btnDay
        '
        Appearance9.TextHAlignAsString = "Center"
        Appearance9.TextVAlignAsString = "Middle"
        Me.btnDay.Appearance = Appearance9
        Me.btnDay.BackColorInternal = System.Drawing.SystemColors.ControlLight
        Me.btnDay.ExecuteEnterClick = False
        Me.btnDay.Font = New System.Drawing.Font("ＭＳ ゴシック", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Appearance10.TextHAlignAsString = "Center"
        Appearance10.TextVAlignAsString = "Middle"
        Me.btnDay.HotTrackAppearance = Appearance10
        Me.btnDay.ImageTransparentColor = System.Drawing.Color.Turquoise
        Me.btnDay.Location = New System.Drawing.Point(126, 7)
        Me.btnDay.Name = "btnDay"
        Appearance11.TextHAlignAsString = "Left"
        Appearance11.TextVAlignAsString = "Middle"
        Me.btnDay.PressedAppearance = Appearance11
        Me.btnDay.ShowFocusRect = False
        Me.btnDay.Size = New System.Drawing.Size(18, 14)
        Me.btnDay.TabIndex = 22
        Me.btnDay.TabStop = False
        Me.btnDay.Text = "▼"
        Me.btnDay.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'JalnorexDateTimeEditor5
        '
        Me.Controls.Add(Me.btnYear)
        Me.Controls.Add(Me.btnDay)
        Me.Controls.Add(Me.btnMonth)
        Me.Controls.Add(Me.lblDay)
        Me.Controls.Add(Me.cmbDay)
        Me.Controls.Add(Me.lblMonth)
        Me.Controls.Add(Me.cmbMonth)
        Me.Controls.Add(Me.cmbYear)
        Me.Controls.Add(Me.lblYear)
        Me.Name = "JalnorexDateTimeEditor5"
        Me.Size = New System.Drawing.Size(144, 20)
        CType(Me.cmbYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbMonth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbDay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

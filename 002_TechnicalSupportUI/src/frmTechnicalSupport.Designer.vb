<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTechnicalSupport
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

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.JalnorexLabel1 = New Jalnorex.Pap05.Framework.UI.JalnorexLabel
        Me.JalnorexLabel3 = New Jalnorex.Pap05.Framework.UI.JalnorexLabel
        Me.JalnorexLabel8 = New Jalnorex.Pap05.Framework.UI.JalnorexLabel
        Me.JalnorexLabel17 = New Jalnorex.Pap05.Framework.UI.JalnorexLabel
        Me.btnOK = New Jalnorex.Pap05.Framework.UI.JalnorexButton
        Me.btnClose = New Jalnorex.Pap05.Framework.UI.JalnorexButton
        Me.opteMail = New Jalnorex.Pap05.Framework.UI.JalnorexRadioButton
        Me.optFax = New Jalnorex.Pap05.Framework.UI.JalnorexRadioButton
        Me.JalnorexPanel1 = New Jalnorex.Pap05.Framework.UI.JalnorexPanel
        Me.txtModel10 = New Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
        Me.txtModel9 = New Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
        Me.txtModel8 = New Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
        Me.txtModel7 = New Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
        Me.txtModel6 = New Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
        Me.txtModel5 = New Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
        Me.txtModel4 = New Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
        Me.txtModel3 = New Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
        Me.txtModel2 = New Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
        Me.txtModel1 = New Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
        Me.txteMail = New Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
        Me.JalnorexLabel9 = New Jalnorex.Pap05.Framework.UI.JalnorexLabel
        Me.txtZimusyo = New Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
        Me.txtZipCode = New Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
        Me.JalnorexLabel16 = New Jalnorex.Pap05.Framework.UI.JalnorexLabel
        Me.JalnorexLabel15 = New Jalnorex.Pap05.Framework.UI.JalnorexLabel
        Me.txtFax = New Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
        Me.JalnorexLabel14 = New Jalnorex.Pap05.Framework.UI.JalnorexLabel
        Me.txtTel = New Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
        Me.JalnorexLabel13 = New Jalnorex.Pap05.Framework.UI.JalnorexLabel
        Me.txtZyusyo2 = New Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
        Me.txtZyusyo1 = New Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
        Me.JalnorexLabel12 = New Jalnorex.Pap05.Framework.UI.JalnorexLabel
        Me.JalnorexLabel11 = New Jalnorex.Pap05.Framework.UI.JalnorexLabel
        Me.JalnorexLabel10 = New Jalnorex.Pap05.Framework.UI.JalnorexLabel
        Me.JalnorexLine1 = New Jalnorex.Pap05.Framework.UI.JalnorexLine
        Me.ｌlbGetModel = New Jalnorex.Pap05.Framework.UI.JalnorexLabel
        Me.JalnorexPanel2 = New Jalnorex.Pap05.Framework.UI.JalnorexPanel
        Me.txtRivision = New Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
        Me.JalnorexLabel28 = New Jalnorex.Pap05.Framework.UI.JalnorexLabel
        Me.txtPrgName = New Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
        Me.JalnorexLabel25 = New Jalnorex.Pap05.Framework.UI.JalnorexLabel
        Me.JalnorexLabel24 = New Jalnorex.Pap05.Framework.UI.JalnorexLabel
        Me.JalnorexLine3 = New Jalnorex.Pap05.Framework.UI.JalnorexLine
        Me.mtxtQuestion = New Jalnorex.Pap05.Framework.UI.JalnorexMultiLineTextBox
        Me.txtQOthers = New Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
        Me.chkQOthers = New Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
        Me.chkLedger = New Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
        Me.JalnorexLabel23 = New Jalnorex.Pap05.Framework.UI.JalnorexLabel
        Me.chkDispCopy = New Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
        Me.JalnorexLabel22 = New Jalnorex.Pap05.Framework.UI.JalnorexLabel
        Me.JalnorexLine2 = New Jalnorex.Pap05.Framework.UI.JalnorexLine
        Me.txtSOthers = New Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
        Me.chkSOthers = New Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
        Me.chkMachine = New Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
        Me.chkKojin = New Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
        Me.chkKyuyo = New Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
        Me.chkShiharai = New Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
        Me.chkNenmatu = New Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
        Me.chkSyohi = New Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
        Me.chkKakute = New Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
        Me.chkHojinChiho = New Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
        Me.chkHaito = New Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
        Me.chkJigyo = New Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
        Me.chkKanjo = New Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
        Me.chkGenka = New Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
        Me.JalnorexLabel19 = New Jalnorex.Pap05.Framework.UI.JalnorexLabel
        Me.chkZaimu = New Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
        Me.chkErrorLog = New Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
        Me.JalnorexLabel4 = New Jalnorex.Pap05.Framework.UI.JalnorexLabel
        Me.JalnorexLabel5 = New Jalnorex.Pap05.Framework.UI.JalnorexLabel
        Me.JalnorexLabel6 = New Jalnorex.Pap05.Framework.UI.JalnorexLabel
        Me.JalnorexGroupBox1 = New Jalnorex.Pap05.Framework.UI.JalnorexGroupBox
        Me.JalnorexPanel3 = New Jalnorex.Pap05.Framework.UI.JalnorexPanel
        Me.txtCode = New Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
        Me.JalnorexLabel7 = New Jalnorex.Pap05.Framework.UI.JalnorexLabel
        Me.JalnorexLabel2 = New Jalnorex.Pap05.Framework.UI.JalnorexLabel
        Me.txtName = New Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
        Me.JalnorexLabel18 = New Jalnorex.Pap05.Framework.UI.JalnorexLabel
        Me.chkSozoku = New Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
        Me.JalnorexPanel1.SuspendLayout()
        CType(Me.txtModel10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtModel9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtModel8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtModel7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtModel6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtModel5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtModel4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtModel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtModel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtModel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txteMail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZimusyo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZipCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZyusyo2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZyusyo1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.JalnorexPanel2.SuspendLayout()
        CType(Me.txtRivision, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPrgName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtQOthers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkQOthers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkLedger, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkDispCopy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSOthers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSOthers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkMachine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkKojin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkKyuyo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkShiharai, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkNenmatu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSyohi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkKakute, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkHojinChiho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkHaito, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkJigyo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkKanjo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkGenka, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkZaimu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkErrorLog, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.JalnorexGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.JalnorexGroupBox1.SuspendLayout()
        Me.JalnorexPanel3.SuspendLayout()
        CType(Me.txtCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSozoku, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'JalnorexLabel1
        '
        Appearance1.TextHAlignAsString = "Center"
        Appearance1.TextVAlignAsString = "Middle"
        Me.JalnorexLabel1.Appearance = Appearance1
        Me.JalnorexLabel1.BackColorInternal = System.Drawing.Color.Transparent
        Me.JalnorexLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.JalnorexLabel1.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.JalnorexLabel1.Location = New System.Drawing.Point(3, 3)
        Me.JalnorexLabel1.Name = "JalnorexLabel1"
        Me.JalnorexLabel1.Padding = New System.Drawing.Size(0, 3)
        Me.JalnorexLabel1.Size = New System.Drawing.Size(330, 34)
        Me.JalnorexLabel1.TabIndex = 3
        Me.JalnorexLabel1.Text = "e-PAP　テクニカルQシート"
        '
        'JalnorexLabel3
        '
        Me.JalnorexLabel3.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.JalnorexLabel3.Location = New System.Drawing.Point(1, 17)
        Me.JalnorexLabel3.Name = "JalnorexLabel3"
        Me.JalnorexLabel3.Size = New System.Drawing.Size(172, 20)
        Me.JalnorexLabel3.TabIndex = 5
        Me.JalnorexLabel3.Text = "◎ご質問される方のお名前"
        '
        'JalnorexLabel8
        '
        Me.JalnorexLabel8.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.JalnorexLabel8.Location = New System.Drawing.Point(1, 113)
        Me.JalnorexLabel8.Name = "JalnorexLabel8"
        Me.JalnorexLabel8.Size = New System.Drawing.Size(322, 20)
        Me.JalnorexLabel8.TabIndex = 11
        Me.JalnorexLabel8.Text = "◎お客様と使用機種（前もってご記入してください。）"
        '
        'JalnorexLabel17
        '
        Me.JalnorexLabel17.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.JalnorexLabel17.Location = New System.Drawing.Point(1, 320)
        Me.JalnorexLabel17.Name = "JalnorexLabel17"
        Me.JalnorexLabel17.Size = New System.Drawing.Size(372, 20)
        Me.JalnorexLabel17.TabIndex = 29
        Me.JalnorexLabel17.Text = "◎お問い合わせ内容（下記項目にチェックを付けてください。）"
        '
        'btnOK
        '
        Me.btnOK.BackColorInternal = System.Drawing.SystemColors.ControlLight
        Me.btnOK.ExecuteEnterClick = False
        Me.btnOK.Location = New System.Drawing.Point(513, 662)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 28)
        Me.btnOK.TabIndex = 44
        Me.btnOK.Text = "印刷"
        Me.btnOK.UseHotTracking = Infragistics.Win.DefaultableBoolean.True
        '
        'btnClose
        '
        Me.btnClose.BackColorInternal = System.Drawing.SystemColors.ControlLight
        Me.btnClose.ExecuteEnterClick = False
        Me.btnClose.Location = New System.Drawing.Point(593, 662)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 28)
        Me.btnClose.TabIndex = 45
        Me.btnClose.Text = "終了"
        Me.btnClose.UseHotTracking = Infragistics.Win.DefaultableBoolean.True
        '
        'opteMail
        '
        Me.opteMail.Enabled = False
        Me.opteMail.Location = New System.Drawing.Point(69, 672)
        Me.opteMail.Name = "opteMail"
        Me.opteMail.Size = New System.Drawing.Size(52, 17)
        Me.opteMail.TabIndex = 0
        Me.opteMail.Text = "メール"
        '
        'optFax
        '
        Me.optFax.Checked = True
        Me.optFax.Enabled = False
        Me.optFax.Location = New System.Drawing.Point(121, 672)
        Me.optFax.Name = "optFax"
        Me.optFax.Size = New System.Drawing.Size(51, 17)
        Me.optFax.TabIndex = 1
        Me.optFax.TabStop = True
        Me.optFax.Text = "FAX"
        '
        'JalnorexPanel1
        '
        Me.JalnorexPanel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.JalnorexPanel1.Controls.Add(Me.txtModel10)
        Me.JalnorexPanel1.Controls.Add(Me.txtModel9)
        Me.JalnorexPanel1.Controls.Add(Me.txtModel8)
        Me.JalnorexPanel1.Controls.Add(Me.txtModel7)
        Me.JalnorexPanel1.Controls.Add(Me.txtModel6)
        Me.JalnorexPanel1.Controls.Add(Me.txtModel5)
        Me.JalnorexPanel1.Controls.Add(Me.txtModel4)
        Me.JalnorexPanel1.Controls.Add(Me.txtModel3)
        Me.JalnorexPanel1.Controls.Add(Me.txtModel2)
        Me.JalnorexPanel1.Controls.Add(Me.txtModel1)
        Me.JalnorexPanel1.Controls.Add(Me.txteMail)
        Me.JalnorexPanel1.Controls.Add(Me.JalnorexLabel9)
        Me.JalnorexPanel1.Controls.Add(Me.txtZimusyo)
        Me.JalnorexPanel1.Controls.Add(Me.txtZipCode)
        Me.JalnorexPanel1.Controls.Add(Me.JalnorexLabel16)
        Me.JalnorexPanel1.Controls.Add(Me.JalnorexLabel15)
        Me.JalnorexPanel1.Controls.Add(Me.txtFax)
        Me.JalnorexPanel1.Controls.Add(Me.JalnorexLabel14)
        Me.JalnorexPanel1.Controls.Add(Me.txtTel)
        Me.JalnorexPanel1.Controls.Add(Me.JalnorexLabel13)
        Me.JalnorexPanel1.Controls.Add(Me.txtZyusyo2)
        Me.JalnorexPanel1.Controls.Add(Me.txtZyusyo1)
        Me.JalnorexPanel1.Controls.Add(Me.JalnorexLabel12)
        Me.JalnorexPanel1.Controls.Add(Me.JalnorexLabel11)
        Me.JalnorexPanel1.Controls.Add(Me.JalnorexLabel10)
        Me.JalnorexPanel1.Controls.Add(Me.JalnorexLine1)
        Me.JalnorexPanel1.Controls.Add(Me.ｌlbGetModel)
        Me.JalnorexPanel1.Location = New System.Drawing.Point(9, 133)
        Me.JalnorexPanel1.Name = "JalnorexPanel1"
        Me.JalnorexPanel1.Size = New System.Drawing.Size(664, 180)
        Me.JalnorexPanel1.TabIndex = 2
        '
        'txtModel10
        '
        Me.txtModel10.DropDown = New GrapeCity.Win.Input.DropDown(GrapeCity.Win.Input.ButtonPosition.Right, False, GrapeCity.Win.Input.Visibility.NotShown, System.Windows.Forms.FlatStyle.System)
        Me.txtModel10.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtModel10.HighlightText = True
        Me.txtModel10.Location = New System.Drawing.Point(349, 158)
        Me.txtModel10.MaxLength = 50
        Me.txtModel10.Name = "txtModel10"
        Me.txtModel10.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection(New String() {"Enter", "Shift+Enter"}, New GrapeCity.Win.Input.KeyActions() {GrapeCity.Win.Input.KeyActions.NextControl, GrapeCity.Win.Input.KeyActions.PreviousControl})
        Me.txtModel10.Size = New System.Drawing.Size(308, 16)
        Me.txtModel10.TabIndex = 18
        '
        'txtModel9
        '
        Me.txtModel9.DropDown = New GrapeCity.Win.Input.DropDown(GrapeCity.Win.Input.ButtonPosition.Right, False, GrapeCity.Win.Input.Visibility.NotShown, System.Windows.Forms.FlatStyle.System)
        Me.txtModel9.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtModel9.HighlightText = True
        Me.txtModel9.Location = New System.Drawing.Point(349, 143)
        Me.txtModel9.MaxLength = 50
        Me.txtModel9.Name = "txtModel9"
        Me.txtModel9.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection(New String() {"Enter", "Shift+Enter"}, New GrapeCity.Win.Input.KeyActions() {GrapeCity.Win.Input.KeyActions.NextControl, GrapeCity.Win.Input.KeyActions.PreviousControl})
        Me.txtModel9.Size = New System.Drawing.Size(308, 16)
        Me.txtModel9.TabIndex = 17
        '
        'txtModel8
        '
        Me.txtModel8.DropDown = New GrapeCity.Win.Input.DropDown(GrapeCity.Win.Input.ButtonPosition.Right, False, GrapeCity.Win.Input.Visibility.NotShown, System.Windows.Forms.FlatStyle.System)
        Me.txtModel8.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtModel8.HighlightText = True
        Me.txtModel8.Location = New System.Drawing.Point(349, 128)
        Me.txtModel8.MaxLength = 50
        Me.txtModel8.Name = "txtModel8"
        Me.txtModel8.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection(New String() {"Enter", "Shift+Enter"}, New GrapeCity.Win.Input.KeyActions() {GrapeCity.Win.Input.KeyActions.NextControl, GrapeCity.Win.Input.KeyActions.PreviousControl})
        Me.txtModel8.Size = New System.Drawing.Size(308, 16)
        Me.txtModel8.TabIndex = 16
        '
        'txtModel7
        '
        Me.txtModel7.DropDown = New GrapeCity.Win.Input.DropDown(GrapeCity.Win.Input.ButtonPosition.Right, False, GrapeCity.Win.Input.Visibility.NotShown, System.Windows.Forms.FlatStyle.System)
        Me.txtModel7.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtModel7.HighlightText = True
        Me.txtModel7.Location = New System.Drawing.Point(349, 113)
        Me.txtModel7.MaxLength = 50
        Me.txtModel7.Name = "txtModel7"
        Me.txtModel7.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection(New String() {"Enter", "Shift+Enter"}, New GrapeCity.Win.Input.KeyActions() {GrapeCity.Win.Input.KeyActions.NextControl, GrapeCity.Win.Input.KeyActions.PreviousControl})
        Me.txtModel7.Size = New System.Drawing.Size(308, 16)
        Me.txtModel7.TabIndex = 15
        '
        'txtModel6
        '
        Me.txtModel6.DropDown = New GrapeCity.Win.Input.DropDown(GrapeCity.Win.Input.ButtonPosition.Right, False, GrapeCity.Win.Input.Visibility.NotShown, System.Windows.Forms.FlatStyle.System)
        Me.txtModel6.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtModel6.HighlightText = True
        Me.txtModel6.Location = New System.Drawing.Point(349, 98)
        Me.txtModel6.MaxLength = 50
        Me.txtModel6.Name = "txtModel6"
        Me.txtModel6.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection(New String() {"Enter", "Shift+Enter"}, New GrapeCity.Win.Input.KeyActions() {GrapeCity.Win.Input.KeyActions.NextControl, GrapeCity.Win.Input.KeyActions.PreviousControl})
        Me.txtModel6.Size = New System.Drawing.Size(308, 16)
        Me.txtModel6.TabIndex = 14
        '
        'txtModel5
        '
        Me.txtModel5.DropDown = New GrapeCity.Win.Input.DropDown(GrapeCity.Win.Input.ButtonPosition.Right, False, GrapeCity.Win.Input.Visibility.NotShown, System.Windows.Forms.FlatStyle.System)
        Me.txtModel5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtModel5.HighlightText = True
        Me.txtModel5.Location = New System.Drawing.Point(349, 83)
        Me.txtModel5.MaxLength = 50
        Me.txtModel5.Name = "txtModel5"
        Me.txtModel5.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection(New String() {"Enter", "Shift+Enter"}, New GrapeCity.Win.Input.KeyActions() {GrapeCity.Win.Input.KeyActions.NextControl, GrapeCity.Win.Input.KeyActions.PreviousControl})
        Me.txtModel5.Size = New System.Drawing.Size(308, 16)
        Me.txtModel5.TabIndex = 13
        '
        'txtModel4
        '
        Me.txtModel4.DropDown = New GrapeCity.Win.Input.DropDown(GrapeCity.Win.Input.ButtonPosition.Right, False, GrapeCity.Win.Input.Visibility.NotShown, System.Windows.Forms.FlatStyle.System)
        Me.txtModel4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtModel4.HighlightText = True
        Me.txtModel4.Location = New System.Drawing.Point(349, 68)
        Me.txtModel4.MaxLength = 50
        Me.txtModel4.Name = "txtModel4"
        Me.txtModel4.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection(New String() {"Enter", "Shift+Enter"}, New GrapeCity.Win.Input.KeyActions() {GrapeCity.Win.Input.KeyActions.NextControl, GrapeCity.Win.Input.KeyActions.PreviousControl})
        Me.txtModel4.Size = New System.Drawing.Size(308, 16)
        Me.txtModel4.TabIndex = 12
        '
        'txtModel3
        '
        Me.txtModel3.DropDown = New GrapeCity.Win.Input.DropDown(GrapeCity.Win.Input.ButtonPosition.Right, False, GrapeCity.Win.Input.Visibility.NotShown, System.Windows.Forms.FlatStyle.System)
        Me.txtModel3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtModel3.HighlightText = True
        Me.txtModel3.Location = New System.Drawing.Point(349, 53)
        Me.txtModel3.MaxLength = 50
        Me.txtModel3.Name = "txtModel3"
        Me.txtModel3.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection(New String() {"Enter", "Shift+Enter"}, New GrapeCity.Win.Input.KeyActions() {GrapeCity.Win.Input.KeyActions.NextControl, GrapeCity.Win.Input.KeyActions.PreviousControl})
        Me.txtModel3.Size = New System.Drawing.Size(308, 16)
        Me.txtModel3.TabIndex = 11
        '
        'txtModel2
        '
        Me.txtModel2.DropDown = New GrapeCity.Win.Input.DropDown(GrapeCity.Win.Input.ButtonPosition.Right, False, GrapeCity.Win.Input.Visibility.NotShown, System.Windows.Forms.FlatStyle.System)
        Me.txtModel2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtModel2.HighlightText = True
        Me.txtModel2.Location = New System.Drawing.Point(349, 38)
        Me.txtModel2.MaxLength = 50
        Me.txtModel2.Name = "txtModel2"
        Me.txtModel2.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection(New String() {"Enter", "Shift+Enter"}, New GrapeCity.Win.Input.KeyActions() {GrapeCity.Win.Input.KeyActions.NextControl, GrapeCity.Win.Input.KeyActions.PreviousControl})
        Me.txtModel2.Size = New System.Drawing.Size(308, 16)
        Me.txtModel2.TabIndex = 10
        '
        'txtModel1
        '
        Me.txtModel1.DropDown = New GrapeCity.Win.Input.DropDown(GrapeCity.Win.Input.ButtonPosition.Right, False, GrapeCity.Win.Input.Visibility.NotShown, System.Windows.Forms.FlatStyle.System)
        Me.txtModel1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtModel1.HighlightText = True
        Me.txtModel1.Location = New System.Drawing.Point(349, 23)
        Me.txtModel1.MaxLength = 50
        Me.txtModel1.Name = "txtModel1"
        Me.txtModel1.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection(New String() {"Enter", "Shift+Enter"}, New GrapeCity.Win.Input.KeyActions() {GrapeCity.Win.Input.KeyActions.NextControl, GrapeCity.Win.Input.KeyActions.PreviousControl})
        Me.txtModel1.Size = New System.Drawing.Size(308, 16)
        Me.txtModel1.TabIndex = 9
        '
        'txteMail
        '
        Me.txteMail.DropDown = New GrapeCity.Win.Input.DropDown(GrapeCity.Win.Input.ButtonPosition.Right, False, GrapeCity.Win.Input.Visibility.NotShown, System.Windows.Forms.FlatStyle.System)
        Me.txteMail.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txteMail.HighlightText = True
        Me.txteMail.Location = New System.Drawing.Point(16, 147)
        Me.txteMail.MaxLength = 50
        Me.txteMail.Name = "txteMail"
        Me.txteMail.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection(New String() {"Enter", "Shift+Enter"}, New GrapeCity.Win.Input.KeyActions() {GrapeCity.Win.Input.KeyActions.NextControl, GrapeCity.Win.Input.KeyActions.PreviousControl})
        Me.txteMail.Size = New System.Drawing.Size(308, 16)
        Me.txteMail.TabIndex = 7
        '
        'JalnorexLabel9
        '
        Me.JalnorexLabel9.Location = New System.Drawing.Point(3, 44)
        Me.JalnorexLabel9.Name = "JalnorexLabel9"
        Me.JalnorexLabel9.Size = New System.Drawing.Size(33, 12)
        Me.JalnorexLabel9.TabIndex = 100
        Me.JalnorexLabel9.Text = "住所"
        '
        'txtZimusyo
        '
        Me.txtZimusyo.DropDown = New GrapeCity.Win.Input.DropDown(GrapeCity.Win.Input.ButtonPosition.Right, False, GrapeCity.Win.Input.Visibility.NotShown, System.Windows.Forms.FlatStyle.System)
        Me.txtZimusyo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtZimusyo.HighlightText = True
        Me.txtZimusyo.Location = New System.Drawing.Point(16, 22)
        Me.txtZimusyo.MaxLength = 50
        Me.txtZimusyo.Name = "txtZimusyo"
        Me.txtZimusyo.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection(New String() {"Enter", "Shift+Enter"}, New GrapeCity.Win.Input.KeyActions() {GrapeCity.Win.Input.KeyActions.NextControl, GrapeCity.Win.Input.KeyActions.PreviousControl})
        Me.txtZimusyo.Size = New System.Drawing.Size(308, 16)
        Me.txtZimusyo.TabIndex = 1
        '
        'txtZipCode
        '
        Me.txtZipCode.DropDown = New GrapeCity.Win.Input.DropDown(GrapeCity.Win.Input.ButtonPosition.Right, False, GrapeCity.Win.Input.Visibility.NotShown, System.Windows.Forms.FlatStyle.System)
        Me.txtZipCode.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtZipCode.HighlightText = True
        Me.txtZipCode.Location = New System.Drawing.Point(56, 44)
        Me.txtZipCode.MaxLength = 8
        Me.txtZipCode.Name = "txtZipCode"
        Me.txtZipCode.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection(New String() {"Enter", "Shift+Enter"}, New GrapeCity.Win.Input.KeyActions() {GrapeCity.Win.Input.KeyActions.NextControl, GrapeCity.Win.Input.KeyActions.PreviousControl})
        Me.txtZipCode.Size = New System.Drawing.Size(64, 17)
        Me.txtZipCode.TabIndex = 2
        '
        'JalnorexLabel16
        '
        Me.JalnorexLabel16.Location = New System.Drawing.Point(347, 7)
        Me.JalnorexLabel16.Name = "JalnorexLabel16"
        Me.JalnorexLabel16.Size = New System.Drawing.Size(80, 12)
        Me.JalnorexLabel16.TabIndex = 99
        Me.JalnorexLabel16.Text = "使用機種一覧"
        '
        'JalnorexLabel15
        '
        Me.JalnorexLabel15.Location = New System.Drawing.Point(3, 131)
        Me.JalnorexLabel15.Name = "JalnorexLabel15"
        Me.JalnorexLabel15.Size = New System.Drawing.Size(38, 16)
        Me.JalnorexLabel15.TabIndex = 98
        Me.JalnorexLabel15.Text = "Email："
        '
        'txtFax
        '
        Me.txtFax.DropDown = New GrapeCity.Win.Input.DropDown(GrapeCity.Win.Input.ButtonPosition.Right, False, GrapeCity.Win.Input.Visibility.NotShown, System.Windows.Forms.FlatStyle.System)
        Me.txtFax.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtFax.HighlightText = True
        Me.txtFax.Location = New System.Drawing.Point(56, 109)
        Me.txtFax.MaxLength = 14
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection(New String() {"Enter", "Shift+Enter"}, New GrapeCity.Win.Input.KeyActions() {GrapeCity.Win.Input.KeyActions.NextControl, GrapeCity.Win.Input.KeyActions.PreviousControl})
        Me.txtFax.Size = New System.Drawing.Size(92, 17)
        Me.txtFax.TabIndex = 6
        '
        'JalnorexLabel14
        '
        Me.JalnorexLabel14.Location = New System.Drawing.Point(24, 109)
        Me.JalnorexLabel14.Name = "JalnorexLabel14"
        Me.JalnorexLabel14.Size = New System.Drawing.Size(36, 12)
        Me.JalnorexLabel14.TabIndex = 97
        Me.JalnorexLabel14.Text = "FAX．"
        '
        'txtTel
        '
        Me.txtTel.DropDown = New GrapeCity.Win.Input.DropDown(GrapeCity.Win.Input.ButtonPosition.Right, False, GrapeCity.Win.Input.Visibility.NotShown, System.Windows.Forms.FlatStyle.System)
        Me.txtTel.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTel.HighlightText = True
        Me.txtTel.Location = New System.Drawing.Point(56, 93)
        Me.txtTel.MaxLength = 14
        Me.txtTel.Name = "txtTel"
        Me.txtTel.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection(New String() {"Enter", "Shift+Enter"}, New GrapeCity.Win.Input.KeyActions() {GrapeCity.Win.Input.KeyActions.NextControl, GrapeCity.Win.Input.KeyActions.PreviousControl})
        Me.txtTel.Size = New System.Drawing.Size(92, 17)
        Me.txtTel.TabIndex = 5
        '
        'JalnorexLabel13
        '
        Me.JalnorexLabel13.Location = New System.Drawing.Point(24, 93)
        Me.JalnorexLabel13.Name = "JalnorexLabel13"
        Me.JalnorexLabel13.Size = New System.Drawing.Size(35, 12)
        Me.JalnorexLabel13.TabIndex = 96
        Me.JalnorexLabel13.Text = "TEL．"
        '
        'txtZyusyo2
        '
        Me.txtZyusyo2.DropDown = New GrapeCity.Win.Input.DropDown(GrapeCity.Win.Input.ButtonPosition.Right, False, GrapeCity.Win.Input.Visibility.NotShown, System.Windows.Forms.FlatStyle.System)
        Me.txtZyusyo2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtZyusyo2.HighlightText = True
        Me.txtZyusyo2.Location = New System.Drawing.Point(56, 75)
        Me.txtZyusyo2.MaxLength = 40
        Me.txtZyusyo2.Name = "txtZyusyo2"
        Me.txtZyusyo2.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection(New String() {"Enter", "Shift+Enter"}, New GrapeCity.Win.Input.KeyActions() {GrapeCity.Win.Input.KeyActions.NextControl, GrapeCity.Win.Input.KeyActions.PreviousControl})
        Me.txtZyusyo2.Size = New System.Drawing.Size(248, 17)
        Me.txtZyusyo2.TabIndex = 4
        '
        'txtZyusyo1
        '
        Me.txtZyusyo1.DropDown = New GrapeCity.Win.Input.DropDown(GrapeCity.Win.Input.ButtonPosition.Right, False, GrapeCity.Win.Input.Visibility.NotShown, System.Windows.Forms.FlatStyle.System)
        Me.txtZyusyo1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtZyusyo1.HighlightText = True
        Me.txtZyusyo1.Location = New System.Drawing.Point(56, 60)
        Me.txtZyusyo1.MaxLength = 40
        Me.txtZyusyo1.Name = "txtZyusyo1"
        Me.txtZyusyo1.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection(New String() {"Enter", "Shift+Enter"}, New GrapeCity.Win.Input.KeyActions() {GrapeCity.Win.Input.KeyActions.NextControl, GrapeCity.Win.Input.KeyActions.PreviousControl})
        Me.txtZyusyo1.Size = New System.Drawing.Size(248, 16)
        Me.txtZyusyo1.TabIndex = 3
        '
        'JalnorexLabel12
        '
        Me.JalnorexLabel12.Location = New System.Drawing.Point(40, 44)
        Me.JalnorexLabel12.Name = "JalnorexLabel12"
        Me.JalnorexLabel12.Size = New System.Drawing.Size(12, 16)
        Me.JalnorexLabel12.TabIndex = 94
        Me.JalnorexLabel12.Text = "〒"
        '
        'JalnorexLabel11
        '
        Me.JalnorexLabel11.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.JalnorexLabel11.Location = New System.Drawing.Point(323, 22)
        Me.JalnorexLabel11.Name = "JalnorexLabel11"
        Me.JalnorexLabel11.Size = New System.Drawing.Size(17, 16)
        Me.JalnorexLabel11.TabIndex = 92
        Me.JalnorexLabel11.Text = "様"
        '
        'JalnorexLabel10
        '
        Me.JalnorexLabel10.Location = New System.Drawing.Point(3, 7)
        Me.JalnorexLabel10.Name = "JalnorexLabel10"
        Me.JalnorexLabel10.Size = New System.Drawing.Size(52, 12)
        Me.JalnorexLabel10.TabIndex = 3
        Me.JalnorexLabel10.Text = "お客様名"
        '
        'JalnorexLine1
        '
        Me.JalnorexLine1.BackColor = System.Drawing.Color.FromArgb(237, 242, 242)
        Me.JalnorexLine1.LineType = Jalnorex.Pap05.Framework.UI.JalnorexLine.LineTypes.Vertical
        Me.JalnorexLine1.Location = New System.Drawing.Point(343, 2)
        Me.JalnorexLine1.Name = "JalnorexLine1"
        Me.JalnorexLine1.Size = New System.Drawing.Size(1, 188)
        Me.JalnorexLine1.TabIndex = 86
        Me.JalnorexLine1.TabStop = False
        '
        'ｌlbGetModel
        '
        Appearance2.ForeColor = System.Drawing.Color.Blue
        Me.ｌlbGetModel.Appearance = Appearance2
        Me.ｌlbGetModel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ｌlbGetModel.Location = New System.Drawing.Point(556, 9)
        Me.ｌlbGetModel.Name = "ｌlbGetModel"
        Me.ｌlbGetModel.Size = New System.Drawing.Size(104, 16)
        Me.ｌlbGetModel.TabIndex = 101
        Me.ｌlbGetModel.Text = "使用機種の再取得"
        '
        'JalnorexPanel2
        '
        Me.JalnorexPanel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.JalnorexPanel2.Controls.Add(Me.txtSOthers)
        Me.JalnorexPanel2.Controls.Add(Me.chkSOthers)
        Me.JalnorexPanel2.Controls.Add(Me.chkMachine)
        Me.JalnorexPanel2.Controls.Add(Me.chkSozoku)
        Me.JalnorexPanel2.Controls.Add(Me.txtRivision)
        Me.JalnorexPanel2.Controls.Add(Me.JalnorexLabel28)
        Me.JalnorexPanel2.Controls.Add(Me.txtPrgName)
        Me.JalnorexPanel2.Controls.Add(Me.JalnorexLabel25)
        Me.JalnorexPanel2.Controls.Add(Me.JalnorexLabel24)
        Me.JalnorexPanel2.Controls.Add(Me.JalnorexLine3)
        Me.JalnorexPanel2.Controls.Add(Me.mtxtQuestion)
        Me.JalnorexPanel2.Controls.Add(Me.txtQOthers)
        Me.JalnorexPanel2.Controls.Add(Me.chkQOthers)
        Me.JalnorexPanel2.Controls.Add(Me.chkLedger)
        Me.JalnorexPanel2.Controls.Add(Me.JalnorexLabel23)
        Me.JalnorexPanel2.Controls.Add(Me.chkDispCopy)
        Me.JalnorexPanel2.Controls.Add(Me.JalnorexLabel22)
        Me.JalnorexPanel2.Controls.Add(Me.JalnorexLine2)
        Me.JalnorexPanel2.Controls.Add(Me.chkKojin)
        Me.JalnorexPanel2.Controls.Add(Me.chkKyuyo)
        Me.JalnorexPanel2.Controls.Add(Me.chkShiharai)
        Me.JalnorexPanel2.Controls.Add(Me.chkNenmatu)
        Me.JalnorexPanel2.Controls.Add(Me.chkSyohi)
        Me.JalnorexPanel2.Controls.Add(Me.chkKakute)
        Me.JalnorexPanel2.Controls.Add(Me.chkHojinChiho)
        Me.JalnorexPanel2.Controls.Add(Me.chkHaito)
        Me.JalnorexPanel2.Controls.Add(Me.chkJigyo)
        Me.JalnorexPanel2.Controls.Add(Me.chkKanjo)
        Me.JalnorexPanel2.Controls.Add(Me.chkGenka)
        Me.JalnorexPanel2.Controls.Add(Me.JalnorexLabel19)
        Me.JalnorexPanel2.Controls.Add(Me.chkZaimu)
        Me.JalnorexPanel2.Location = New System.Drawing.Point(9, 340)
        Me.JalnorexPanel2.Name = "JalnorexPanel2"
        Me.JalnorexPanel2.Size = New System.Drawing.Size(664, 316)
        Me.JalnorexPanel2.TabIndex = 3
        '
        'txtRivision
        '
        Me.txtRivision.DropDown = New GrapeCity.Win.Input.DropDown(GrapeCity.Win.Input.ButtonPosition.Right, False, GrapeCity.Win.Input.Visibility.NotShown, System.Windows.Forms.FlatStyle.System)
        Me.txtRivision.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtRivision.HighlightText = True
        Me.txtRivision.Location = New System.Drawing.Point(560, 289)
        Me.txtRivision.MaxLength = 10
        Me.txtRivision.Name = "txtRivision"
        Me.txtRivision.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection(New String() {"Enter", "Shift+Enter"}, New GrapeCity.Win.Input.KeyActions() {GrapeCity.Win.Input.KeyActions.NextControl, GrapeCity.Win.Input.KeyActions.PreviousControl})
        Me.txtRivision.Size = New System.Drawing.Size(80, 18)
        Me.txtRivision.TabIndex = 28
        '
        'JalnorexLabel28
        '
        Me.JalnorexLabel28.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.JalnorexLabel28.Location = New System.Drawing.Point(491, 289)
        Me.JalnorexLabel28.Name = "JalnorexLabel28"
        Me.JalnorexLabel28.Size = New System.Drawing.Size(72, 16)
        Me.JalnorexLabel28.TabIndex = 27
        Me.JalnorexLabel28.Text = "リビジョン："
        '
        'txtPrgName
        '
        Me.txtPrgName.DropDown = New GrapeCity.Win.Input.DropDown(GrapeCity.Win.Input.ButtonPosition.Right, False, GrapeCity.Win.Input.Visibility.NotShown, System.Windows.Forms.FlatStyle.System)
        Me.txtPrgName.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtPrgName.HighlightText = True
        Me.txtPrgName.Location = New System.Drawing.Point(260, 289)
        Me.txtPrgName.MaxLength = 30
        Me.txtPrgName.Name = "txtPrgName"
        Me.txtPrgName.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection(New String() {"Enter", "Shift+Enter"}, New GrapeCity.Win.Input.KeyActions() {GrapeCity.Win.Input.KeyActions.NextControl, GrapeCity.Win.Input.KeyActions.PreviousControl})
        Me.txtPrgName.Size = New System.Drawing.Size(216, 18)
        Me.txtPrgName.TabIndex = 26
        '
        'JalnorexLabel25
        '
        Me.JalnorexLabel25.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.JalnorexLabel25.Location = New System.Drawing.Point(172, 289)
        Me.JalnorexLabel25.Name = "JalnorexLabel25"
        Me.JalnorexLabel25.Size = New System.Drawing.Size(92, 16)
        Me.JalnorexLabel25.TabIndex = 25
        Me.JalnorexLabel25.Text = "プログラム名："
        '
        'JalnorexLabel24
        '
        Me.JalnorexLabel24.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.JalnorexLabel24.Location = New System.Drawing.Point(4, 289)
        Me.JalnorexLabel24.Name = "JalnorexLabel24"
        Me.JalnorexLabel24.Size = New System.Drawing.Size(172, 16)
        Me.JalnorexLabel24.TabIndex = 24
        Me.JalnorexLabel24.Text = "Ⅲ．使用プログラムについて"
        '
        'JalnorexLine3
        '
        Me.JalnorexLine3.LineType = Jalnorex.Pap05.Framework.UI.JalnorexLine.LineTypes.Horizontal
        Me.JalnorexLine3.Location = New System.Drawing.Point(0, 282)
        Me.JalnorexLine3.Name = "JalnorexLine3"
        Me.JalnorexLine3.Size = New System.Drawing.Size(664, 1)
        Me.JalnorexLine3.TabIndex = 102
        Me.JalnorexLine3.TabStop = False
        '
        'mtxtQuestion
        '
        Me.mtxtQuestion.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.0!)
        Me.mtxtQuestion.ForeColor = System.Drawing.SystemColors.WindowText
        Me.mtxtQuestion.HighlightText = True
        Me.mtxtQuestion.ImeSentenceMode = CType(1, GrapeCity.Win.Input.ImeSentenceMode)
        Me.mtxtQuestion.IsScaleChanging = False
        Me.mtxtQuestion.Location = New System.Drawing.Point(15, 137)
        Me.mtxtQuestion.MaxLength = 78
        Me.mtxtQuestion.MaxRow = 8
        Me.mtxtQuestion.Name = "mtxtQuestion"
        Me.mtxtQuestion.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection
        Me.mtxtQuestion.Size = New System.Drawing.Size(632, 140)
        Me.mtxtQuestion.TabIndex = 23
        Me.mtxtQuestion.TipInfo = New GrapeCity.Win.Input.TipInfo("", New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte)), False, System.Drawing.SystemColors.InfoText, "", New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte)), False, System.Drawing.SystemColors.InfoText, System.Drawing.SystemColors.Info, CType(1, GrapeCity.Win.Input.IconType), 5000, False)
        '
        'txtQOthers
        '
        Me.txtQOthers.DropDown = New GrapeCity.Win.Input.DropDown(GrapeCity.Win.Input.ButtonPosition.Right, False, GrapeCity.Win.Input.Visibility.NotShown, System.Windows.Forms.FlatStyle.System)
        Me.txtQOthers.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtQOthers.HighlightText = True
        Me.txtQOthers.Location = New System.Drawing.Point(421, 116)
        Me.txtQOthers.MaxLength = 20
        Me.txtQOthers.Name = "txtQOthers"
        Me.txtQOthers.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection(New String() {"Enter", "Shift+Enter"}, New GrapeCity.Win.Input.KeyActions() {GrapeCity.Win.Input.KeyActions.NextControl, GrapeCity.Win.Input.KeyActions.PreviousControl})
        Me.txtQOthers.Size = New System.Drawing.Size(127, 16)
        Me.txtQOthers.TabIndex = 22
        '
        'chkQOthers
        '
        Me.chkQOthers.Location = New System.Drawing.Point(364, 114)
        Me.chkQOthers.Name = "chkQOthers"
        Me.chkQOthers.Size = New System.Drawing.Size(56, 20)
        Me.chkQOthers.TabIndex = 21
        Me.chkQOthers.Text = "その他"
        '
        'chkLedger
        '
        Me.chkLedger.Location = New System.Drawing.Point(292, 114)
        Me.chkLedger.Name = "chkLedger"
        Me.chkLedger.Size = New System.Drawing.Size(72, 20)
        Me.chkLedger.TabIndex = 20
        Me.chkLedger.Text = "出力帳票"
        '
        'JalnorexLabel23
        '
        Me.JalnorexLabel23.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.JalnorexLabel23.Location = New System.Drawing.Point(116, 117)
        Me.JalnorexLabel23.Name = "JalnorexLabel23"
        Me.JalnorexLabel23.Size = New System.Drawing.Size(68, 12)
        Me.JalnorexLabel23.TabIndex = 18
        Me.JalnorexLabel23.Text = "[添付資料]"
        '
        'chkDispCopy
        '
        Me.chkDispCopy.Location = New System.Drawing.Point(188, 114)
        Me.chkDispCopy.Name = "chkDispCopy"
        Me.chkDispCopy.Size = New System.Drawing.Size(104, 20)
        Me.chkDispCopy.TabIndex = 19
        Me.chkDispCopy.Text = "画面ハードコピー"
        '
        'JalnorexLabel22
        '
        Me.JalnorexLabel22.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.JalnorexLabel22.Location = New System.Drawing.Point(4, 115)
        Me.JalnorexLabel22.Name = "JalnorexLabel22"
        Me.JalnorexLabel22.Size = New System.Drawing.Size(108, 16)
        Me.JalnorexLabel22.TabIndex = 17
        Me.JalnorexLabel22.Text = "Ⅱ．ご質問内容"
        '
        'JalnorexLine2
        '
        Me.JalnorexLine2.LineType = Jalnorex.Pap05.Framework.UI.JalnorexLine.LineTypes.Horizontal
        Me.JalnorexLine2.Location = New System.Drawing.Point(0, 109)
        Me.JalnorexLine2.Name = "JalnorexLine2"
        Me.JalnorexLine2.Size = New System.Drawing.Size(664, 1)
        Me.JalnorexLine2.TabIndex = 99
        Me.JalnorexLine2.TabStop = False
        '
        'txtSOthers
        '
        Me.txtSOthers.DropDown = New GrapeCity.Win.Input.DropDown(GrapeCity.Win.Input.ButtonPosition.Right, False, GrapeCity.Win.Input.Visibility.NotShown, System.Windows.Forms.FlatStyle.System)
        Me.txtSOthers.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSOthers.HighlightText = True
        Me.txtSOthers.Location = New System.Drawing.Point(508, 86)
        Me.txtSOthers.MaxLength = 22
        Me.txtSOthers.Name = "txtSOthers"
        Me.txtSOthers.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection(New String() {"Enter", "Shift+Enter"}, New GrapeCity.Win.Input.KeyActions() {GrapeCity.Win.Input.KeyActions.NextControl, GrapeCity.Win.Input.KeyActions.PreviousControl})
        Me.txtSOthers.Size = New System.Drawing.Size(144, 16)
        Me.txtSOthers.TabIndex = 16
        '
        'chkSOthers
        '
        Me.chkSOthers.Location = New System.Drawing.Point(448, 85)
        Me.chkSOthers.Name = "chkSOthers"
        Me.chkSOthers.Size = New System.Drawing.Size(56, 20)
        Me.chkSOthers.TabIndex = 15
        Me.chkSOthers.Text = "その他"
        '
        'chkMachine
        '
        Me.chkMachine.Location = New System.Drawing.Point(448, 69)
        Me.chkMachine.Name = "chkMachine"
        Me.chkMachine.Size = New System.Drawing.Size(176, 20)
        Me.chkMachine.TabIndex = 14
        Me.chkMachine.Text = "機器本体・プリンタ"
        '
        'chkKojin
        '
        Me.chkKojin.Location = New System.Drawing.Point(448, 37)
        Me.chkKojin.Name = "chkKojin"
        Me.chkKojin.Size = New System.Drawing.Size(176, 20)
        Me.chkKojin.TabIndex = 12
        Me.chkKojin.Text = "個人決算書システム"
        '
        'chkKyuyo
        '
        Me.chkKyuyo.Location = New System.Drawing.Point(232, 85)
        Me.chkKyuyo.Name = "chkKyuyo"
        Me.chkKyuyo.Size = New System.Drawing.Size(176, 20)
        Me.chkKyuyo.TabIndex = 10
        Me.chkKyuyo.Text = "給与計算システム"
        '
        'chkShiharai
        '
        Me.chkShiharai.Location = New System.Drawing.Point(232, 69)
        Me.chkShiharai.Name = "chkShiharai"
        Me.chkShiharai.Size = New System.Drawing.Size(176, 20)
        Me.chkShiharai.TabIndex = 9
        Me.chkShiharai.Text = "支払調書システム"
        '
        'chkNenmatu
        '
        Me.chkNenmatu.Location = New System.Drawing.Point(232, 53)
        Me.chkNenmatu.Name = "chkNenmatu"
        Me.chkNenmatu.Size = New System.Drawing.Size(176, 20)
        Me.chkNenmatu.TabIndex = 8
        Me.chkNenmatu.Text = "年末調整システム"
        '
        'chkSyohi
        '
        Me.chkSyohi.Location = New System.Drawing.Point(232, 37)
        Me.chkSyohi.Name = "chkSyohi"
        Me.chkSyohi.Size = New System.Drawing.Size(176, 20)
        Me.chkSyohi.TabIndex = 7
        Me.chkSyohi.Text = "消費税申告システム"
        '
        'chkKakute
        '
        Me.chkKakute.Location = New System.Drawing.Point(448, 21)
        Me.chkKakute.Name = "chkKakute"
        Me.chkKakute.Size = New System.Drawing.Size(176, 20)
        Me.chkKakute.TabIndex = 11
        Me.chkKakute.Text = "所得税確定申告システム"
        '
        'chkHojinChiho
        '
        Me.chkHojinChiho.Location = New System.Drawing.Point(232, 21)
        Me.chkHojinChiho.Name = "chkHojinChiho"
        Me.chkHojinChiho.Size = New System.Drawing.Size(176, 20)
        Me.chkHojinChiho.TabIndex = 6
        Me.chkHojinChiho.Text = "法人税・地方税申告システム"
        '
        'chkHaito
        '
        Me.chkHaito.Location = New System.Drawing.Point(12, 85)
        Me.chkHaito.Name = "chkHaito"
        Me.chkHaito.Size = New System.Drawing.Size(176, 20)
        Me.chkHaito.TabIndex = 5
        Me.chkHaito.Text = "配当等支払調書システム"
        '
        'chkJigyo
        '
        Me.chkJigyo.Location = New System.Drawing.Point(12, 69)
        Me.chkJigyo.Name = "chkJigyo"
        Me.chkJigyo.Size = New System.Drawing.Size(176, 20)
        Me.chkJigyo.TabIndex = 4
        Me.chkJigyo.Text = "事業概況書システム"
        '
        'chkKanjo
        '
        Me.chkKanjo.Location = New System.Drawing.Point(12, 53)
        Me.chkKanjo.Name = "chkKanjo"
        Me.chkKanjo.Size = New System.Drawing.Size(176, 20)
        Me.chkKanjo.TabIndex = 3
        Me.chkKanjo.Text = "勘定科目内訳書システム"
        '
        'chkGenka
        '
        Me.chkGenka.Location = New System.Drawing.Point(12, 37)
        Me.chkGenka.Name = "chkGenka"
        Me.chkGenka.Size = New System.Drawing.Size(176, 20)
        Me.chkGenka.TabIndex = 2
        Me.chkGenka.Text = "減価償却システム"
        '
        'JalnorexLabel19
        '
        Me.JalnorexLabel19.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.JalnorexLabel19.Location = New System.Drawing.Point(4, 5)
        Me.JalnorexLabel19.Name = "JalnorexLabel19"
        Me.JalnorexLabel19.Size = New System.Drawing.Size(120, 16)
        Me.JalnorexLabel19.TabIndex = 0
        Me.JalnorexLabel19.Text = "Ⅰ．サブシステム名"
        '
        'chkZaimu
        '
        Me.chkZaimu.Location = New System.Drawing.Point(12, 21)
        Me.chkZaimu.Name = "chkZaimu"
        Me.chkZaimu.Size = New System.Drawing.Size(176, 20)
        Me.chkZaimu.TabIndex = 1
        Me.chkZaimu.Text = "財務会計システム"
        '
        'chkErrorLog
        '
        Me.chkErrorLog.Checked = True
        Me.chkErrorLog.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkErrorLog.Location = New System.Drawing.Point(349, 669)
        Me.chkErrorLog.Name = "chkErrorLog"
        Me.chkErrorLog.Size = New System.Drawing.Size(156, 20)
        Me.chkErrorLog.TabIndex = 43
        Me.chkErrorLog.Text = "エラーログ情報を印刷する"
        '
        'JalnorexLabel4
        '
        Me.JalnorexLabel4.BackColorInternal = System.Drawing.Color.FromArgb(237, 242, 242)
        Me.JalnorexLabel4.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.JalnorexLabel4.Location = New System.Drawing.Point(345, 82)
        Me.JalnorexLabel4.Name = "JalnorexLabel4"
        Me.JalnorexLabel4.Size = New System.Drawing.Size(88, 16)
        Me.JalnorexLabel4.TabIndex = 6
        Me.JalnorexLabel4.Text = "フリーダイヤル"
        '
        'JalnorexLabel5
        '
        Me.JalnorexLabel5.BackColorInternal = System.Drawing.Color.FromArgb(237, 242, 242)
        Me.JalnorexLabel5.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.JalnorexLabel5.Location = New System.Drawing.Point(433, 78)
        Me.JalnorexLabel5.Name = "JalnorexLabel5"
        Me.JalnorexLabel5.Size = New System.Drawing.Size(248, 28)
        Me.JalnorexLabel5.TabIndex = 7
        Me.JalnorexLabel5.Text = "FAX　0120-000-000"
        '
        'JalnorexLabel6
        '
        Me.JalnorexLabel6.BackColorInternal = System.Drawing.Color.FromArgb(237, 242, 242)
        Me.JalnorexLabel6.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.JalnorexLabel6.Location = New System.Drawing.Point(345, 56)
        Me.JalnorexLabel6.Name = "JalnorexLabel6"
        Me.JalnorexLabel6.Size = New System.Drawing.Size(156, 20)
        Me.JalnorexLabel6.TabIndex = 8
        Me.JalnorexLabel6.Text = "サンプルテクニカルセンター"
        '
        'JalnorexGroupBox1
        '
        Me.JalnorexGroupBox1.BorderStyle = CType(13, Infragistics.Win.Misc.GroupBoxBorderStyle)
        Appearance3.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.JalnorexGroupBox1.ContentAreaAppearance = Appearance3
        Me.JalnorexGroupBox1.Controls.Add(Me.JalnorexLabel1)
        Appearance4.ForeColor = System.Drawing.Color.Blue
        Me.JalnorexGroupBox1.HeaderAppearance = Appearance4
        Me.JalnorexGroupBox1.Location = New System.Drawing.Point(341, 8)
        Me.JalnorexGroupBox1.Name = "JalnorexGroupBox1"
        Me.JalnorexGroupBox1.Size = New System.Drawing.Size(336, 40)
        Me.JalnorexGroupBox1.TabIndex = 77
        '
        'JalnorexPanel3
        '
        Me.JalnorexPanel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.JalnorexPanel3.Controls.Add(Me.txtCode)
        Me.JalnorexPanel3.Controls.Add(Me.JalnorexLabel7)
        Me.JalnorexPanel3.Controls.Add(Me.JalnorexLabel2)
        Me.JalnorexPanel3.Controls.Add(Me.txtName)
        Me.JalnorexPanel3.Location = New System.Drawing.Point(9, 37)
        Me.JalnorexPanel3.Name = "JalnorexPanel3"
        Me.JalnorexPanel3.Size = New System.Drawing.Size(320, 72)
        Me.JalnorexPanel3.TabIndex = 1
        '
        'txtCode
        '
        Me.txtCode.DropDown = New GrapeCity.Win.Input.DropDown(GrapeCity.Win.Input.ButtonPosition.Right, False, GrapeCity.Win.Input.Visibility.NotShown, System.Windows.Forms.FlatStyle.System)
        Me.txtCode.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtCode.HighlightText = True
        Me.txtCode.Location = New System.Drawing.Point(108, 37)
        Me.txtCode.MaxLength = 10
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection(New String() {"Enter", "Shift+Enter"}, New GrapeCity.Win.Input.KeyActions() {GrapeCity.Win.Input.KeyActions.NextControl, GrapeCity.Win.Input.KeyActions.PreviousControl})
        Me.txtCode.Size = New System.Drawing.Size(160, 28)
        Me.txtCode.TabIndex = 1
        Me.txtCode.TextHAlign = CType(2, GrapeCity.Win.Input.AlignHorizontal)
        Me.txtCode.TextVAlign = CType(2, GrapeCity.Win.Input.AlignVertical)
        '
        'JalnorexLabel7
        '
        Me.JalnorexLabel7.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.Solid
        Me.JalnorexLabel7.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.JalnorexLabel7.Location = New System.Drawing.Point(20, 37)
        Me.JalnorexLabel7.Name = "JalnorexLabel7"
        Me.JalnorexLabel7.Padding = New System.Drawing.Size(3, 5)
        Me.JalnorexLabel7.Size = New System.Drawing.Size(91, 28)
        Me.JalnorexLabel7.TabIndex = 13
        Me.JalnorexLabel7.Text = "お客様コード"
        '
        'JalnorexLabel2
        '
        Me.JalnorexLabel2.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.JalnorexLabel2.Location = New System.Drawing.Point(268, 7)
        Me.JalnorexLabel2.Name = "JalnorexLabel2"
        Me.JalnorexLabel2.Size = New System.Drawing.Size(36, 28)
        Me.JalnorexLabel2.TabIndex = 12
        Me.JalnorexLabel2.Text = "様"
        '
        'txtName
        '
        Me.txtName.DropDown = New GrapeCity.Win.Input.DropDown(GrapeCity.Win.Input.ButtonPosition.Right, False, GrapeCity.Win.Input.Visibility.NotShown, System.Windows.Forms.FlatStyle.System)
        Me.txtName.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtName.HighlightText = True
        Me.txtName.Location = New System.Drawing.Point(8, 7)
        Me.txtName.MaxLength = 25
        Me.txtName.Name = "txtName"
        Me.txtName.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection(New String() {"Enter", "Shift+Enter"}, New GrapeCity.Win.Input.KeyActions() {GrapeCity.Win.Input.KeyActions.NextControl, GrapeCity.Win.Input.KeyActions.PreviousControl})
        Me.txtName.Size = New System.Drawing.Size(260, 28)
        Me.txtName.TabIndex = 0
        Me.txtName.TextVAlign = CType(2, GrapeCity.Win.Input.AlignVertical)
        '
        'JalnorexLabel18
        '
        Me.JalnorexLabel18.Enabled = False
        Me.JalnorexLabel18.Location = New System.Drawing.Point(9, 673)
        Me.JalnorexLabel18.Name = "JalnorexLabel18"
        Me.JalnorexLabel18.Size = New System.Drawing.Size(60, 16)
        Me.JalnorexLabel18.TabIndex = 78
        Me.JalnorexLabel18.Text = "送信方法："
        '
        'chkSozoku
        '
        Me.chkSozoku.Location = New System.Drawing.Point(448, 53)
        Me.chkSozoku.Name = "chkSozoku"
        Me.chkSozoku.Size = New System.Drawing.Size(176, 20)
        Me.chkSozoku.TabIndex = 13
        Me.chkSozoku.Text = "相続税・贈与税申告システム"
        '
        'frmTechnicalSupport
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.FromArgb(237, 242, 242)
        Me.ClientSize = New System.Drawing.Size(682, 696)
        Me.Controls.Add(Me.JalnorexLabel18)
        Me.Controls.Add(Me.JalnorexGroupBox1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.JalnorexLabel17)
        Me.Controls.Add(Me.JalnorexLabel8)
        Me.Controls.Add(Me.JalnorexLabel6)
        Me.Controls.Add(Me.JalnorexLabel5)
        Me.Controls.Add(Me.JalnorexLabel4)
        Me.Controls.Add(Me.JalnorexLabel3)
        Me.Controls.Add(Me.JalnorexPanel1)
        Me.Controls.Add(Me.JalnorexPanel2)
        Me.Controls.Add(Me.JalnorexPanel3)
        Me.Controls.Add(Me.chkErrorLog)
        Me.Controls.Add(Me.optFax)
        Me.Controls.Add(Me.opteMail)
        Me.Name = "frmTechnicalSupport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "テクニカルサポート"
        Me.JalnorexPanel1.ResumeLayout(False)
        CType(Me.txtModel10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtModel9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtModel8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtModel7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtModel6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtModel5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtModel4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtModel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtModel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtModel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txteMail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZimusyo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZipCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZyusyo2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZyusyo1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.JalnorexPanel2.ResumeLayout(False)
        CType(Me.txtRivision, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPrgName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtQOthers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkQOthers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkLedger, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkDispCopy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSOthers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSOthers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkMachine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkKojin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkKyuyo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkShiharai, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkNenmatu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSyohi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkKakute, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkHojinChiho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkHaito, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkJigyo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkKanjo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkGenka, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkZaimu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkErrorLog, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.JalnorexGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.JalnorexGroupBox1.ResumeLayout(False)
        Me.JalnorexPanel3.ResumeLayout(False)
        CType(Me.txtCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSozoku, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents JalnorexLabel1 As Jalnorex.Pap05.Framework.UI.JalnorexLabel
    Friend WithEvents JalnorexLabel3 As Jalnorex.Pap05.Framework.UI.JalnorexLabel
    Friend WithEvents JalnorexLabel8 As Jalnorex.Pap05.Framework.UI.JalnorexLabel
    Friend WithEvents JalnorexLabel17 As Jalnorex.Pap05.Framework.UI.JalnorexLabel
    Friend WithEvents btnOK As Jalnorex.Pap05.Framework.UI.JalnorexButton
    Friend WithEvents opteMail As Jalnorex.Pap05.Framework.UI.JalnorexRadioButton
    Friend WithEvents optFax As Jalnorex.Pap05.Framework.UI.JalnorexRadioButton
    Friend WithEvents btnClose As Jalnorex.Pap05.Framework.UI.JalnorexButton
    Friend WithEvents JalnorexPanel1 As Jalnorex.Pap05.Framework.UI.JalnorexPanel
    Friend WithEvents txtModel10 As Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
    Friend WithEvents txtModel9 As Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
    Friend WithEvents txtModel8 As Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
    Friend WithEvents txtModel7 As Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
    Friend WithEvents txtModel6 As Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
    Friend WithEvents txtModel5 As Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
    Friend WithEvents txtModel4 As Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
    Friend WithEvents txtModel3 As Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
    Friend WithEvents txtModel2 As Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
    Friend WithEvents txtModel1 As Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
    Friend WithEvents txteMail As Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
    Friend WithEvents JalnorexLabel9 As Jalnorex.Pap05.Framework.UI.JalnorexLabel
    Friend WithEvents txtZimusyo As Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
    Friend WithEvents txtZipCode As Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
    Friend WithEvents JalnorexLabel16 As Jalnorex.Pap05.Framework.UI.JalnorexLabel
    Friend WithEvents JalnorexLabel15 As Jalnorex.Pap05.Framework.UI.JalnorexLabel
    Friend WithEvents txtFax As Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
    Friend WithEvents JalnorexLabel14 As Jalnorex.Pap05.Framework.UI.JalnorexLabel
    Friend WithEvents txtTel As Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
    Friend WithEvents JalnorexLabel13 As Jalnorex.Pap05.Framework.UI.JalnorexLabel
    Friend WithEvents txtZyusyo2 As Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
    Friend WithEvents txtZyusyo1 As Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
    Friend WithEvents JalnorexLabel12 As Jalnorex.Pap05.Framework.UI.JalnorexLabel
    Friend WithEvents JalnorexLabel11 As Jalnorex.Pap05.Framework.UI.JalnorexLabel
    Friend WithEvents JalnorexLabel10 As Jalnorex.Pap05.Framework.UI.JalnorexLabel
    Friend WithEvents JalnorexLine1 As Jalnorex.Pap05.Framework.UI.JalnorexLine
    Friend WithEvents JalnorexPanel2 As Jalnorex.Pap05.Framework.UI.JalnorexPanel
    Friend WithEvents chkErrorLog As Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
    Friend WithEvents txtRivision As Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
    Friend WithEvents JalnorexLabel28 As Jalnorex.Pap05.Framework.UI.JalnorexLabel
    Friend WithEvents txtPrgName As Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
    Friend WithEvents JalnorexLabel25 As Jalnorex.Pap05.Framework.UI.JalnorexLabel
    Friend WithEvents JalnorexLabel24 As Jalnorex.Pap05.Framework.UI.JalnorexLabel
    Friend WithEvents JalnorexLine3 As Jalnorex.Pap05.Framework.UI.JalnorexLine
    Friend WithEvents mtxtQuestion As Jalnorex.Pap05.Framework.UI.JalnorexMultiLineTextBox
    Friend WithEvents txtQOthers As Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
    Friend WithEvents chkQOthers As Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
    Friend WithEvents chkLedger As Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
    Friend WithEvents JalnorexLabel23 As Jalnorex.Pap05.Framework.UI.JalnorexLabel
    Friend WithEvents chkDispCopy As Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
    Friend WithEvents JalnorexLabel22 As Jalnorex.Pap05.Framework.UI.JalnorexLabel
    Friend WithEvents JalnorexLine2 As Jalnorex.Pap05.Framework.UI.JalnorexLine
    Friend WithEvents txtSOthers As Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
    Friend WithEvents chkSOthers As Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
    Friend WithEvents chkMachine As Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
    Friend WithEvents chkKojin As Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
    Friend WithEvents chkKyuyo As Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
    Friend WithEvents chkShiharai As Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
    Friend WithEvents chkNenmatu As Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
    Friend WithEvents chkSyohi As Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
    Friend WithEvents chkKakute As Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
    Friend WithEvents chkHojinChiho As Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
    Friend WithEvents chkHaito As Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
    Friend WithEvents chkJigyo As Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
    Friend WithEvents chkKanjo As Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
    Friend WithEvents chkGenka As Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
    Friend WithEvents JalnorexLabel19 As Jalnorex.Pap05.Framework.UI.JalnorexLabel
    Friend WithEvents chkZaimu As Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
    Friend WithEvents JalnorexLabel4 As Jalnorex.Pap05.Framework.UI.JalnorexLabel
    Friend WithEvents JalnorexLabel5 As Jalnorex.Pap05.Framework.UI.JalnorexLabel
    Friend WithEvents JalnorexLabel6 As Jalnorex.Pap05.Framework.UI.JalnorexLabel
    Friend WithEvents JalnorexGroupBox1 As Jalnorex.Pap05.Framework.UI.JalnorexGroupBox
    Friend WithEvents JalnorexPanel3 As Jalnorex.Pap05.Framework.UI.JalnorexPanel
    Friend WithEvents txtCode As Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
    Friend WithEvents JalnorexLabel7 As Jalnorex.Pap05.Framework.UI.JalnorexLabel
    Friend WithEvents JalnorexLabel2 As Jalnorex.Pap05.Framework.UI.JalnorexLabel
    Friend WithEvents txtName As Jalnorex.Pap05.Framework.UI.JalnorexTextEditor
    Friend WithEvents ｌlbGetModel As Jalnorex.Pap05.Framework.UI.JalnorexLabel
    Friend WithEvents chkSozoku As Jalnorex.Pap05.Framework.UI.JalnorexCheckEditor
    Friend WithEvents JalnorexLabel18 As Jalnorex.Pap05.Framework.UI.JalnorexLabel
End Class

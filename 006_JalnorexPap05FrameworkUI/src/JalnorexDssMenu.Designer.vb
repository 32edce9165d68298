Partial Class JalnorexDssMenu
    Inherits System.Windows.Forms.UserControl

    'ユーザー コントロールがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents JalnorexGroupBox1 As Jalnorex.Pap05.Framework.UI.JalnorexGroupBox

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(JalnorexDssMenu))
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.JalnorexGroupBox1 = New Jalnorex.Pap05.Framework.UI.JalnorexGroupBox()
        Me.JalnorexLabel1 = New Jalnorex.Pap05.Framework.UI.JalnorexLabel()
        Me.btnEtax = New Jalnorex.Pap05.Framework.UI.JalnorexMenuButton()
        Me.btnELtax = New Jalnorex.Pap05.Framework.UI.JalnorexMenuButton()
        CType(Me.JalnorexGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.JalnorexGroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'JalnorexGroupBox1
        '
        Me.JalnorexGroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance1.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.JalnorexGroupBox1.ContentAreaAppearance = Appearance1
        Me.JalnorexGroupBox1.Controls.Add(Me.JalnorexLabel1)
        Me.JalnorexGroupBox1.Controls.Add(Me.btnEtax)
        Me.JalnorexGroupBox1.Controls.Add(Me.btnELtax)
        Me.JalnorexGroupBox1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Appearance5.ForeColor = System.Drawing.Color.Blue
        Me.JalnorexGroupBox1.HeaderAppearance = Appearance5
        Me.JalnorexGroupBox1.Location = New System.Drawing.Point(1, 0)
        Me.JalnorexGroupBox1.Name = "JalnorexGroupBox1"
        Me.JalnorexGroupBox1.Size = New System.Drawing.Size(280, 64)
        Me.JalnorexGroupBox1.TabIndex = 0
        '
        'JalnorexLabel1
        '
        Me.JalnorexLabel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance2.ImageBackground = CType(resources.GetObject("Appearance2.ImageBackground"), System.Drawing.Image)
        Appearance2.TextHAlignAsString = "Center"
        Appearance2.TextVAlignAsString = "Middle"
        Me.JalnorexLabel1.Appearance = Appearance2
        Me.JalnorexLabel1.Location = New System.Drawing.Point(1, 2)
        Me.JalnorexLabel1.Name = "JalnorexLabel1"
        Me.JalnorexLabel1.Size = New System.Drawing.Size(278, 26)
        Me.JalnorexLabel1.TabIndex = 1
        Me.JalnorexLabel1.Text = "電子申告データ作成・送信処理"
        '
        'btnEtax
        '
        Appearance3.TextHAlignAsString = "Left"
        Me.btnEtax.Appearance = Appearance3
        Me.btnEtax.BackColorInternal = System.Drawing.SystemColors.ControlLight
        Me.btnEtax.ExecuteEnterClick = False
        Me.btnEtax.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnEtax.FormID = "frmDssMakeEtaxData"
        Me.btnEtax.Location = New System.Drawing.Point(8, 32)
        Me.btnEtax.MenuNumber = "98"
        Me.btnEtax.Name = "btnEtax"
        Me.btnEtax.Size = New System.Drawing.Size(128, 26)
        Me.btnEtax.TabIndex = 0
        Me.btnEtax.Text = "98 国税"
        Me.btnEtax.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnEtax.UseKomonsakiUser = False
        '
        'btnELtax
        '
        Appearance4.TextHAlignAsString = "Left"
        Me.btnELtax.Appearance = Appearance4
        Me.btnELtax.BackColorInternal = System.Drawing.SystemColors.ControlLight
        Me.btnELtax.ExecuteEnterClick = False
        Me.btnELtax.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnELtax.FormID = "frmDssMakeELtaxData"
        Me.btnELtax.Location = New System.Drawing.Point(144, 32)
        Me.btnELtax.MenuNumber = "99"
        Me.btnELtax.Name = "btnELtax"
        Me.btnELtax.Size = New System.Drawing.Size(128, 26)
        Me.btnELtax.TabIndex = 1
        Me.btnELtax.Text = "99 地方税"
        Me.btnELtax.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnELtax.UseKomonsakiUser = False
        '
        'JalnorexDssMenu
        '
        Me.Controls.Add(Me.JalnorexGroupBox1)
        Me.Name = "JalnorexDssMenu"
        Me.Size = New System.Drawing.Size(284, 64)
        CType(Me.JalnorexGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.JalnorexGroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnEtax As Jalnorex.Pap05.Framework.UI.JalnorexMenuButton
    Friend WithEvents btnELtax As Jalnorex.Pap05.Framework.UI.JalnorexMenuButton
    Friend WithEvents JalnorexLabel1 As Jalnorex.Pap05.Framework.UI.JalnorexLabel

End Class

' Provides a panel with two buttons that open the national-tax and local-tax data forms through
' the hosting MenuBase. On load it decides, once, whether the buttons are usable. It uses the
' parent FormBase's user context, cloud and user-group checks from AccessController, registry
' settings, and the EnabledEtax and EnabledELtax properties. When resizeFlg is True, a resize
' scales both buttons from the sizes captured right after the designer initialized them.
Imports System.ComponentModel

<Global.Jalnorex.Pap05.Framework.Library.Attribute.ClassVersionAttribute("14.0.0")> _
Public Class JalnorexDssMenu

#Region "メンバー定数"

    ''' <summary>所属フォームの初期サイズ</summary>
    Private myDefaultControlSize As Size

    ''' <summary>eTaxボタンのサイズ</summary>
    Private myDefaultEtaxButtonSize As Size

    ''' <summary>eLtaxボタンのサイズ</summary>
    Private myDefaultELtaxButtonSize As Size

    ''' <summary>リサイズするかどうか（True=リサイズする、False=リサイズしない）</summary>
    Private resizeFlg As Boolean = False

    ''' <summary>使用可能するかどうか（True=使用可能、False=使用不可）</summary>
    Private enableFlg As Boolean = False

#End Region

#Region "プロパティ"

    ''' <summary>所属するForm</summary>
    Private ReadOnly Property ParentFormBase() As FormBase
        Get
            ' CType raises InvalidCastException when the parent form is not a FormBase; Nothing is
            ' returned when the control is not on a form.
            If (Not Me.ParentForm Is Nothing) Then
                Return CType(Me.ParentForm, FormBase)
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>レジストリのUser情報を保持する</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private ReadOnly Property UserContext() As Jalnorex.Pap05.Framework.Data.UserContextData
        Get
            ' A Nothing result sends ParentForm_Load straight to DssForbidden, disabling the whole
            ' group box.
            If Not ParentFormBase Is Nothing Then
                Return ParentFormBase.UserContext
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' 国税ボタンの有効フラグを取得または設定します
    ''' </summary>
    Private m_EnabledEtax As Boolean = True
    <Category("Jalnorex"), DefaultValue(""), Description("国税ボタンが有効かどうかを示します。")> _
    Public Property EnabledEtax() As Boolean
        Get
            Return Me.m_EnabledEtax
        End Get
        Set(ByVal value As Boolean)
            Me.m_EnabledEtax = value
        End Set
    End Property

    ''' <summary>
    ''' 地方税ボタンの有効フラグを取得または設定します
    ''' </summary>
    Private m_EnabledELtax As Boolean = True
    <Category("Jalnorex"), DefaultValue(""), Description("地方税ボタンが有効かどうかを示します。")> _
    Public Property EnabledELtax() As Boolean
        Get
            Return Me.m_EnabledELtax
        End Get
        Set(ByVal value As Boolean)
            Me.m_EnabledELtax = value
        End Set
    End Property

#End Region

#Region "コンストラクタ"

    ''' <summary></summary>
    Public Sub New()

        InitializeComponent()

        ' Must follow InitializeComponent so that the captured control and button sizes are the
        ' designer sizes used as the resize baseline.
        Init()

    End Sub


#End Region

#Region "イニット"
    ''' <summary>
    ''' イベント以外を初期化します
    ''' </summary>

    Private Sub Init()

        myDefaultControlSize = Me.Size
        myDefaultEtaxButtonSize = btnEtax.Size
        myDefaultELtaxButtonSize = btnELtax.Size

    End Sub
#End Region

#Region "イベント化"

    ''' <summary></summary>
    Private Sub JalnorexDssMenu_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If Me.DesignMode Then
            Return
        End If

        If Me.Parent Is Nothing Then
            Return
        End If

        ' On a MenuBase the access check waits for the form's own Load event. Otherwise it runs at
        ' once with Nothing arguments, which ParentForm_Load does not read.
        If TypeOf Me.Parent Is MenuBase Then
            AddHandler Me.ParentForm.Load, AddressOf ParentForm_Load
        Else
            ParentForm_Load(Nothing, Nothing)
        End If
    End Sub

    ''' <summary></summary>
    Private Sub ParentForm_Load(ByVal sender As Object, ByVal e As System.EventArgs)

        ' In cloud mode, access goes on only for group "0" users who are not IsKomonsakiUser, or
        ' for group "1" users; any other user jumps to DssForbidden. Outside cloud mode, every
        ' user with a context reaches AccessControl.
        If Not UserContext Is Nothing Then
            If AccessController.Instance.isCloud() Then
                If AccessController.Instance.isCloud() AndAlso Not AccessController.Instance.IsKomonsakiUser(UserContext, UserContext.User.UserID) AndAlso (UserContext.User.GroupKbn = "0") Then
                    GoTo AccessControl
                End If
                If AccessController.Instance.isCloud() AndAlso "1".Equals(UserContext.User.GroupKbn) Then
                    GoTo AccessControl
                End If
                GoTo DssForbidden
            End If
AccessControl:

            '   dssへの接続を禁止した場合は、以下をコメントにする
            If Not UseDssForMobile() Then
                Me.btnEtax.Enabled = False
                Me.btnELtax.Enabled = False
                Return
            End If

            ' The EnabledEtax and EnabledELtax properties can only disable a button; a button
            ' already disabled stays disabled even if its property is True.
            If Me.btnEtax.Enabled AndAlso Not Me.EnabledEtax Then
                Me.btnEtax.Enabled = False
            End If
            If Me.btnELtax.Enabled AndAlso Not Me.EnabledELtax Then
                Me.btnELtax.Enabled = False
            End If
            Return
        End If

DssForbidden:
        ' Reached when the user context is missing or the cloud user-group test fails.
        JalnorexGroupBox1.Enabled = False
        Return

    End Sub

    ''' <summary></summary>
    Private Sub btnEtax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEtax.Click

        ' DirectCast requires the parent form to be a MenuBase; the button passes the target
        ' form's name as a string.
        DirectCast(Me.ParentForm, MenuBase).NextFormOpen("frmDssMakeEtaxData", Nothing)
    End Sub

    ''' <summary></summary>
    Private Sub btnELtax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnELtax.Click


        DirectCast(Me.ParentForm, MenuBase).NextFormOpen("frmDssMakeELtaxData", Nothing)
    End Sub

    ''' <summary>
    ''' リサイズ時 (サイズ変更する場合を想定)
    ''' </summary>
    Private Sub JalnorexDssMenu_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        ' The positive-size guard avoids dividing by zero. For example, a 200×100 baseline resized
        ' to 300×100 gives widthRate 1.5 and heightRate 1, so an 80×40 eTax button becomes 120×40.
        If Me.resizeFlg AndAlso Me.myDefaultControlSize.Width > 0 AndAlso Me.myDefaultControlSize.Height > 0 Then

            '   ボタンの拡大率を算出
            Dim widthRate As Double = CType(Me.Size.Width, Double) / CType(Me.myDefaultControlSize.Width, Double)
            Dim heightRate As Double = CType(Me.Size.Height, Double) / CType(Me.myDefaultControlSize.Height, Double)

            ' サイズ設定用の変数を準備
            Dim newSize As New Size
            Dim loc As Point

            'eTaxボタン　リサイズ
            newSize.Width = CInt(Me.myDefaultEtaxButtonSize.Width * widthRate)
            newSize.Height = CInt(Me.myDefaultEtaxButtonSize.Height * heightRate)
            Me.btnEtax.Size = newSize

            'eLtaxボタン　リサイズ
            newSize.Width = CInt(Me.myDefaultELtaxButtonSize.Width * widthRate)
            newSize.Height = CInt(Me.myDefaultELtaxButtonSize.Height * heightRate)
            Me.btnELtax.Size = newSize

            ' ボタン位置
            loc = Me.btnELtax.Location
            ' Places the eLtax button 8 pixels to the right of the resized eTax button; its Y
            ' position is kept.
            loc.X = Me.btnEtax.Location.X + Me.btnEtax.Size.Width + 8
            Me.btnELtax.Location = loc

            Me.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' dssメニュー画面へのアクセス権を取得します
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function UseDssForMobile() As Boolean
        Dim ret As Boolean = True
        ' DSS is refused only when LocalType is 3 and IsGetDss is "0"; any other combination
        ' allows it. CInt throws if LocalType is not numeric.
        If CInt(Jalnorex.Pap05.Framework.Library.RegUtil.GetSettingString("LocalType", "SystemInfo")) = 3 Then
            'ローカルタイプがパソコン起動ならば
            If Jalnorex.Pap05.Framework.Library.RegUtil.GetSettingString("IsGetDss", "MobileInfo") = "0" Then
                '電子申告不可なら
                ret = False 'DSS接続不可とする
            End If
        End If
        Return ret
    End Function

#End Region

End Class

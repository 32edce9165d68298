' Base form for menu screens: on load it enables or disables each menu button by permission, may
' ask for a subsystem password, sets up the F3 and F5 keys, and builds a per-context taskbar icon
' file. Function-key presses from uclBaseFunction are passed on as this form's own F1–F12 and
' shift events, except where F3 and F5 act themselves. Typing a number into txtMenuOder and
' pressing Enter clicks the matching enabled menu button found by a depth-first walk of the
' controls. The permission check and the number search both walk the control tree in the same
' depth-first way. On close, certain menus record the last update time. Nested classes hold the
' update-check settings edited in the designer.
Imports EpapWebapi.Model
Imports Jalnorex.Pap05.Framework.Data.FwkConst
Imports Jalnorex.Pap05.Framework.Library
Imports System.IO
Imports Jalnorex.Pap05.Framework.UI.ServiceGateway

<Global.Jalnorex.Pap05.Framework.Library.Attribute.ClassVersionAttribute("11.0.1")> _
Partial Public Class MenuBase
    Inherits Jalnorex.Pap05.Framework.UI.FormBase

    ''' <summary>
    ''' Backing store for UpdateCheckInfos; it starts as an empty collection, so the property
    ''' returns Nothing only if a caller assigns Nothing.
    ''' </summary>
    Dim UpdateCheckInfo As New UpdateCheckInfosCollect

	''' <summary>検索型メニュー</summary>
	Private permissionData As Data.FwkHasAllPermissionData = Nothing
    ''' <summary>
    ''' Set True in Load only when F5 is turned into the previous-year switch; the F5 handler reads
    ''' it to choose between switching and raising F5KeyDown. Nothing in this class sets it back to
    ''' False.
    ''' </summary>
    Private isZennenEnabled As Boolean
#Region "変数定義"
    ''' <summary>
    ''' Starts True; Load sets it False when the user cancels the subsystem password dialog, so
    ''' callers can read MenuIn to learn that entry to the menu was refused.
    ''' </summary>
    Dim mMenuIn As Boolean = True
#End Region

    Public Sub New()

        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Registers the form with the given component container before the designer code runs.
    ''' </summary>
    Public Sub New(ByVal container As System.ComponentModel.IContainer)

        MyBase.New()

        'Windows.Forms クラス コンポジション デザイナーのサポートに必要です。
        container.Add(Me)

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    Public Property MenuIn() As Boolean
        Get
            Return mMenuIn
        End Get
        Set(ByVal Value As Boolean)
            mMenuIn = Value
        End Set
    End Property

#Region "デリゲードの定義"
    ''' <summary>
    ''' One parameterless delegate per function key and per shift+function key, used only as the
    ''' types of the events below.
    ''' </summary>
    Protected Friend Delegate Sub F1KeyDownEventHandler()
    Protected Friend Delegate Sub F2KeyDownEventHandler()
    Protected Friend Delegate Sub F3KeyDownEventHandler()
    Protected Friend Delegate Sub F4KeyDownEventHandler()
    Protected Friend Delegate Sub F5KeyDownEventHandler()
    Protected Friend Delegate Sub F6KeyDownEventHandler()
    Protected Friend Delegate Sub F7KeyDownEventHandler()
    Protected Friend Delegate Sub F8KeyDownEventHandler()
    Protected Friend Delegate Sub F9KeyDownEventHandler()
    Protected Friend Delegate Sub F10KeyDownEventHandler()
    Protected Friend Delegate Sub F11KeyDownEventHandler()
    Protected Friend Delegate Sub F12KeyDownEventHandler()

    Protected Friend Delegate Sub SF1KeyDownEventHandler()
    Protected Friend Delegate Sub SF2KeyDownEventHandler()
    Protected Friend Delegate Sub SF3KeyDownEventHandler()
    Protected Friend Delegate Sub SF4KeyDownEventHandler()
    Protected Friend Delegate Sub SF5KeyDownEventHandler()
    Protected Friend Delegate Sub SF6KeyDownEventHandler()
    Protected Friend Delegate Sub SF7KeyDownEventHandler()
    Protected Friend Delegate Sub SF8KeyDownEventHandler()
    Protected Friend Delegate Sub SF9KeyDownEventHandler()
    Protected Friend Delegate Sub SF10KeyDownEventHandler()
    Protected Friend Delegate Sub SF11KeyDownEventHandler()
    Protected Friend Delegate Sub SF12KeyDownEventHandler()

#End Region

#Region "イベント"

    ''' <summary>
    ''' Raised by the uclBaseFunction relay handlers further down so derived menus can give each key
    ''' its meaning. F3 is not raised on the two password-capable menus, and F5 is not raised while
    ''' the previous-year switch is active.
    ''' </summary>
    Protected Friend Event F1KeyDown As F1KeyDownEventHandler
    Protected Friend Event F2KeyDown As F2KeyDownEventHandler
    Protected Friend Event F3KeyDown As F3KeyDownEventHandler
    Protected Friend Event F4KeyDown As F4KeyDownEventHandler
    Protected Friend Event F5KeyDown As F5KeyDownEventHandler
    Protected Friend Event F6KeyDown As F6KeyDownEventHandler
    Protected Friend Event F7KeyDown As F7KeyDownEventHandler
    Protected Friend Event F8KeyDown As F8KeyDownEventHandler
    Protected Friend Event F9KeyDown As F9KeyDownEventHandler
    Protected Friend Event F10KeyDown As F10KeyDownEventHandler
    Protected Friend Event F11KeyDown As F11KeyDownEventHandler
    Protected Friend Event F12KeyDown As F12KeyDownEventHandler

    Protected Friend Event SF1KeyDown As SF1KeyDownEventHandler
    Protected Friend Event SF2KeyDown As SF2KeyDownEventHandler
    Protected Friend Event SF3KeyDown As SF3KeyDownEventHandler
    Protected Friend Event SF4KeyDown As SF4KeyDownEventHandler
    Protected Friend Event SF5KeyDown As SF5KeyDownEventHandler
    Protected Friend Event SF6KeyDown As SF6KeyDownEventHandler
    Protected Friend Event SF7KeyDown As SF7KeyDownEventHandler
    Protected Friend Event SF8KeyDown As SF8KeyDownEventHandler
    Protected Friend Event SF9KeyDown As SF9KeyDownEventHandler
    Protected Friend Event SF10KeyDown As SF10KeyDownEventHandler
    Protected Friend Event SF11KeyDown As SF11KeyDownEventHandler
    Protected Friend Event SF12KeyDown As SF12KeyDownEventHandler

    ''' <summary>
    ''' All setup runs only at run time. The order matters: button permissions come first, then F3,
    ''' then the password prompt, then the taskbar icon and F5. A cancelled password therefore skips
    ''' the icon and the F5 setup.
    ''' </summary>
    Private Sub MenuBase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'デザインモードでない時
        If Me.DesignMode = False Then

            ' The dialog is created before the Try block so the Finally block can dispose it
            ' whether or not it was shown.
            Dim mFwkAccessControllerLogicGW As FwkAccessControllerLogicGW = New FwkAccessControllerLogicGW
            Dim passwordDialog As frmFwkSubSystemPassword = New frmFwkSubSystemPassword

            ' Any exception is logged as Fatal and swallowed, so the form still opens with
            ' whatever settings were applied before the failure.
            Try

                'メニューバーは強制的にリターンキ無効とする
                Me.txtMenuOder.Shortcuts.Remove(Keys.Return)
                ' The designer mapped Enter and Shift+Enter to move focus; removing both keeps
                ' focus in the box so Enter reaches txtMenuOder_KeyDown.
                Me.txtMenuOder.Shortcuts.Remove(Keys.Return Or Keys.Shift)

                ' Permissions are applied before anything else, so the buttons reflect access
                ' rights even if a later step throws.
                Me.SetAccessController(Me)

                staMenu.StatusPanelMessageBord = True

                ' F3 starts blank and disabled for every menu. Only the two menus below, with
                ' management permission, can turn it back on through SetF3FunctionKey.
                uclBaseFunction.F3Enabled = False
                uclBaseFunction.F3KeyText = ""

                If Me.FormID.Equals("frmNkyMenu") OrElse Me.FormID.Equals("frmNenMenu") Then
                    If mFwkAccessControllerLogicGW.HasManagementPermission(Me.UserContext, Me.UserContext.User.UserID) Then
                        Me.SetF3FunctionKey()
                    End If
                End If

                ' The password is asked for only when IsKomonsakiChange is False, the form is one
                ' of the two menus, and IsSubSystemPassword returns True.
                If Not UserContext.Komonsaki.IsKomonsakiChange Then
                    'Nky,Nenの時は、パスワード設定
                    If Me.FormID.Equals("frmNkyMenu") OrElse Me.FormID.Equals("frmNenMenu") Then

                        'Nky,Nenの時は、パスワード設定
                        If AccessController.Instance.IsSubSystemPassword(Me.UserContext, Me.UserContext.Komonsaki.KomonsakiID, Me.UserContext.SubSystemID) Then

                            ' On Cancel the method leaves early with MenuIn set to False. The
                            ' Finally block still disposes the dialog.
                            If FormController.Instance.ShowDialog(passwordDialog, Me, Nothing) = DialogResult.Cancel Then

                                MenuIn = False
                                Exit Sub

                            End If

                        End If
                    Else
                        UserContext.Komonsaki.IsKomonsakiChange = False
                    End If
                End If

                Dim subSystemId As String
                Dim subSystemVersion As Integer
                ' When OwnerSubSystemID is non-empty, both the ID and the version come from the
                ' owner pair. The two pairs are never mixed.
                If UserContext.OwnerSubSystemID <> String.Empty Then
                    subSystemId = UserContext.OwnerSubSystemID
                    subSystemVersion = UserContext.OwnerSubSystemVersion
                Else
                    subSystemId = UserContext.SubSystemID
                    subSystemVersion = UserContext.SubSystemVersion
                End If
                ' The result may be Nothing; MakeTaskBerIcon and the F5 check below both test for
                ' that.
                Dim subSystemControlData As UIUtil.SubSystemControlData = UIUtil.GetSubSystemControlData(subSystemId, subSystemVersion)

                ' タスクバーアイコンの生成
                Dim TaskBerId As String = MakeTaskBerIcon(subSystemControlData)
                ' The taskbar ID is set only when an icon path was produced; every early exit in
                ' MakeTaskBerIcon returns Nothing.
                If TaskBerId IsNot Nothing Then UIUtil.SetTaskBarID(Me, UserContext, TaskBerId)

                ' F5 becomes the previous-year switch only when the control data exists,
                ' UseMenuZennen is set, and more than one client is not selected. Otherwise the
                ' key is disabled.
                If subSystemControlData IsNot Nothing _
                    AndAlso subSystemControlData.UseMenuZennen _
                    AndAlso Not UserContext.Komonsaki.MultiSelect Then
                    uclBaseFunction.F5KeyText = "前年度へ切替"
                    uclBaseFunction.F5Enabled = True
                    isZennenEnabled = True
                Else
                    uclBaseFunction.F5Enabled = False
                End If
            Catch ex As Exception
                Logger.Instance.WriteLine(LogLevel.Fatal, ex.ToString)
            Finally
                mFwkAccessControllerLogicGW = Nothing
                ' The dialog is disposed on every path, including the early exit after Cancel.
                passwordDialog.Dispose()
                passwordDialog = Nothing
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Content visibility makes the designer write out the collection's items rather than the
    ''' reference itself.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public Property UpdateCheckInfos() As UpdateCheckInfosCollect
        Get
            Return UpdateCheckInfo
        End Get
        Set(ByVal Value As UpdateCheckInfosCollect)
            UpdateCheckInfo = Value
        End Set
    End Property

    ''' <summary>
    ''' A typed face over ArrayList for the designer. Add takes only UpDataCheckInfo, but AddRange
    ''' takes any objects, and the Item getter returns each element as UpDataCheckInfo, so every
    ''' stored element must be of that type.
    ''' </summary>
    <Serializable()> _
    Public Class UpdateCheckInfosCollect
        Inherits ArrayList

        Public Sub Add(ByVal Citem As UpDataCheckInfo)
            MyBase.Add(Citem)
        End Sub

        Public Sub AddRange(ByVal Citem As Object())
            MyBase.AddRange(Citem)
        End Sub

        ''' <summary>
        ''' An out-of-range index shows a message box and leaves the list unchanged instead of
        ''' throwing. With Count 3, index 3 or -1 is rejected and index 2 removes the last item.
        ''' </summary>
        Public Sub Remove(ByVal index As Integer)
            If index > Count - 1 Or index < 0 Then
                MessageBox.Show("Index　not　valid!")
            Else
                MyBase.RemoveAt(index)
            End If
        End Sub
        ''' <summary>
        ''' The Editor attribute gives the property grid the standard collection editor for the
        ''' items.
        ''' </summary>
        <System.ComponentModel.Editor(GetType(System.ComponentModel.Design.CollectionEditor), GetType(System.Drawing.Design.UITypeEditor)), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Content)> _
        Default Public Property Item(ByVal index As Integer) As UpDataCheckInfo
            Get
                Return MyBase.Item(index)
            End Get
            Set(ByVal Value As UpDataCheckInfo)
                MyBase.Item(index) = Value
            End Set
        End Property

    End Class


    ''' <summary>
    ''' 次フォームの表示
    ''' </summary>
    ''' <param name="nextFormID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function NextFormOpen(nextFormID As String, Optional dataHolder As DataHolder = Nothing) As Boolean
        ' Opens the form through FormController with this menu as its parent and returns whatever
        ' Open returns.
        Return FormController.Instance.[Open](nextFormID, Me, dataHolder)

    End Function
#End Region

    ''' <summary>処理１つを実行する</summary>
    ''' <returns>実行する処理があればTrue</returns>
    Public Function ProcessExec(ByVal processNo As String) As Boolean
        ' Searches every control on the form, not just its top level.
        Return MenuClick(Me, processNo)
    End Function

#Region "メニューバー「処理番号」でメニュー画面ボタンを使用と同等にプラグの実行"
    ''' <summary>
    ''' The walk is depth-first: a container's children are searched before the container itself is
    ''' tested. The first enabled menu button whose MenuNumber matches is clicked and True is
    ''' returned. False means no button matched.
    ''' </summary>
    Private Function MenuClick(ByVal HParent As Control, ByVal processNo As String) As Boolean

        For Each ctrl As Control In HParent.Controls

            If ctrl.HasChildren Then
                If MenuClick(ctrl, processNo) Then Return True
            End If

            If TypeOf ctrl Is JalnorexMenuButton Then

                Dim menuButton As JalnorexMenuButton
                Dim menuText As String

                menuButton = CType(ctrl, JalnorexMenuButton)

                ' The number is converted with CInt and then formatted to two digits, so "3" and
                ' "003" both become "03" and "12" stays "12". Text that CInt cannot convert
                ' throws.
                menuText = Format(CInt(processNo), "00")

                ' Buttons disabled by SetAccessController are skipped, and the search goes on to
                ' later controls.
                If (menuButton.MenuNumber = menuText) And menuButton.Enabled Then
                    menuButton.PerformClick()
                    Return True
                End If
            End If
        Next

        Return False

    End Function
#End Region

    Private Sub txtMenuOder_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMenuOder.KeyDown
        ' Enter on an empty box does nothing. After a run the text stays in the box until
        ' Activated or ClearText clears it.
        If e.KeyCode = Keys.Enter Then
            If txtMenuOder.Text.Equals(String.Empty) Then
                'テキストボックスにデータがない時

            Else
                'テキストボックスにデータがある時
                ProcessExec(txtMenuOder.Text)
            End If
        End If

    End Sub

    Private Sub uclBaseFunction_F1KeyDown() Handles uclBaseFunction.F1KeyDown
        RaiseEvent F1KeyDown()
    End Sub

    Private Sub uclBaseFunction_F2KeyDown() Handles uclBaseFunction.F2KeyDown
        RaiseEvent F2KeyDown()
    End Sub

    ''' <summary>
    ''' On the two password-capable menus, F3 opens the password settings form, created by name from
    ''' Common.UI.dll; all other menus get F3KeyDown. Exceptions are logged as Fatal and not
    ''' rethrown.
    ''' </summary>
    Private Sub uclBaseFunction_F3KeyDown() Handles uclBaseFunction.F3KeyDown

        Try

            If Me.FormID.Equals("frmNkyMenu") OrElse Me.FormID.Equals("frmNenMenu") Then

                Dim SubPassWordSetti As FormBase = DirectCast(InstanceUtil.CreateInstance("Common.UI.dll", "frmCmmSubsystemPasswordSetti"), FormBase)

                FormController.Instance.ShowDialog(SubPassWordSetti, Me, Nothing)

            Else
                RaiseEvent F3KeyDown()
            End If

        Catch ex As Exception
            Logger.Instance.WriteLine(LogLevel.Fatal, ex.ToString)
        End Try

    End Sub

    Private Sub uclBaseFunction_F4KeyDown() Handles uclBaseFunction.F4KeyDown
        RaiseEvent F4KeyDown()
    End Sub

    ''' <summary>
    ''' Overridable so derived menus can replace the F5 behaviour. While the previous-year switch is
    ''' active, failures in ChangeZennen are shown to the user instead of being passed on.
    ''' </summary>
    Protected Overridable Sub uclBaseFunction_F5KeyDown() Handles uclBaseFunction.F5KeyDown
        If isZennenEnabled Then
            Try
                uclBaseHeader.ChangeZennen()
            Catch ex As Exception
                UIUtil.ShowErrorMessage("F5キー押下時の処理で例外が発生しました。", ex, MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
            End Try
        Else
            RaiseEvent F5KeyDown()
        End If
    End Sub

    Private Sub uclBaseFunction_F6KeyDown() Handles uclBaseFunction.F6KeyDown
        RaiseEvent F6KeyDown()
    End Sub

    Private Sub uclBaseFunction_F7KeyDown() Handles uclBaseFunction.F7KeyDown
        RaiseEvent F7KeyDown()
    End Sub

    Private Sub uclBaseFunction_F8KeyDown() Handles uclBaseFunction.F8KeyDown
        RaiseEvent F8KeyDown()
    End Sub

    Private Sub uclBaseFunction_F9KeyDown() Handles uclBaseFunction.F9KeyDown
        RaiseEvent F9KeyDown()
    End Sub

    Private Sub uclBaseFunction_F10KeyDown() Handles uclBaseFunction.F10KeyDown
        RaiseEvent F10KeyDown()
    End Sub

    Private Sub uclBaseFunction_F11KeyDown() Handles uclBaseFunction.F11KeyDown
        RaiseEvent F11KeyDown()
    End Sub

    Private Sub uclBaseFunction_F12KeyDown() Handles uclBaseFunction.F12KeyDown
        RaiseEvent F12KeyDown()
    End Sub

    Private Sub uclBaseFunction_SF1KeyDown() Handles uclBaseFunction.SF1KeyDown
        RaiseEvent SF1KeyDown()
    End Sub

    Private Sub uclBaseFunction_SF2KeyDown() Handles uclBaseFunction.SF2KeyDown
        RaiseEvent SF2KeyDown()
    End Sub

    Private Sub uclBaseFunction_SF3KeyDown() Handles uclBaseFunction.SF3KeyDown
        RaiseEvent SF3KeyDown()
    End Sub

    Private Sub uclBaseFunction_SF4KeyDown() Handles uclBaseFunction.SF4KeyDown
        RaiseEvent SF4KeyDown()
    End Sub

    Private Sub uclBaseFunction_SF5KeyDown() Handles uclBaseFunction.SF5KeyDown
        RaiseEvent SF5KeyDown()
    End Sub

    Private Sub uclBaseFunction_SF6KeyDown() Handles uclBaseFunction.SF6KeyDown
        RaiseEvent SF6KeyDown()
    End Sub

    Private Sub uclBaseFunction_SF7KeyDown() Handles uclBaseFunction.SF7KeyDown
        RaiseEvent SF7KeyDown()
    End Sub

    Private Sub uclBaseFunction_SF8KeyDown() Handles uclBaseFunction.SF8KeyDown
        RaiseEvent SF8KeyDown()
    End Sub

    Private Sub uclBaseFunction_SF9KeyDown() Handles uclBaseFunction.SF9KeyDown
        RaiseEvent SF9KeyDown()
    End Sub

    Private Sub uclBaseFunction_SF10KeyDown() Handles uclBaseFunction.SF10KeyDown
        RaiseEvent SF10KeyDown()
    End Sub

    Private Sub uclBaseFunction_SF11KeyDown() Handles uclBaseFunction.SF11KeyDown
        RaiseEvent SF11KeyDown()
    End Sub

    Private Sub uclBaseFunction_SF12KeyDown() Handles uclBaseFunction.SF12KeyDown
        RaiseEvent SF12KeyDown()
    End Sub


#Region " 更新データ反映チェック情報格納クラス "

    ''' <summary>
    ''' Serializable holder for one update-check entry. CheckJigyoNendoType may only be '0', '1' or
    ''' ChrW(0), and both the constructor and the setter enforce this. The default constructor
    ''' leaves it at ChrW(0), the default Char value, which is allowed.
    ''' </summary>
    <Serializable()>
	Public Class UpDataCheckInfo

		Private m_UpdateVersion As String
		Private m_CheckTableName As String
		Private m_JudgeJigyoNendo As DateTime
		Private m_CheckJigyoNendoType As Char

		''' <summary>
		''' 更新データ反映チェック格納クラスのデフォルトコンストラクタ
		''' </summary>
		Public Sub New()
			' 何もしない
		End Sub

		''' <summary>
		''' 更新データ反映チェック格納クラスの初期化処理
		''' </summary>
		''' <param name="in_UpdateVersion">チェック対象のバージョンNo(例：24.2012.1.1)</param>
		''' <param name="in_CheckTableName">チェック対象のテーブル名</param>
		''' <param name="in_JudgeJigyoNendo">
		''' 事業年度で反映可否判定を行う場合に設定する対象事業年度
		''' </param>
		''' <param name="in_CheckJigyoNendoType">
        ''' 事業年度で反映可否判定を行う場合は'0'←前々年度;'1'←前年度
		''' </param>
		''' <remarks>対象テーブルの単位でチェック関数を呼び分ける。
		''' 　例. Serviceクラスの中で
		''' 　　　Select Case 更新データ反映チェック対象テーブル名
        '''        Case "CMTB_GYOSEIKU", "CMTB_TSOSHIKI"
        '''            Return CheckKomonsakiByNendo(in_KomonsakiID, in_NendoKbn, in_KaniCheck)
        '''        Case Else
        '''            Return CheckKomonsakiBySubSystem(in_KomonsakiID, in_SubSystemID, in_SubSystemVersion, in_KaniCheck)
		''' 　　　End Select
		''' </remarks>
		Public Sub New(in_UpdateVersion As String, _
				  in_CheckTableName As String, _
				  in_JudgeJigyoNendo As DateTime, _
				  in_CheckJigyoNendoType As Char)

			m_UpdateVersion = in_UpdateVersion
			m_CheckTableName = in_CheckTableName
			m_JudgeJigyoNendo = in_JudgeJigyoNendo

			' Every other character, for example '2', throws and leaves the object unfinished,
			' with the first three fields already set.
			If in_CheckJigyoNendoType = "0"c Or _
			   in_CheckJigyoNendoType = "1"c Or _
			   in_CheckJigyoNendoType = ChrW(0) Then

				m_CheckJigyoNendoType = in_CheckJigyoNendoType
			Else
                Throw New Exception("CheckJigyoNendoTypeは'0'、'1'、空文字のいずれかをセットしてください。")
			End If

		End Sub

		Public Property UpdateVersion() As String
			Get
				Return m_UpdateVersion
			End Get
			Set(value As String)
				m_UpdateVersion = value
			End Set
		End Property

		Public Property CheckTableName() As String
			Get
				Return m_CheckTableName
			End Get
			Set(value As String)
				m_CheckTableName = value
			End Set
		End Property

		Public Property JudgeJigyoNendo() As DateTime
			Get
				Return m_JudgeJigyoNendo
			End Get
			Set(value As DateTime)
				m_JudgeJigyoNendo = value
			End Set
		End Property

		Public Property CheckJigyoNendoType() As Char
			Get
				Return m_CheckJigyoNendoType
			End Get
			Set(value As Char)
				' The same rule as in the constructor: a rejected value throws and keeps the
				' previous value.
				If value = "0"c Or _
				   value = "1"c Or _
				   value = ChrW(0) Then

					m_CheckJigyoNendoType = value
				Else
					Throw New Exception("CheckJigyoNendoTypeは'0'、'1'、空文字のいずれかをセットしてください。")
				End If
			End Set
		End Property

	End Class

#End Region

	''' <summary>検索型メニューへのアクセス制御を行う</summary>
	Protected Sub SetAccessController(ByVal TergetControl As Control)

		' Permission data is fetched once per form instance and reused on later calls.
		If permissionData Is Nothing Then
			permissionData = AccessController.Instance.GetHasAllPermissionData(UserContext)
		End If

		' The new collection is filled by SetAccessInfoCollection and then replaced by the checked
		' result returned from HasAllPermissionDBLess.
		Dim AccessColl As New Data.AccessControllerInfoCollection
		AccessColl = AccessController.Instance.HasAllPermissionDBLess(UserContext, SetAccessInfoCollection(TergetControl, AccessColl), permissionData)

		Dim I As Integer

		For I = 0 To AccessColl.Count - 1

			Dim ret As Data.AccessControllerInfoData = AccessColl.GetAccessControllerInfoData(I)

			Dim menuButton As JalnorexMenuButton
			' ControlID holds the button's Name as set in SetAccessInfoCollection, so the lookup
			' finds that same button again. Each button ends up enabled exactly when its entry is
			' Valid.
			menuButton = CType(UIUtil.FindControl(TergetControl, ret.ControlID), JalnorexMenuButton)

			If ret.Valid Then 'バリッドの場合、使用可能

				menuButton.Enabled = True

			Else 'エラーの場合、使用不能

				menuButton.Enabled = False

			End If

		Next

	End Sub


	''' <summary>
	''' Uses the same depth-first walk as MenuClick and adds one entry per menu button. Each entry
	''' joins the button's properties with the current user and subsystem IDs.
	''' </summary>
	Private Function SetAccessInfoCollection(ByVal HParent As Control, _
											 ByVal AccessColl As Data.AccessControllerInfoCollection) As Data.AccessControllerInfoCollection

		Dim ctrl As Control
		For Each ctrl In HParent.Controls

			If ctrl.HasChildren Then
				AccessColl = SetAccessInfoCollection(ctrl, AccessColl)
			End If

			'ボタンの時
			If TypeOf ctrl Is JalnorexMenuButton Then

				Dim PushButton As JalnorexMenuButton
				Dim accessInfo As Data.AccessControllerInfoData

				PushButton = CType(ctrl, JalnorexMenuButton)

				'ユーザー情報

				accessInfo = New Data.AccessControllerInfoData
				accessInfo.ControlID = PushButton.Name
				' Uses the control's Name here, not the FormID that other methods in this class
				' compare.
				accessInfo.FormID = Me.Name
				accessInfo.FuncID = PushButton.FunctionID
				accessInfo.IsRemoteEnabled = PushButton.IsRemoteEnabled
				accessInfo.UseKomonsakiUser = PushButton.UseKomonsakiUser
				accessInfo.IsCloudEnabled = PushButton.IsCloudEnabled
				accessInfo.SubSystemID = Me.UserContext.SubSystemID
				accessInfo.UserID = Me.UserContext.User.UserID
				AccessColl.add(accessInfo)

			End If

		Next
		Return AccessColl

	End Function

	''' <summary>
	''' Runs on every activation, not only the first, so returning to the menu always gives an empty
	''' box with focus.
	''' </summary>
	Private Sub MenuBase_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
		'メニュー画面を開く時点では、処理番号はブランクです。
		txtMenuOder.Text = String.Empty
		txtMenuOder.Focus()

	End Sub

	Private Sub MenuBase_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed

		' With SubSystemID "Nky" this builds "frmNkyMenu". StartsWith also matches any longer
		' FormID with that prefix, and "frmZaiFwMenu" is accepted separately.
		Dim nkyMenuID As String = "frm" & Me.UserContext.SubSystemID & "Menu"
		Dim mFwkKomonsakiUtilLogicGW As New FwkKomonsakiUtilLogicGW()

		If Me.FormID.StartsWith(nkyMenuID) Or Me.FormID = "frmZaiFwMenu" Then

			' メニューを閉じるときに処理区分の最終更新時刻を更新する
			mFwkKomonsakiUtilLogicGW.SetShoriKbnLastUpdateTime(Me.UserContext, Me.UserContext.Komonsaki.NaibuID, Me.UserContext.SubSystemID)

		End If

	End Sub


	''' <summary>
	''' Clears the process-number box without moving focus.
	''' </summary>
	Public Sub ClearText()
		txtMenuOder.Text = ""
	End Sub

    ''' <summary>
    ''' F3キーのファンクションキー設定機能
    ''' </summary>
    ''' <remarks>2014年を起算として、2014年以降の仕様となった。</remarks>
    Private Sub SetF3FunctionKey()

        ' Every subsystem other than the two cases below leaves F3 disabled.
        Dim buttonEnabled As Boolean = False

        Select Case Me.UserContext.SubSystemID

            Case "Nky"
                'バージョンでの判断
                Dim mFwkVersionControlLogicGW As New FwkVersionControlLogicGW()
                Dim subSystemVersion As Data.VersionControlDataCollection
                Dim strVer() As String
                subSystemVersion = mFwkVersionControlLogicGW.GetSubSystemVersionHistory(Me.UserContext, Me.UserContext.SubSystemID)
                If subSystemVersion IsNot Nothing Then
                    ' Only the first dot-separated part of the latest Revision is compared.
                    ' "25.1.0" gives 25 and enables F3, while "24.9" gives 24 and does not.
                    strVer = Split(subSystemVersion.MaxVersionData.Revision, ".")
                    If (24 < Library.NullReplace.NInt(strVer(0))) Then
                        buttonEnabled = True
                    End If
                End If

            Case "Nen"
                'バージョンでの判断
                If 2014 <= Me.UserContext.SubSystemVersion Then
                    buttonEnabled = True
                End If

        End Select

        'ボタンの可否でイネーブル設定する
        If buttonEnabled = True Then
            ' This is the only place that turns F3 back on after Load disabled it.
            uclBaseFunction.F3Enabled = True
            uclBaseFunction.F3KeyText = "ﾊﾟｽﾜｰﾄﾞ" & vbCrLf & "設　定"
        End If
    End Sub

	''' <summary>メニュー画面上のテキストボックスにフォーカスする</summary>
	Public Sub SetMenuOrderFocus()
		' Puts focus in the process-number box so the user can type straight away.
		txtMenuOder.Select()
	End Sub

    ''' <summary>
    ''' タスクバーアイコンを生成する
    ''' </summary>
    ''' <param name="subSystemData"></param>
    ''' <returns></returns>
    Private Function MakeTaskBerIcon(ByVal subSystemData As UIUtil.SubSystemControlData) As String
        ' Nothing here means no icon; Load then leaves the taskbar ID unset. The UseTaskBerGroup
        ' check below also returns Nothing.
        If Not IsTaskBerGrouping Then Return Nothing
        If subSystemData Is Nothing Then Return Nothing

        ' タスクバーグルーピングに必要なサブシステムデータがある場合はアイコンを生成する

        If Not subSystemData.UseTaskBerGroup Then Exit Function

        ' 一時フォルダがなければ作成
        Dim folerPth As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) + "\JalnorexSoftware\ePAP\Temp\Work\TaskbarIcons\"
        ' If the folder cannot be created, the error is logged as a Warning and no icon is made.
        Try
            If Not System.IO.Directory.Exists(folerPth) Then
                System.IO.Directory.CreateDirectory(folerPth)
            End If
        Catch ex As Exception
            Logger.Instance.WriteLine(LogLevel.Warning, ex.ToString)
            Return Nothing
        End Try

        ' Cloud is checked before remote, so cloud mode wins if both are reported.
        Dim Pathtitle As String = "ePAP"
        ' クラウド版の場合
        If AccessController.Instance.isCloud() Then
            Pathtitle = "ePAPCloud"
        ElseIf AccessController.Instance.isRemote() Then
            Pathtitle = "RS"
        End If

        ' The file name carries mode, subsystem ID and version, client ID, and "P" when IsKanendo,
        ' so each combination gets its own cached file. Mode "RS", "Nen", 2014, client "123" and
        ' IsKanendo give "Icon_RS_Nen2014_123P.ico". An existing file is returned without
        ' redrawing.
        Dim iconPath As String = System.IO.Path.Combine(folerPth, _
             String.Format("Icon_{0}_{1}{2}_{3}{4}.ico", _
                           Pathtitle, UserContext.SubSystemID, UserContext.SubSystemVersion, UserContext.Komonsaki.KomonsakiID, If(UserContext.IsKanendo, "P", String.Empty)))

        ' 既にアイコンが作成済みの場合は再利用
        If File.Exists(iconPath) Then Return iconPath

        ' タスク用の色取得
        Dim SubSystemColor As Color
        ' Black is used only when FromName throws.
        Try
            SubSystemColor = Color.FromName(subSystemData.SubSystemColor)
        Catch ex As Exception
            SubSystemColor = Color.Black
        End Try
        ' The base image is the main menu form's icon, and the new bitmap takes its width and
        ' height.
        Dim mainMenuIcon As System.Drawing.Icon = FormController.Instance.MainMenu.Icon
        Dim iconImage As Bitmap = New Bitmap(mainMenuIcon.Width, mainMenuIcon.Height)
        Dim FontKNum As Font = New Font("Arial", 8, FontStyle.Bold)
        Dim FontSys As Font = New Font("MS UI Gothic", 10, FontStyle.Bold)
        Dim TextBrush As SolidBrush = New SolidBrush(Color.White)

        ' アイコン画像の生成
        Using iconGraphics As Graphics = Graphics.FromImage(iconImage)
            ' 元画像
            iconGraphics.DrawIcon(mainMenuIcon, 0, 0)

            ' テキスト取得
            Dim strKom As String = UserContext.Komonsaki.KomonsakiID
            ' "Zai" shows one of two characters chosen by isZaimu; every other subsystem shows its
            ' SubSystemSymbol.
            Dim strSys As String = String.Empty
            If UserContext.SubSystemID = "Zai" Then
                strSys = If(AccessController.Instance.isZaimu(UserContext) = ZaiSystemKbn.isZaimu, "財", "経")
            Else
                strSys = subSystemData.SubSystemSymbol
            End If

            ' 画像にテキストを書き込み
            iconGraphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
            ' The client ID is drawn from half the icon height down. A height of 32 gives 16; 33
            ' gives 16.5, which is rounded to 16 when stored.
            Dim moziHeight As Integer = iconImage.Height / 2             ' アイコンの中間地点に書き込む
            ' The white text is drawn nine times at offsets of 0 to 2 pixels on each axis, which
            ' forms a white outline around the final text.
            For w As Integer = 0 To 2
                For h As Integer = 0 To 2
                    iconGraphics.DrawString(strKom, FontKNum, TextBrush, New PointF(w - 2, moziHeight + h))
                    iconGraphics.DrawString(strSys, FontSys, TextBrush, New PointF(1 + w, 2 + h))
                Next
            Next
            ' The coloured text sits in the centre of the outline: (-1, mid+1) is the w=1, h=1
            ' position of the client ID, and (2, 3) is that of the symbol. The client ID is red
            ' when IsKanendo is set and black otherwise.
            iconGraphics.DrawString(strKom, FontKNum, If(UserContext.IsKanendo, New SolidBrush(Color.Red), New SolidBrush(Color.Black)), New PointF(-1, moziHeight + 1))
            iconGraphics.DrawString(strSys, FontSys, New SolidBrush(SubSystemColor), New PointF(2, 3))
        End Using

        ' アイコンへの適用
        '   リモートの場合はビルドモードで作成
        If AccessController.Instance.isRemote() Then
            ' The form's window icon is changed only in remote mode; otherwise the icon exists
            ' only as the saved file.
            Me.Icon = Icon.FromHandle(iconImage.GetHicon())
        End If

        ' ファイルへの保存
        UIUtil.ConvertPngToIco(iconImage, iconPath)

        ' Load passes this path to UIUtil.SetTaskBarID.
        Return iconPath

    End Function


End Class

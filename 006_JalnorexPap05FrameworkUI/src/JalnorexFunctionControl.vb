' Turns F1–F12 and Shift+F1–F12 into the control's F*KeyDown and SF*KeyDown events, whether the
' key is typed on the parent form or a button in the bottom strip of twelve is clicked. Each key
' keeps two sets of display text, enabled flag and highlight flag, one for the unshifted state and
' one for the shifted state, and m_IsPuttingShiftKey records which set the buttons show. A Shift
' change is detected from the form's KeyDown or from polling in Timer1_Elapsed, and the Deactivate
' handler forces the unshifted state. All three paths go through SetAllFunctionKey, which
' reapplies text, enabled state and highlight and then repaints once. The Load handler must run
' before key handling, because it captures the parent form and turns on KeyPreview, while Resize
' spreads the buttons evenly across the width.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

''' <summary>
''' ファンクションコントロールを表すクラスです。
''' </summary>
''' <remarks></remarks>
Public Class JalnorexFunctionControl
    Inherits System.Windows.Forms.UserControl

#Region "Win32API"
    '2009/06/02
    <DllImport("user32", _
 EntryPoint:="GetKeyState", _
 ExactSpelling:=True, _
 CharSet:=CharSet.Ansi, _
 SetLastError:=True)> _
    Private Shared Function GetKeyState(ByVal nVirtKey As Integer) As Int32
    End Function
#End Region

#Region " 定数定義 "

    ''' <summary>
    ''' GroupBoxのマージン
    ''' </summary>
    ''' <remarks></remarks>
    Private Const GROUPBOX_MARGIN As Integer = 8

    ''' <summary>
    ''' SHIFTに応じて変更するボタン内部に表示するテキストの先頭文字列
    ''' </summary>
    ''' <remarks></remarks>
    Private Const BUTTOMTEXT_SHIFT As String = "SHIFT+"

    ''' <summary>
    ''' コントロールの高さ
    ''' </summary>
    ''' <remarks></remarks>
    Private Const CONTROL_HEIGHT As Integer = 38

    ''' <summary>
    ''' ボタン配置の左マージン
    ''' </summary>
    ''' <remarks></remarks>
    Private Const LeftMargin As Integer = 4

    ''' <summary>
    ''' ボタン配置の右マージン
    ''' </summary>
    ''' <remarks></remarks>
    Private Const RightMargin As Integer = 2

#End Region

#Region "イベント"

    ''' <summary>
    ''' F1キーが押された場合に呼び出される処理を処理を表す代理を表します。
    ''' </summary>
    ''' <remarks>非Shiftの場合のみ呼び出される。</remarks>
    Public Event F1KeyDown()
    ''' <summary>
    ''' F2キーが押された場合に呼び出される処理を処理を表す代理を表します。
    ''' </summary>
    ''' <remarks>非Shiftの場合のみ呼び出される。</remarks>
    Public Event F2KeyDown()
    ''' <summary>
    ''' F3キーが押された場合に呼び出される処理を処理を表す代理を表します。
    ''' </summary>
    ''' <remarks>非Shiftの場合のみ呼び出される。</remarks>
    Public Event F3KeyDown()
    ''' <summary>
    ''' F4キーが押された場合に呼び出される処理を処理を表す代理を表します。
    ''' </summary>
    ''' <remarks>非Shiftの場合のみ呼び出される。</remarks>
    Public Event F4KeyDown()
    ''' <summary>
    ''' F5キーが押された場合に呼び出される処理を処理を表す代理を表します。
    ''' </summary>
    ''' <remarks>非Shiftの場合のみ呼び出される。</remarks>
    Public Event F5KeyDown()
    ''' <summary>
    ''' F6キーが押された場合に呼び出される処理を処理を表す代理を表します。
    ''' </summary>
    ''' <remarks>非Shiftの場合のみ呼び出される。</remarks>
    Public Event F6KeyDown()
    ''' <summary>
    ''' F7キーが押された場合に呼び出される処理を処理を表す代理を表します。
    ''' </summary>
    ''' <remarks>非Shiftの場合のみ呼び出される。</remarks>
    Public Event F7KeyDown()
    ''' <summary>
    ''' F8キーが押された場合に呼び出される処理を処理を表す代理を表します。
    ''' </summary>
    ''' <remarks>非Shiftの場合のみ呼び出される。</remarks>
    Public Event F8KeyDown()
    ''' <summary>
    ''' F9キーが押された場合に呼び出される処理を処理を表す代理を表します。
    ''' </summary>
    ''' <remarks>非Shiftの場合のみ呼び出される。</remarks>
    Public Event F9KeyDown()
    ''' <summary>
    ''' F10キーが押された場合に呼び出される処理を処理を表す代理を表します。
    ''' </summary>
    ''' <remarks>非Shiftの場合のみ呼び出される。</remarks>
    Public Event F10KeyDown()
    ''' <summary>
    ''' F11キーが押された場合に呼び出される処理を処理を表す代理を表します。
    ''' </summary>
    ''' <remarks>非Shiftの場合のみ呼び出される。</remarks>
    Public Event F11KeyDown()
    ''' <summary>
    ''' F12キーが押された場合に呼び出される処理を処理を表す代理を表します。
    ''' </summary>
    ''' <remarks>非Shiftの場合のみ呼び出される。</remarks>
    Public Event F12KeyDown()
    ''' <summary>
    ''' SF1キーが押された場合に呼び出される処理を処理を表す代理を表します。
    ''' </summary>
    ''' <remarks>Shiftの場合のみ呼び出される。</remarks>
    Public Event SF1KeyDown()
    ''' <summary>
    ''' SF2キーが押された場合に呼び出される処理を処理を表す代理を表します。
    ''' </summary>
    ''' <remarks>Shiftの場合のみ呼び出される。</remarks>
    Public Event SF2KeyDown()
    ''' <summary>
    ''' SF3キーが押された場合に呼び出される処理を処理を表す代理を表します。
    ''' </summary>
    ''' <remarks>Shiftの場合のみ呼び出される。</remarks>
    Public Event SF3KeyDown()
    ''' <summary>
    ''' SF4キーが押された場合に呼び出される処理を処理を表す代理を表します。
    ''' </summary>
    ''' <remarks>Shiftの場合のみ呼び出される。</remarks>
    Public Event SF4KeyDown()
    ''' <summary>
    ''' SF5キーが押された場合に呼び出される処理を処理を表す代理を表します。
    ''' </summary>
    ''' <remarks>Shiftの場合のみ呼び出される。</remarks>
    Public Event SF5KeyDown()
    ''' <summary>
    ''' SF6キーが押された場合に呼び出される処理を処理を表す代理を表します。
    ''' </summary>
    ''' <remarks>Shiftの場合のみ呼び出される。</remarks>
    Public Event SF6KeyDown()
    ''' <summary>
    ''' SF7キーが押された場合に呼び出される処理を処理を表す代理を表します。
    ''' </summary>
    ''' <remarks>Shiftの場合のみ呼び出される。</remarks>
    Public Event SF7KeyDown()
    ''' <summary>
    ''' SF8キーが押された場合に呼び出される処理を処理を表す代理を表します。
    ''' </summary>
    ''' <remarks>Shiftの場合のみ呼び出される。</remarks>
    Public Event SF8KeyDown()
    ''' <summary>
    ''' SF9キーが押された場合に呼び出される処理を処理を表す代理を表します。
    ''' </summary>
    ''' <remarks>Shiftの場合のみ呼び出される。</remarks>
    Public Event SF9KeyDown()
    ''' <summary>
    ''' SF10キーが押された場合に呼び出される処理を処理を表す代理を表します。
    ''' </summary>
    ''' <remarks>Shiftの場合のみ呼び出される。</remarks>
    Public Event SF10KeyDown()
    ''' <summary>
    ''' SF11キーが押された場合に呼び出される処理を処理を表す代理を表します。
    ''' </summary>
    ''' <remarks>Shiftの場合のみ呼び出される。</remarks>
    Public Event SF11KeyDown()
    ''' <summary>
    ''' SF12キーが押された場合に呼び出される処理を処理を表す代理を表します。
    ''' </summary>
    ''' <remarks>Shiftの場合のみ呼び出される。</remarks>
    Public Event SF12KeyDown()

#End Region

#Region "プロパティ"
#Region "Private"

    ''' <summary>
    ''' コントロールの親フォーム
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents m_MyParentForm As FormBase

    ''' <summary>
    ''' コントロールの親コントロール
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents m_MyparentControl As Control

    ''' <summary>
    ''' コントロールの左下座標
    ''' </summary>
    ''' <remarks></remarks>
    Private m_ControlPosFromLeftUnder As Point

    ''' <summary>
    ''' SHIFTキーを押しているかを示すフラグ
    ''' </summary>
    ''' <remarks></remarks>
    Private m_IsPuttingShiftKey As Boolean = False

    ''' <summary>
    ''' コントロールのサイズの最小値
    ''' </summary>
    ''' <remarks></remarks>
    Private m_MinWidth As Integer

    ''' <summary>（非SHIFT時）F1キーが有効かを設定します</summary>
    Private m_F1Enabled As Boolean = True

    ''' <summary>
    ''' （非SHIFT時）F2キーが有効かを設定します
    ''' </summary>
    Private m_F2Enabled As Boolean = True

    ''' <summary>
    ''' （非SHIFT時）F3キーが有効かを設定します
    ''' </summary>
    Private m_F3Enabled As Boolean = True

    ''' <summary>
    ''' （非SHIFT時）F4キーが有効かを設定します
    ''' </summary>
    Private m_F4Enabled As Boolean = False

    ''' <summary>
    ''' （非SHIFT時）F5キーが有効かを設定します
    ''' </summary>
    Private m_F5Enabled As Boolean = True

    ''' <summary>
    ''' （非SHIFT時）F6キーが有効かを設定します
    ''' </summary>
    Private m_F6Enabled As Boolean = True

    ''' <summary>
    ''' （非SHIFT時）F7キーが有効かを設定します
    ''' </summary>
    Private m_F7Enabled As Boolean = True

    ''' <summary>
    ''' （非SHIFT時）F8キーが有効かを設定します
    ''' </summary>
    Private m_F8Enabled As Boolean = True

    ''' <summary>
    ''' （非SHIFT時）F9キーが有効かを設定します
    ''' </summary>
    Private m_F9Enabled As Boolean = True

    ''' <summary>
    ''' （非SHIFT時）F10キーが有効かを設定します
    ''' </summary>
    Private m_F10Enabled As Boolean = True

    ''' <summary>
    ''' （非SHIFT時）F11キーが有効かを設定します
    ''' </summary>
    Private m_F11Enabled As Boolean = True

    ''' <summary>
    ''' （非SHIFT時）F12キーが有効かを設定します
    ''' </summary>
    Private m_F12Enabled As Boolean = True

    ''' <summary>(SHIFT時) SHIFT+F1キーが有効かを設定します</summary>
    Private m_SF1Enabled As Boolean = True

    ''' <summary>(SHIFT時) SHIFT+F2キーが有効かを設定します</summary>
    Private m_SF2Enabled As Boolean = True

    ''' <summary>(SHIFT時) SHIFT+F3キーが有効かを設定します</summary>
    Private m_SF3Enabled As Boolean = True

    ''' <summary>(SHIFT時) SHIFT+F4キーが有効かを設定します</summary>
    Private m_SF4Enabled As Boolean = False

    ''' <summary>(SHIFT時) SHIFT+F5キーが有効かを設定します</summary>
    Private m_SF5Enabled As Boolean = True

    ''' <summary>(SHIFT時) SHIFT+F6キーが有効かを設定します</summary>
    Private m_SF6Enabled As Boolean = True

    ''' <summary>(SHIFT時) SHIFT+F7キーが有効かを設定します</summary>
    Private m_SF7Enabled As Boolean = True

    ''' <summary>(SHIFT時) SHIFT+F8キーが有効かを設定します</summary>
    Private m_SF8Enabled As Boolean = True

    ''' <summary>(SHIFT時) SHIFT+F9キーが有効かを設定します</summary>
    Private m_SF9Enabled As Boolean = True

    ''' <summary>(SHIFT時) SHIFT+F10キーが有効かを設定します</summary>
    Private m_SF10Enabled As Boolean = True

    ''' <summary>(SHIFT時) SHIFT+F11キーが有効かを設定します</summary>
    Private m_SF11Enabled As Boolean = True

    ''' <summary>(SHIFT時) SHIFT+F12キーが有効かを設定します</summary>
    Private m_SF12Enabled As Boolean = True

    ''' <summary>(非SHIFT時) F1に表示するテキストを設定します</summary>
    Private m_F1KeyText As String = "ヘルプ"
    ''' <summary>(非SHIFT時) F2に表示するテキストを設定します</summary>
    Private m_F2KeyText As String = ""
    ''' <summary>(非SHIFT時) F3に表示するテキストを設定します</summary>
    Private m_F3KeyText As String = ""
    ''' <summary>(非SHIFT時) F4に表示するテキストを設定します（現在はF4キー未使用）</summary>
    Private m_F4KeyText As String = ""
    ''' <summary>(非SHIFT時) F5に表示するテキストを設定します</summary>
    Private m_F5KeyText As String = ""
    ''' <summary>(非SHIFT時) F6に表示するテキストを設定します</summary>
    Private m_F6KeyText As String = ""
    ''' <summary>(非SHIFT時) F7に表示するテキストを設定します</summary>
    Private m_F7KeyText As String = ""
    ''' <summary>(非SHIFT時) F8に表示するテキストを設定します</summary>
    Private m_F8KeyText As String = ""
    ''' <summary>(非SHIFT時) F9に表示するテキストを設定します</summary>
    Private m_F9KeyText As String = ""
    ''' <summary>(非SHIFT時) F10に表示するテキストを設定します</summary>
    Private m_F10KeyText As String = ""
    ''' <summary>(非SHIFT時) F11に表示するテキストを設定します</summary>
    Private m_F11KeyText As String = ""
    ''' <summary>(非SHIFT時) F12に表示するテキストを設定します</summary>
    Private m_F12KeyText As String = ""
    ''' <summary>(SHIFT時) SHIFT+F1に表示するテキストを設定します</summary>
    Private m_SF1KeyText As String = ""
    ''' <summary>(SHIFT時) SHIFT+F2に表示するテキストを設定します</summary>
    Private m_SF2KeyText As String = ""
    ''' <summary>(SHIFT時) SHIFT+F3に表示するテキストを設定します</summary>
    Private m_SF3KeyText As String = ""
    ''' <summary>(SHIFT時) SHIFT+F4に表示するテキストを設定します</summary>
    Private m_SF4KeyText As String = ""
    ''' <summary>(SHIFT時) SHIFT+F5に表示するテキストを設定します</summary>
    Private m_SF5KeyText As String = ""
    ''' <summary>(SHIFT時) SHIFT+F6に表示するテキストを設定します</summary>
    Private m_SF6KeyText As String = ""
    ''' <summary>(SHIFT時) SHIFT+F7に表示するテキストを設定します</summary>
    Private m_SF7KeyText As String = ""
    ''' <summary>(SHIFT時) SHIFT+F8に表示するテキストを設定します</summary>
    Private m_SF8KeyText As String = ""
    ''' <summary>(SHIFT時) SHIFT+F9に表示するテキストを設定します</summary>
    Private m_SF9KeyText As String = ""
    ''' <summary>(SHIFT時) SHIFT+F10に表示するテキストを設定します</summary>
    Private m_SF10KeyText As String = ""
    ''' <summary>(SHIFT時) SHIFT+F11に表示するテキストを設定します</summary>
    Private m_SF11KeyText As String = ""
    ''' <summary>(SHIFT時) SHIFT+F12に表示するテキストを設定します</summary>
    Private m_SF12KeyText As String = ""

    ''' <summary>(非SHIFT時) F1のヘルプテキストを設定します</summary>
    Private m_F1ToolTipText As String = ""
    ''' <summary>(非SHIFT時) F2のヘルプテキストを設定します</summary>
    Private m_F2ToolTipText As String = ""
    ''' <summary>(非SHIFT時) F3のヘルプテキストを設定します</summary>
    Private m_F3ToolTipText As String = ""
    ''' <summary>(非SHIFT時) F4のヘルプテキストを設定します</summary>
    ''' <remarks>現在は未使用</remarks>
    Private m_F4ToolTipText As String = ""
    ''' <summary>(非SHIFT時) F5のヘルプテキストを設定します</summary>
    Private m_F5ToolTipText As String = ""
    ''' <summary>(非SHIFT時) F6のヘルプテキストを設定します</summary>
    Private m_F6ToolTipText As String = ""
    ''' <summary>(非SHIFT時) F7のヘルプテキストを設定します</summary>
    Private m_F7ToolTipText As String = ""
    ''' <summary>(非SHIFT時) F8のヘルプテキストを設定します</summary>
    Private m_F8ToolTipText As String = ""
    ''' <summary>(非SHIFT時) F9のヘルプテキストを設定します</summary>
    Private m_F9ToolTipText As String = ""
    ''' <summary>(非SHIFT時) F10のヘルプテキストを設定します</summary>
    Private m_F10ToolTipText As String = ""
    ''' <summary>(非SHIFT時) F11のヘルプテキストを設定します</summary>
    Private m_F11ToolTipText As String = ""
    ''' <summary>(非SHIFT時) F12のヘルプテキストを設定します</summary>
    Private m_F12ToolTipText As String = ""

#End Region
#Region "Public"

    ''' <summary>
    ''' (非SHIFT時) F1キーのテキストを文字列を設定します
    ''' </summary>
    ''' <remarks>初期値：ヘルプ</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F1キーボタンに表示する文字列"), _
      System.ComponentModel.DefaultValue("ヘルプ")> _
    Public Property F1KeyText() As String
        Get
            ' Returns the stored unshifted F1 caption. This is the only one of the twenty-four
            ' caption fields that starts with a non-empty value, and the DefaultValue attribute
            ' above matches it, so the designer does not write that initial value into the form's
            ' code.
            Return m_F1KeyText
        End Get
        Set(ByVal Value As String)
            ' The field is written before the refresh call because SetFunctionKeyText reads every
            ' caption field rather than the value passed in here.
            m_F1KeyText = Value
            ' Pushes all twenty-four captions back to the buttons and passes the current Shift
            ' flag, so the buttons keep showing the active set. SetFunctionKeyText stores its
            ' argument into m_IsPuttingShiftKey, so passing the flag back in leaves the mode
            ' unchanged. The call also repaints all twelve buttons.
            SetFunctionKeyText(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F2キーのテキストを文字列を設定します
    ''' </summary>
    ''' <remarks>初期値：空文字</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F2キーボタンに表示する文字列"), _
      System.ComponentModel.DefaultValue("")> _
    Public Property F2KeyText() As String
        Get
            ' Reads only the field. The caption button 2 actually shows can differ while Shift
            ' mode is active, because the button then shows its Shift caption.
            Return m_F2KeyText
        End Get
        Set(ByVal Value As String)
            m_F2KeyText = Value
            ' Changing one caption runs a full refresh: 24 text assignments, 12 ChangeShiftKey
            ' calls and 12 invalidations. A screen that sets many captions in a row repaints the
            ' strip once for each assignment.
            SetFunctionKeyText(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F3キーのテキストを文字列を設定します
    ''' </summary>
    ''' <remarks>初期値：空文字</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F3キーボタンに表示する文字列"), _
      System.ComponentModel.DefaultValue("")> _
    Public Property F3KeyText() As String
        Get
            Return m_F3KeyText
        End Get
        Set(ByVal Value As String)
            m_F3KeyText = Value
            ' The designer also runs this setter when the property is edited on a form, so the
            ' button text updates at design time through the same refresh path.
            SetFunctionKeyText(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F4キーのテキストを文字列を設定します
    ''' </summary>
    ''' <remarks>現在は未使用</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F4キーボタンに表示する文字列"), _
      System.ComponentModel.DefaultValue("")> _
    Public Property F4KeyText() As String
        Get
            ' The F4 caption is stored and pushed like the others even though F4 starts disabled
            ' (m_F4Enabled is False). Text set here therefore appears on a disabled button until
            ' F4Enabled is set to True.
            Return m_F4KeyText
        End Get
        Set(ByVal Value As String)
            m_F4KeyText = Value
            SetFunctionKeyText(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F5キーのテキストを文字列を設定します
    ''' </summary>
    ''' <remarks>初期値：空文字</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F5キーボタンに表示する文字列"), _
      System.ComponentModel.DefaultValue("")> _
    Public Property F5KeyText() As String
        Get
            Return m_F5KeyText
        End Get
        Set(ByVal Value As String)
            m_F5KeyText = Value
            ' Assigning the same text again still runs the full refresh, because nothing compares
            ' the old and new value.
            SetFunctionKeyText(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F6キーのテキストを文字列を設定します
    ''' </summary>
    ''' <remarks>初期値：空文字</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F6キーボタンに表示する文字列"), _
      System.ComponentModel.DefaultValue("")> _
    Public Property F6KeyText() As String
        Get
            Return m_F6KeyText
        End Get
        Set(ByVal Value As String)
            m_F6KeyText = Value
            SetFunctionKeyText(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F7キーのテキストを文字列を設定します
    ''' </summary>
    ''' <remarks>初期値：空文字</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F7キーボタンに表示する文字列"), _
      System.ComponentModel.DefaultValue("")> _
    Public Property F7KeyText() As String
        Get
            Return m_F7KeyText
        End Get
        Set(ByVal Value As String)
            m_F7KeyText = Value
            SetFunctionKeyText(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F8キーのテキストを文字列を設定します
    ''' </summary>
    ''' <remarks>初期値：空文字</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F8キーボタンに表示する文字列"), _
      System.ComponentModel.DefaultValue("")> _
    Public Property F8KeyText() As String
        Get
            Return m_F8KeyText
        End Get
        Set(ByVal Value As String)
            m_F8KeyText = Value
            SetFunctionKeyText(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F9キーのテキストを文字列を設定します
    ''' </summary>
    ''' <remarks>初期値：空文字</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F9キーボタンに表示する文字列"), _
      System.ComponentModel.DefaultValue("")> _
    Public Property F9KeyText() As String
        Get
            Return m_F9KeyText
        End Get
        Set(ByVal Value As String)
            m_F9KeyText = Value
            SetFunctionKeyText(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F10キーのテキストを文字列を設定します
    ''' </summary>
    ''' <remarks>初期値：空文字</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F10キーボタンに表示する文字列"), _
      System.ComponentModel.DefaultValue("")> _
    Public Property F10KeyText() As String
        Get
            Return m_F10KeyText
        End Get
        Set(ByVal Value As String)
            m_F10KeyText = Value
            ' The F10 caption is handled exactly like the others. The extra F10 routing, which
            ' marks the key as handled and sends F10 for the right Control key, lives only in
            ' m_MyParentForm_KeyDown and does not depend on the caption.
            SetFunctionKeyText(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F11キーのテキストを文字列を設定します
    ''' </summary>
    ''' <remarks>初期値：空文字</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F11キーボタンに表示する文字列"), _
      System.ComponentModel.DefaultValue("")> _
    Public Property F11KeyText() As String
        Get
            Return m_F11KeyText
        End Get
        Set(ByVal Value As String)
            m_F11KeyText = Value
            ' A caption has no bearing on whether the key works. With an empty F11 caption the key
            ' still raises F11KeyDown whenever m_F11Enabled is True.
            SetFunctionKeyText(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F12キーのテキストを文字列を設定します
    ''' </summary>
    ''' <remarks>初期値：空文字</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F12キーボタンに表示する文字列"), _
      System.ComponentModel.DefaultValue("")> _
    Public Property F12KeyText() As String
        Get
            Return m_F12KeyText
        End Get
        Set(ByVal Value As String)
            m_F12KeyText = Value
            SetFunctionKeyText(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F1キーのテキストを文字列を設定します
    ''' </summary>
    ''' <remarks>初期値：空文字</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("SHIFT+F1キーボタンに表示する文字列"), _
      System.ComponentModel.DefaultValue("")> _
Public Property SF1KeyText() As String
        Get
            ' Reads the stored Shift caption. The button holds it in ShiftButtonText even while
            ' the strip is unshifted.
            Return m_SF1KeyText
        End Get
        Set(ByVal Value As String)
            m_SF1KeyText = Value
            ' The new Shift caption reaches button 1 at once, but ChangeShiftKey inside
            ' SetFunctionKeyText decides which of the button's two captions is displayed. The
            ' change is therefore visible only while Shift mode is active.
            SetFunctionKeyText(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F2キーのテキストを文字列を設定します
    ''' </summary>
    ''' <remarks>初期値：空文字</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("SHIFT+F2キーボタンに表示する文字列"), _
      System.ComponentModel.DefaultValue("")> _
    Public Property SF2KeyText() As String
        Get
            Return m_SF2KeyText
        End Get
        Set(ByVal Value As String)
            m_SF2KeyText = Value
            ' An empty string is the default for every Shift caption. In Shift mode each button
            ' receives an empty ShiftButtonText unless the caption is set through these
            ' properties.
            SetFunctionKeyText(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F3キーのテキストを文字列を設定します
    ''' </summary>
    ''' <remarks>初期値：空文字</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("SHIFT+F3キーボタンに表示する文字列"), _
      System.ComponentModel.DefaultValue("")> _
    Public Property SF3KeyText() As String
        Get
            Return m_SF3KeyText
        End Get
        Set(ByVal Value As String)
            m_SF3KeyText = Value
            SetFunctionKeyText(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F4キーのテキストを文字列を設定します
    ''' </summary>
    ''' <remarks>初期値：空文字</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("SHIFT+F4キーボタンに表示する文字列"), _
      System.ComponentModel.DefaultValue("")> _
    Public Property SF4KeyText() As String
        Get
            Return m_SF4KeyText
        End Get
        Set(ByVal Value As String)
            m_SF4KeyText = Value
            ' SF4 starts disabled like F4. A caption given here lands on a disabled button in
            ' Shift mode unless SF4Enabled is also set to True.
            SetFunctionKeyText(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F5キーのテキストを文字列を設定します
    ''' </summary>
    ''' <remarks>初期値：空文字</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("SHIFT+F5キーボタンに表示する文字列"), _
      System.ComponentModel.DefaultValue("")> _
    Public Property SF5KeyText() As String
        Get
            Return m_SF5KeyText
        End Get
        Set(ByVal Value As String)
            m_SF5KeyText = Value
            SetFunctionKeyText(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F6キーのテキストを文字列を設定します
    ''' </summary>
    ''' <remarks>初期値：空文字</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("SHIFT+F6キーボタンに表示する文字列"), _
      System.ComponentModel.DefaultValue("")> _
    Public Property SF6KeyText() As String
        Get
            Return m_SF6KeyText
        End Get
        Set(ByVal Value As String)
            m_SF6KeyText = Value
            SetFunctionKeyText(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F7キーのテキストを文字列を設定します
    ''' </summary>
    ''' <remarks>初期値：空文字</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("SHIFT+F7キーボタンに表示する文字列"), _
      System.ComponentModel.DefaultValue("")> _
    Public Property SF7KeyText() As String
        Get
            Return m_SF7KeyText
        End Get
        Set(ByVal Value As String)
            m_SF7KeyText = Value
            SetFunctionKeyText(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F8キーのテキストを文字列を設定します
    ''' </summary>
    ''' <remarks>初期値：空文字</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("SHIFT+F8キーボタンに表示する文字列"), _
      System.ComponentModel.DefaultValue("")> _
    Public Property SF8KeyText() As String
        Get
            Return m_SF8KeyText
        End Get
        Set(ByVal Value As String)
            m_SF8KeyText = Value
            SetFunctionKeyText(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F9キーのテキストを文字列を設定します
    ''' </summary>
    ''' <remarks>初期値：空文字</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("SHIFT+F9キーボタンに表示する文字列"), _
      System.ComponentModel.DefaultValue("")> _
    Public Property SF9KeyText() As String
        Get
            Return m_SF9KeyText
        End Get
        Set(ByVal Value As String)
            m_SF9KeyText = Value
            SetFunctionKeyText(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F10キーのテキストを文字列を設定します
    ''' </summary>
    ''' <remarks>初期値：空文字</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("SHIFT+F10キーボタンに表示する文字列"), _
      System.ComponentModel.DefaultValue("")> _
    Public Property SF10KeyText() As String
        Get
            Return m_SF10KeyText
        End Get
        Set(ByVal Value As String)
            m_SF10KeyText = Value
            ' Like every caption setter, this uses the stored Shift flag rather than the live
            ' keyboard state. A Shift press that KeyDown or Timer1 has not yet noticed is picked
            ' up on the next mode switch, which rewrites all captions anyway.
            SetFunctionKeyText(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F11キーのテキストを文字列を設定します
    ''' </summary>
    ''' <remarks>初期値：空文字</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("SHIFT+F11キーボタンに表示する文字列"), _
      System.ComponentModel.DefaultValue("")> _
    Public Property SF11KeyText() As String
        Get
            Return m_SF11KeyText
        End Get
        Set(ByVal Value As String)
            m_SF11KeyText = Value
            SetFunctionKeyText(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F12キーのテキストを文字列を設定します
    ''' </summary>
    ''' <remarks>初期値：空文字</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("SHIFT+F12キーボタンに表示する文字列"), _
      System.ComponentModel.DefaultValue("")> _
    Public Property SF12KeyText() As String
        Get
            Return m_SF12KeyText
        End Get
        Set(ByVal Value As String)
            m_SF12KeyText = Value
            SetFunctionKeyText(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F1キーのツールチップ文字列を設定
    ''' </summary>
    ''' <remarks>初期値：空文字ヘルプテキストを設定
    ''' (未使用 F1共通で利用)
    ''' </remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F1キーボタンのツールチップに表示する文字列を設定 または取得する"), _
    System.ComponentModel.DefaultValue("")> _
    Public Property F1ToolTipText() As String
        Get
            Return m_F1ToolTipText
        End Get
        Set(ByVal Value As String)
            m_F1ToolTipText = Value
            ' The tooltip goes straight to button 1 with no Shift check, so it stays the same in
            ' both modes. There is no Shift-side tooltip property, so button 1 keeps this tooltip
            ' while its caption shows the Shift text.
            btnFunctionKey1.SetMyToolTip(Value)
        End Set

    End Property

    ''' <summary>
    ''' (非SHIFT時) F2キーのツールチップ文字列を設定
    ''' </summary>
    ''' <remarks>初期値：空文字ヘルプテキストを設定
    ''' </remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F2キーボタンのツールチップに表示する文字列を設定 または取得する"), _
    System.ComponentModel.DefaultValue("")> _
    Public Property F2ToolTipText() As String
        Get
            Return m_F2ToolTipText
        End Get
        Set(ByVal Value As String)
            m_F2ToolTipText = Value
            ' Unlike the caption setters, the tooltip setters touch only their own button and
            ' queue no repaint of the strip.
            btnFunctionKey2.SetMyToolTip(Value)
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F3キーのツールチップ文字列を設定
    ''' </summary>
    ''' <remarks>初期値：空文字ヘルプテキストを設定
    ''' </remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F3キーボタンのツールチップに表示する文字列を設定 または取得する"), _
    System.ComponentModel.DefaultValue("")> _
    Public Property F3ToolTipText() As String
        Get
            Return m_F3ToolTipText
        End Get
        Set(ByVal Value As String)
            m_F3ToolTipText = Value
            ' The field only feeds the getter. The button keeps its own copy through SetMyToolTip,
            ' so assigning the field directly would not change what the button shows.
            btnFunctionKey3.SetMyToolTip(Value)
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F4キーのツールチップ文字列を設定
    ''' </summary>
    ''' <remarks>初期値：空文字ヘルプテキストを設定
    ''' </remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F4キーボタンのツールチップに表示する文字列を設定 または取得する"), _
    System.ComponentModel.DefaultValue("")> _
    Public Property F4ToolTipText() As String
        Get
            Return m_F4ToolTipText
        End Get
        Set(ByVal Value As String)
            m_F4ToolTipText = Value
            ' The tooltip is applied at once whatever m_F4Enabled holds, because tooltip and
            ' enabled state are set independently.
            btnFunctionKey4.SetMyToolTip(Value)
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F5キーのツールチップ文字列を設定
    ''' </summary>
    ''' <remarks>初期値：空文字ヘルプテキストを設定
    ''' </remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F5キーボタンのツールチップに表示する文字列を設定 または取得する"), _
    System.ComponentModel.DefaultValue("")> _
    Public Property F5ToolTipText() As String
        Get
            Return m_F5ToolTipText
        End Get
        Set(ByVal Value As String)
            m_F5ToolTipText = Value
            btnFunctionKey5.SetMyToolTip(Value)
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F6キーのツールチップ文字列を設定
    ''' </summary>
    ''' <remarks>初期値：空文字ヘルプテキストを設定
    ''' </remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F6キーボタンのツールチップに表示する文字列を設定 または取得する"), _
    System.ComponentModel.DefaultValue("")> _
    Public Property F6ToolTipText() As String
        Get
            Return m_F6ToolTipText
        End Get
        Set(ByVal Value As String)
            m_F6ToolTipText = Value
            btnFunctionKey6.SetMyToolTip(Value)
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F7キーのツールチップ文字列を設定
    ''' </summary>
    ''' <remarks>初期値：空文字ヘルプテキストを設定
    ''' </remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F7キーボタンのツールチップに表示する文字列を設定 または取得する"), _
    System.ComponentModel.DefaultValue("")> _
    Public Property F7ToolTipText() As String
        Get
            Return m_F7ToolTipText
        End Get
        Set(ByVal Value As String)
            m_F7ToolTipText = Value
            btnFunctionKey7.SetMyToolTip(Value)
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F8キーのツールチップ文字列を設定
    ''' </summary>
    ''' <remarks>初期値：空文字ヘルプテキストを設定
    ''' </remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F8キーボタンのツールチップに表示する文字列を設定 または取得する"), _
    System.ComponentModel.DefaultValue("")> _
    Public Property F8ToolTipText() As String
        Get
            Return m_F8ToolTipText
        End Get
        Set(ByVal Value As String)
            m_F8ToolTipText = Value
            btnFunctionKey8.SetMyToolTip(Value)
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F9キーのツールチップ文字列を設定
    ''' </summary>
    ''' <remarks>初期値：空文字ヘルプテキストを設定
    ''' </remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F9キーボタンのツールチップに表示する文字列を設定 または取得する"), _
    System.ComponentModel.DefaultValue("")> _
    Public Property F9ToolTipText() As String
        Get
            Return m_F9ToolTipText
        End Get
        Set(ByVal Value As String)
            m_F9ToolTipText = Value
            btnFunctionKey9.SetMyToolTip(Value)
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F10キーのツールチップ文字列を設定
    ''' </summary>
    ''' <remarks>初期値：空文字ヘルプテキストを設定
    ''' </remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F10キーボタンのツールチップに表示する文字列を設定 または取得する"), _
    System.ComponentModel.DefaultValue("")> _
    Public Property F10ToolTipText() As String
        Get
            Return m_F10ToolTipText
        End Get
        Set(ByVal Value As String)
            m_F10ToolTipText = Value
            btnFunctionKey10.SetMyToolTip(Value)
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F11キーのツールチップ文字列を設定
    ''' </summary>
    ''' <remarks>初期値：空文字ヘルプテキストを設定
    ''' </remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F11キーボタンのツールチップに表示する文字列を設定 または取得する"), _
    System.ComponentModel.DefaultValue("")> _
    Public Property F11ToolTipText() As String
        Get
            Return m_F11ToolTipText
        End Get
        Set(ByVal Value As String)
            m_F11ToolTipText = Value
            btnFunctionKey11.SetMyToolTip(Value)
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F12キーのツールチップ文字列を設定
    ''' </summary>
    ''' <remarks>初期値：空文字ヘルプテキストを設定
    ''' </remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F12キーボタンのツールチップに表示する文字列を設定 または取得する"), _
    System.ComponentModel.DefaultValue("")> _
    Public Property F12ToolTipText() As String
        Get
            Return m_F12ToolTipText
        End Get
        Set(ByVal Value As String)
            m_F12ToolTipText = Value
            btnFunctionKey12.SetMyToolTip(Value)
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F1キーが有効かを設定します
    ''' </summary>
    ''' <remarks>初期値：TRUE</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F1キーボタンが有効であるかを設定 または取得する"), _
    System.ComponentModel.DefaultValue(True)> _
    Public Property F1Enabled() As Boolean
        Get
            Return m_F1Enabled
        End Get
        Set(ByVal Value As Boolean)

            m_F1Enabled = Value
            ' Stores the flag and reapplies the enabled state of all twelve buttons for the
            ' current mode. SendFunctionKey checks the same field, so F1 set to False here also
            ' stops a click on button 1 from opening form help.
            SetFunctionKeyEnabled(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F2キーが有効かを設定します
    ''' </summary>
    ''' <remarks>初期値：TRUE</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F2キーボタンが有効であるかを設定 または取得する"), _
    System.ComponentModel.DefaultValue(True)> _
    Public Property F2Enabled() As Boolean
        Get
            Return m_F2Enabled
        End Get
        Set(ByVal Value As Boolean)

            m_F2Enabled = Value
            ' Disabling F2 disables button 2 only while the strip is unshifted. It also stops the
            ' F2 keystroke from raising F2KeyDown, because SendFunctionKey tests m_F2Enabled and
            ' not the button's Enabled property.
            SetFunctionKeyEnabled(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F3キーが有効かを設定します
    ''' </summary>
    ''' <remarks>初期値：TRUE</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F3キーボタンが有効であるかを設定 または取得する"), _
    System.ComponentModel.DefaultValue(True)> _
    Public Property F3Enabled() As Boolean
        Get
            Return m_F3Enabled
        End Get
        Set(ByVal Value As Boolean)

            m_F3Enabled = Value
            ' Reapplying all twelve enabled states gives the same result as setting one, so
            ' changing one flag never disturbs how the other buttons look.
            SetFunctionKeyEnabled(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F4キーが有効かを設定します
    ''' </summary>
    ''' <remarks>初期値：FALSE</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F4キーボタンが有効であるかを設定 または取得する"), _
    System.ComponentModel.DefaultValue(False)> _
    Public Property F4Enabled() As Boolean
        Get
            Return m_F4Enabled
        End Get
        Set(ByVal Value As Boolean)

            m_F4Enabled = Value
            ' F4 starts False, so neither the key nor the button raises F4KeyDown until a caller
            ' sets this to True. For example, with the default value an F4 press reaches
            ' SendFunctionKey, finds m_F4Enabled False and does nothing.
            SetFunctionKeyEnabled(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F5キーが有効かを設定します
    ''' </summary>
    ''' <remarks>初期値：TRUE</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F5キーボタンが有効であるかを設定 または取得する"), _
    System.ComponentModel.DefaultValue(True)> _
    Public Property F5Enabled() As Boolean
        Get
            Return m_F5Enabled
        End Get
        Set(ByVal Value As Boolean)

            m_F5Enabled = Value
            SetFunctionKeyEnabled(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F6キーが有効かを設定します
    ''' </summary>
    ''' <remarks>初期値：TRUE</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F6キーボタンが有効であるかを設定 または取得する"), _
    System.ComponentModel.DefaultValue(True)> _
    Public Property F6Enabled() As Boolean
        Get
            Return m_F6Enabled
        End Get
        Set(ByVal Value As Boolean)

            m_F6Enabled = Value
            SetFunctionKeyEnabled(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F7キーが有効かを設定します
    ''' </summary>
    ''' <remarks>初期値：TRUE</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F7キーボタンが有効であるかを設定 または取得する"), _
    System.ComponentModel.DefaultValue(True)> _
    Public Property F7Enabled() As Boolean
        Get
            Return m_F7Enabled
        End Get
        Set(ByVal Value As Boolean)

            m_F7Enabled = Value
            SetFunctionKeyEnabled(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F8キーが有効かを設定します
    ''' </summary>
    ''' <remarks>初期値：TRUE</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F8キーボタンが有効であるかを設定 または取得する"), _
    System.ComponentModel.DefaultValue(True)> _
    Public Property F8Enabled() As Boolean
        Get
            Return m_F8Enabled
        End Get
        Set(ByVal Value As Boolean)

            m_F8Enabled = Value
            SetFunctionKeyEnabled(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F9キーが有効かを設定します
    ''' </summary>
    ''' <remarks>初期値：TRUE</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F9キーボタンが有効であるかを設定 または取得する"), _
    System.ComponentModel.DefaultValue(True)> _
    Public Property F9Enabled() As Boolean
        Get
            Return m_F9Enabled
        End Get
        Set(ByVal Value As Boolean)

            m_F9Enabled = Value
            SetFunctionKeyEnabled(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F10キーが有効かを設定します
    ''' </summary>
    ''' <remarks>初期値：TRUE</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F10キーボタンが有効であるかを設定 または取得する"), _
    System.ComponentModel.DefaultValue(True)> _
    Public Property F10Enabled() As Boolean
        Get
            Return m_F10Enabled
        End Get
        Set(ByVal Value As Boolean)

            m_F10Enabled = Value
            ' Setting F10 to False also silences the right-Control substitute in the form's
            ' KeyDown handler. That path ends in SendFunctionKey with F10 while unshifted, which
            ' checks this same flag.
            SetFunctionKeyEnabled(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F11キーが有効かを設定します
    ''' </summary>
    ''' <remarks>初期値：TRUE</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F11キーボタンが有効であるかを設定 または取得する"), _
    System.ComponentModel.DefaultValue(True)> _
    Public Property F11Enabled() As Boolean
        Get
            Return m_F11Enabled
        End Get
        Set(ByVal Value As Boolean)

            m_F11Enabled = Value
            SetFunctionKeyEnabled(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F12キーが有効かを設定します
    ''' </summary>
    ''' <remarks>初期値：TRUE</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("F12キーボタンが有効であるかを設定 または取得する"), _
    System.ComponentModel.DefaultValue(True)> _
    Public Property F12Enabled() As Boolean
        Get
            Return m_F12Enabled
        End Get
        Set(ByVal Value As Boolean)

            m_F12Enabled = Value
            SetFunctionKeyEnabled(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F1キーが有効かを設定します
    ''' </summary>
    ''' <remarks>初期値：TRUE</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("SF1キーボタンが有効であるかを設定 または取得する"), _
    System.ComponentModel.DefaultValue(True)> _
    Public Property SF1Enabled() As Boolean
        Get
            Return m_SF1Enabled
        End Get
        Set(ByVal Value As Boolean)

            m_SF1Enabled = Value
            ' Shift flags are stored apart from the unshifted ones. While the strip is unshifted
            ' this call only reapplies the F flags, so the new SF1 value shows on button 1 after
            ' the next switch to Shift mode.
            SetFunctionKeyEnabled(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F2キーが有効かを設定します
    ''' </summary>
    ''' <remarks>初期値：TRUE</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("SF2キーボタンが有効であるかを設定 または取得する"), _
    System.ComponentModel.DefaultValue(True)> _
    Public Property SF2Enabled() As Boolean
        Get
            Return m_SF2Enabled
        End Get
        Set(ByVal Value As Boolean)

            m_SF2Enabled = Value
            SetFunctionKeyEnabled(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F3キーが有効かを設定します
    ''' </summary>
    ''' <remarks>初期値：TRUE</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("SF3キーボタンが有効であるかを設定 または取得する"), _
    System.ComponentModel.DefaultValue(True)> _
    Public Property SF3Enabled() As Boolean
        Get
            Return m_SF3Enabled
        End Get
        Set(ByVal Value As Boolean)

            m_SF3Enabled = Value
            SetFunctionKeyEnabled(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F4キーが有効かを設定します
    ''' </summary>
    ''' <remarks>初期値：FALSE</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("SF4キーボタンが有効であるかを設定 または取得する"), _
    System.ComponentModel.DefaultValue(False)> _
    Public Property SF4Enabled() As Boolean
        Get
            Return m_SF4Enabled
        End Get
        Set(ByVal Value As Boolean)

            m_SF4Enabled = Value
            ' SF4 starts False like F4, so Shift+F4 raises nothing until it is enabled here.
            SetFunctionKeyEnabled(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F5キーが有効かを設定します
    ''' </summary>
    ''' <remarks>初期値：TRUE</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("SF5キーボタンが有効であるかを設定 または取得する"), _
    System.ComponentModel.DefaultValue(True)> _
    Public Property SF5Enabled() As Boolean
        Get
            Return m_SF5Enabled
        End Get
        Set(ByVal Value As Boolean)

            m_SF5Enabled = Value
            SetFunctionKeyEnabled(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F6キーが有効かを設定します
    ''' </summary>
    ''' <remarks>初期値：TRUE</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("SF6キーボタンが有効であるかを設定 または取得する"), _
    System.ComponentModel.DefaultValue(True)> _
    Public Property SF6Enabled() As Boolean
        Get
            Return m_SF6Enabled
        End Get
        Set(ByVal Value As Boolean)

            m_SF6Enabled = Value
            SetFunctionKeyEnabled(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F7キーが有効かを設定します
    ''' </summary>
    ''' <remarks>初期値：TRUE</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("SF7キーボタンが有効であるかを設定 または取得する"), _
    System.ComponentModel.DefaultValue(True)> _
    Public Property SF7Enabled() As Boolean
        Get
            Return m_SF7Enabled
        End Get
        Set(ByVal Value As Boolean)

            m_SF7Enabled = Value
            SetFunctionKeyEnabled(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F8キーが有効かを設定します
    ''' </summary>
    ''' <remarks>初期値：TRUE</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("SF8キーボタンが有効であるかを設定 または取得する"), _
    System.ComponentModel.DefaultValue(True)> _
    Public Property SF8Enabled() As Boolean
        Get
            Return m_SF8Enabled
        End Get
        Set(ByVal Value As Boolean)

            m_SF8Enabled = Value
            SetFunctionKeyEnabled(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F9キーが有効かを設定します
    ''' </summary>
    ''' <remarks>初期値：TRUE</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("SF9キーボタンが有効であるかを設定 または取得する"), _
    System.ComponentModel.DefaultValue(True)> _
    Public Property SF9Enabled() As Boolean
        Get
            Return m_SF9Enabled
        End Get
        Set(ByVal Value As Boolean)

            m_SF9Enabled = Value
            SetFunctionKeyEnabled(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F10キーが有効かを設定します
    ''' </summary>
    ''' <remarks>初期値：TRUE</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("SF10キーボタンが有効であるかを設定 または取得する"), _
    System.ComponentModel.DefaultValue(True)> _
    Public Property SF10Enabled() As Boolean
        Get
            Return m_SF10Enabled
        End Get
        Set(ByVal Value As Boolean)

            m_SF10Enabled = Value
            ' SF10 governs only the Shift branch of SendFunctionKey. The right-Control substitute
            ' runs only when Shift is up, so it never reaches SF10KeyDown.
            SetFunctionKeyEnabled(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F11キーが有効かを設定します
    ''' </summary>
    ''' <remarks>初期値：TRUE</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("SF11キーボタンが有効であるかを設定 または取得する"), _
    System.ComponentModel.DefaultValue(True)> _
    Public Property SF11Enabled() As Boolean
        Get
            Return m_SF11Enabled
        End Get
        Set(ByVal Value As Boolean)

            m_SF11Enabled = Value
            SetFunctionKeyEnabled(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F12キーが有効かを設定します
    ''' </summary>
    ''' <remarks>初期値：TRUE</remarks>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("SF12キーボタンが有効であるかを設定 または取得する"), _
    System.ComponentModel.DefaultValue(True)> _
    Public Property SF12Enabled() As Boolean
        Get
            Return m_SF12Enabled
        End Get
        Set(ByVal Value As Boolean)

            m_SF12Enabled = Value
            SetFunctionKeyEnabled(m_IsPuttingShiftKey)
        End Set
    End Property

    ''' <summary>
    ''' ファンクションボタンのハイライト枠の色を設定します。
    ''' </summary>
    ''' <remarks>初期値：OrangeRed</remarks>
    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "OrangeRed")> _
    Public Property HighlightColor() As System.Drawing.Color
        Get
            Return m_HighlightColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            ' The field only feeds the getter. The colour actually used for drawing is held by
            ' each button, so the twelve assignments below are what change the display.
            m_HighlightColor = value

            ' Both modes share one colour, so no Shift check is needed. The buttons are not
            ' invalidated here, so the new colour appears on their next repaint.
            btnFunctionKey1.HighlightColor = value
            btnFunctionKey2.HighlightColor = value
            btnFunctionKey3.HighlightColor = value
            btnFunctionKey4.HighlightColor = value
            btnFunctionKey5.HighlightColor = value
            btnFunctionKey6.HighlightColor = value
            btnFunctionKey7.HighlightColor = value
            btnFunctionKey8.HighlightColor = value
            btnFunctionKey9.HighlightColor = value
            btnFunctionKey10.HighlightColor = value
            btnFunctionKey11.HighlightColor = value
            btnFunctionKey12.HighlightColor = value
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F1キーがハイライト枠表示であるかを取得または設定します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property F1Highlight() As Boolean
        Get
            Return _F1Highlight
        End Get
        Set(ByVal Value As Boolean)
            ' The field is always stored, even when it is not applied below, so the value survives
            ' a mode switch. SetFunctionKeyHighlight copies it to the button whenever
            ' SetAllFunctionKey returns to unshifted mode.
            _F1Highlight = Value

            ' In Shift mode button 1 shows the SF1 state. Writing IsHighlight now would show the
            ' F1 highlight in the wrong mode, so the stored value waits for the next switch.
            If m_IsPuttingShiftKey Then Exit Property

            btnFunctionKey1.IsHighlight = _F1Highlight
            ' Only this one button is repainted. This differs from the caption and enabled
            ' setters, which repaint all twelve.
            btnFunctionKey1.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F2キーがハイライト枠表示であるかを取得または設定します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property F2Highlight() As Boolean
        Get
            Return _F2Highlight
        End Get
        Set(ByVal Value As Boolean)
            _F2Highlight = Value

            ' For example, setting F2Highlight to True while Shift is held leaves button 2
            ' unchanged. When Shift is released, KeyDown or Timer1 calls SetAllFunctionKey(False),
            ' which copies _F2Highlight to button 2 and repaints it.
            If m_IsPuttingShiftKey Then Exit Property

            btnFunctionKey2.IsHighlight = _F2Highlight
            btnFunctionKey2.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F3キーがハイライト枠表示であるかを取得または設定します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property F3Highlight() As Boolean
        Get
            Return _F3Highlight
        End Get
        Set(ByVal Value As Boolean)
            _F3Highlight = Value

            If m_IsPuttingShiftKey Then Exit Property

            btnFunctionKey3.IsHighlight = _F3Highlight
            btnFunctionKey3.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F4キーがハイライト枠表示であるかを取得または設定します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property F4Highlight() As Boolean
        Get
            Return _F4Highlight
        End Get
        Set(ByVal Value As Boolean)
            _F4Highlight = Value

            ' Nothing checks m_F4Enabled here. Highlight and enabled state are independent, so a
            ' highlight can be set on a key that is disabled.
            If m_IsPuttingShiftKey Then Exit Property

            btnFunctionKey4.IsHighlight = _F4Highlight
            btnFunctionKey4.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F5キーがハイライト枠表示であるかを取得または設定します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property F5Highlight() As Boolean
        Get
            Return _F5Highlight
        End Get
        Set(ByVal Value As Boolean)
            _F5Highlight = Value

            If m_IsPuttingShiftKey Then Exit Property

            btnFunctionKey5.IsHighlight = _F5Highlight
            btnFunctionKey5.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F6キーがハイライト枠表示であるかを取得または設定します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property F6Highlight() As Boolean
        Get
            Return _F6Highlight
        End Get
        Set(ByVal Value As Boolean)
            _F6Highlight = Value

            If m_IsPuttingShiftKey Then Exit Property

            btnFunctionKey6.IsHighlight = _F6Highlight
            btnFunctionKey6.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F7キーがハイライト枠表示であるかを取得または設定します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property F7Highlight() As Boolean
        Get
            Return _F7Highlight
        End Get
        Set(ByVal Value As Boolean)
            _F7Highlight = Value

            If m_IsPuttingShiftKey Then Exit Property

            btnFunctionKey7.IsHighlight = _F7Highlight
            btnFunctionKey7.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F8キーがハイライト枠表示であるかを取得または設定します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property F8Highlight() As Boolean
        Get
            Return _F8Highlight
        End Get
        Set(ByVal Value As Boolean)
            _F8Highlight = Value

            If m_IsPuttingShiftKey Then Exit Property

            btnFunctionKey8.IsHighlight = _F8Highlight
            btnFunctionKey8.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F9キーがハイライト枠表示であるかを取得または設定します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property F9Highlight() As Boolean
        Get
            Return _F9Highlight
        End Get
        Set(ByVal Value As Boolean)
            _F9Highlight = Value

            If m_IsPuttingShiftKey Then Exit Property

            btnFunctionKey9.IsHighlight = _F9Highlight
            btnFunctionKey9.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F10キーがハイライト枠表示であるかを取得または設定します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property F10Highlight() As Boolean
        Get
            Return _F10Highlight
        End Get
        Set(ByVal Value As Boolean)
            _F10Highlight = Value

            If m_IsPuttingShiftKey Then Exit Property

            btnFunctionKey10.IsHighlight = _F10Highlight
            btnFunctionKey10.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F11キーがハイライト枠表示であるかを取得または設定します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property F11Highlight() As Boolean
        Get
            Return _F11Highlight
        End Get
        Set(ByVal Value As Boolean)
            _F11Highlight = Value

            If m_IsPuttingShiftKey Then Exit Property

            btnFunctionKey11.IsHighlight = _F11Highlight
            btnFunctionKey11.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' (非SHIFT時) F12キーがハイライト枠表示であるかを取得または設定します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property F12Highlight() As Boolean
        Get
            Return _F12Highlight
        End Get
        Set(ByVal Value As Boolean)
            _F12Highlight = Value

            If m_IsPuttingShiftKey Then Exit Property

            btnFunctionKey12.IsHighlight = _F12Highlight
            btnFunctionKey12.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F1キーがハイライト枠表示であるかを取得または設定します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property SF1Highlight() As Boolean
        Get
            Return _SF1Highlight
        End Get
        Set(ByVal Value As Boolean)
            _SF1Highlight = Value

            ' This mirrors the unshifted setters. The SF value is pushed to button 1 only while
            ' Shift mode is active; otherwise it waits in _SF1Highlight until
            ' SetFunctionKeyHighlight(True) runs.
            If Not m_IsPuttingShiftKey Then Exit Property

            ' F1 and Shift+F1 share button 1, so this replaces whatever F1 highlight the button
            ' was showing until the strip returns to unshifted mode.
            btnFunctionKey1.IsHighlight = _SF1Highlight
            btnFunctionKey1.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F2キーがハイライト枠表示であるかを取得または設定します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property SF2Highlight() As Boolean
        Get
            Return _SF2Highlight
        End Get
        Set(ByVal Value As Boolean)
            _SF2Highlight = Value

            If Not m_IsPuttingShiftKey Then Exit Property

            btnFunctionKey2.IsHighlight = _SF2Highlight
            btnFunctionKey2.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F3キーがハイライト枠表示であるかを取得または設定します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property SF3Highlight() As Boolean
        Get
            Return _SF3Highlight
        End Get
        Set(ByVal Value As Boolean)
            _SF3Highlight = Value

            If Not m_IsPuttingShiftKey Then Exit Property

            btnFunctionKey3.IsHighlight = _SF3Highlight
            btnFunctionKey3.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F4キーがハイライト枠表示であるかを取得または設定します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property SF4Highlight() As Boolean
        Get
            Return _SF4Highlight
        End Get
        Set(ByVal Value As Boolean)
            _SF4Highlight = Value

            ' SF4 follows the same deferral as the other Shift keys, and its highlight is not tied
            ' to m_SF4Enabled.
            If Not m_IsPuttingShiftKey Then Exit Property

            btnFunctionKey4.IsHighlight = _SF4Highlight
            btnFunctionKey4.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F5キーがハイライト枠表示であるかを取得または設定します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property SF5Highlight() As Boolean
        Get
            Return _SF5Highlight
        End Get
        Set(ByVal Value As Boolean)
            _SF5Highlight = Value

            If Not m_IsPuttingShiftKey Then Exit Property

            btnFunctionKey5.IsHighlight = _SF5Highlight
            btnFunctionKey5.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F6キーがハイライト枠表示であるかを取得または設定します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property SF6Highlight() As Boolean
        Get
            Return _SF6Highlight
        End Get
        Set(ByVal Value As Boolean)
            _SF6Highlight = Value

            If Not m_IsPuttingShiftKey Then Exit Property

            btnFunctionKey6.IsHighlight = _SF6Highlight
            btnFunctionKey6.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F7キーがハイライト枠表示であるかを取得または設定します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property SF7Highlight() As Boolean
        Get
            Return _SF7Highlight
        End Get
        Set(ByVal Value As Boolean)
            _SF7Highlight = Value

            If Not m_IsPuttingShiftKey Then Exit Property

            btnFunctionKey7.IsHighlight = _SF7Highlight
            btnFunctionKey7.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F8キーがハイライト枠表示であるかを取得または設定します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property SF8Highlight() As Boolean
        Get
            Return _SF8Highlight
        End Get
        Set(ByVal Value As Boolean)
            _SF8Highlight = Value

            If Not m_IsPuttingShiftKey Then Exit Property

            btnFunctionKey8.IsHighlight = _SF8Highlight
            btnFunctionKey8.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F9キーがハイライト枠表示であるかを取得または設定します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property SF9Highlight() As Boolean
        Get
            Return _SF9Highlight
        End Get
        Set(ByVal Value As Boolean)
            _SF9Highlight = Value

            If Not m_IsPuttingShiftKey Then Exit Property

            btnFunctionKey9.IsHighlight = _SF9Highlight
            btnFunctionKey9.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F10キーがハイライト枠表示であるかを取得または設定します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property SF10Highlight() As Boolean
        Get
            Return _SF10Highlight
        End Get
        Set(ByVal Value As Boolean)
            _SF10Highlight = Value

            If Not m_IsPuttingShiftKey Then Exit Property

            btnFunctionKey10.IsHighlight = _SF10Highlight
            btnFunctionKey10.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F11キーがハイライト枠表示であるかを取得または設定します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property SF11Highlight() As Boolean
        Get
            Return _SF11Highlight
        End Get
        Set(ByVal Value As Boolean)
            _SF11Highlight = Value

            If Not m_IsPuttingShiftKey Then Exit Property

            btnFunctionKey11.IsHighlight = _SF11Highlight
            btnFunctionKey11.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' (SHIFT時) SHIFT+F12キーがハイライト枠表示であるかを取得または設定します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property SF12Highlight() As Boolean
        Get
            Return _SF12Highlight
        End Get
        Set(ByVal Value As Boolean)
            _SF12Highlight = Value

            ' This is the last of the deferred Shift highlights. Like the others, it is written to
            ' button 12 only while m_IsPuttingShiftKey is True.
            If Not m_IsPuttingShiftKey Then Exit Property

            btnFunctionKey12.IsHighlight = _SF12Highlight
            btnFunctionKey12.Invalidate()
        End Set
    End Property

#End Region
#End Region

    ''' <summary>
    ''' (非SHIFT時) F1キーがハイライト枠表示であるかを設定または取得します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    Private _F1Highlight As Boolean = False

    ''' <summary>
    ''' (非SHIFT時) F2キーがハイライト枠表示であるかを設定または取得します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    Private _F2Highlight As Boolean = False

    ''' <summary>
    ''' (非SHIFT時) F3キーがハイライト枠表示であるかを設定または取得します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    Private _F3Highlight As Boolean = False

    ''' <summary>
    ''' (非SHIFT時) F4キーがハイライト枠表示であるかを設定または取得します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    Private _F4Highlight As Boolean = False

    ''' <summary>
    ''' (非SHIFT時) F5キーがハイライト枠表示であるかを設定または取得します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    Private _F5Highlight As Boolean = False

    ''' <summary>
    ''' (非SHIFT時) F6キーがハイライト枠表示であるかを設定または取得します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    Private _F6Highlight As Boolean = False

    ''' <summary>
    ''' (非SHIFT時) F7キーがハイライト枠表示であるかを設定または取得します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    Private _F7Highlight As Boolean = False

    ''' <summary>
    ''' (非SHIFT時) F8キーがハイライト枠表示であるかを設定または取得します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    Private _F8Highlight As Boolean = False

    ''' <summary>
    ''' (非SHIFT時) F9キーがハイライト枠表示であるかを設定または取得します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    Private _F9Highlight As Boolean = False

    ''' <summary>
    ''' (非SHIFT時) F10キーがハイライト枠表示であるかを設定または取得します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    Private _F10Highlight As Boolean = False

    ''' <summary>
    ''' (非SHIFT時) F11キーがハイライト枠表示であるかを設定または取得します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    Private _F11Highlight As Boolean = False

    ''' <summary>
    ''' (非SHIFT時) F12キーがハイライト枠表示であるかを設定または取得します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    Private _F12Highlight As Boolean = False

    ''' <summary>
    ''' (SHIFT時) SHIFT+F1キーがハイライト枠表示であるかを設定または取得します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    Private _SF1Highlight As Boolean = False

    ''' <summary>
    ''' (SHIFT時) SHIFT+F2キーがハイライト枠表示であるかを設定または取得します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    Private _SF2Highlight As Boolean = False

    ''' <summary>
    ''' (SHIFT時) SHIFT+F3キーがハイライト枠表示であるかを設定または取得します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    Private _SF3Highlight As Boolean = False

    ''' <summary>
    ''' (SHIFT時) SHIFT+F4キーがハイライト枠表示であるかを設定または取得します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    Private _SF4Highlight As Boolean = False

    ''' <summary>
    ''' (SHIFT時) SHIFT+F5キーがハイライト枠表示であるかを設定または取得します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    Private _SF5Highlight As Boolean = False

    ''' <summary>
    ''' (SHIFT時) SHIFT+F6キーがハイライト枠表示であるかを設定または取得します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    Private _SF6Highlight As Boolean = False

    ''' <summary>
    ''' (SHIFT時) SHIFT+F7キーがハイライト枠表示であるかを設定または取得します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    Private _SF7Highlight As Boolean = False

    ''' <summary>
    ''' (SHIFT時) SHIFT+F8キーがハイライト枠表示であるかを設定または取得します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    Private _SF8Highlight As Boolean = False

    ''' <summary>
    ''' (SHIFT時) SHIFT+F9キーがハイライト枠表示であるかを設定または取得します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    Private _SF9Highlight As Boolean = False

    ''' <summary>
    ''' (SHIFT時) SHIFT+F10キーがハイライト枠表示であるかを設定または取得します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    Private _SF10Highlight As Boolean = False

    ''' <summary>
    ''' (SHIFT時) SHIFT+F11キーがハイライト枠表示であるかを設定または取得します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    Private _SF11Highlight As Boolean = False

    ''' <summary>
    ''' (SHIFT時) SHIFT+F12キーがハイライト枠表示であるかを設定または取得します
    ''' </summary>
    ''' <remarks>初期値：False</remarks>
    Private _SF12Highlight As Boolean = False

    ''' <summary>
    ''' ハイライト色
    ''' </summary>
    ''' <remarks></remarks>
    Private m_HighlightColor As System.Drawing.Color = System.Drawing.Color.OrangeRed

#Region "初期設定"

    ''' <summary>
    ''' コントロールを初期化します。
    ''' </summary>
    ''' <remarks>下端にドッキングし、フォーカスを受け取らないようにする</remarks>
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' Docking at the bottom also makes SetControlPosition exit early, because it returns for
        ' Bottom, Top and Fill. Only the heights are forced there, and docking supplies the
        ' position and width.
        Me.Dock = DockStyle.Bottom
        ' TabStop keeps the strip out of the tab order. Key presses therefore stay with the form's
        ' own fields and reach this control only through the parent form's KeyPreview.
        Me.TabStop = False
        ' Turning off the Selectable style stops the user control itself from receiving focus,
        ' which backs up the TabStop setting above.
        Me.SetStyle(ControlStyles.Selectable, False)

    End Sub

    ''' <summary>
    ''' コントロールのロード時に呼び出されます
    ''' </summary>
    ''' <remarks>
    ''' 親フォームの設定
    ''' </remarks>
    Private Sub JalnorexFunctionControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' 親コントロール,フォームを取得する
        m_MyparentControl = Parent()
        ' ParentForm is stored in a WithEvents field typed as FormBase, which connects
        ' m_MyParentForm_KeyDown and m_MyParentForm_Deactivate to that form. The key handler
        ' relies on HasModal from FormBase, and the F1 help calls pass this same form.
        m_MyParentForm = Me.ParentForm()
        ' KeyPreview makes the form raise KeyDown before the focused child control handles the
        ' key. This is how function keys pressed in any field reach m_MyParentForm_KeyDown.
        m_MyParentForm.KeyPreview = True

        ' コントロールの最小サイズを設定する
        m_MinWidth = 640

        ' コントロールの位置を設定する
        SetControlPosition()

        ' F1キー設定を行う（Shift制御は行わない）
        SetAllFunctionKey(m_IsPuttingShiftKey)

    End Sub

    ''' <summary>
    ''' ファンクションキーの有効/無効を設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetFunctionKeyEnabled(Optional ByVal IsShiftKey As Boolean = False, Optional ByVal isInvalidate As Boolean = True)

        ' Shift時、非Shift時のキー有効/無効を設定
        If IsShiftKey = False Then
            ' 非Shift時の設定
            btnFunctionKey1.Enabled = m_F1Enabled
            ' Button Enabled simply mirrors the F flags. Keyboard presses never look at the
            ' buttons and check the flags directly in SendFunctionKey, so both paths agree only
            ' because every flag setter calls this method.
            btnFunctionKey2.Enabled = m_F2Enabled
            btnFunctionKey3.Enabled = m_F3Enabled
            btnFunctionKey4.Enabled = m_F4Enabled
            btnFunctionKey5.Enabled = m_F5Enabled
            btnFunctionKey6.Enabled = m_F6Enabled
            btnFunctionKey7.Enabled = m_F7Enabled
            btnFunctionKey8.Enabled = m_F8Enabled
            btnFunctionKey9.Enabled = m_F9Enabled
            btnFunctionKey10.Enabled = m_F10Enabled
            btnFunctionKey11.Enabled = m_F11Enabled
            btnFunctionKey12.Enabled = m_F12Enabled

        Else
            ' Shift時の設定
            btnFunctionKey1.Enabled = m_SF1Enabled
            ' In the Shift branch, button N takes the SF flag of key N. For example, with default
            ' values, entering Shift mode leaves button 4 disabled (m_SF4Enabled is False) and the
            ' other eleven enabled.
            btnFunctionKey2.Enabled = m_SF2Enabled
            btnFunctionKey3.Enabled = m_SF3Enabled
            btnFunctionKey4.Enabled = m_SF4Enabled
            btnFunctionKey5.Enabled = m_SF5Enabled
            btnFunctionKey6.Enabled = m_SF6Enabled
            btnFunctionKey7.Enabled = m_SF7Enabled
            btnFunctionKey8.Enabled = m_SF8Enabled
            btnFunctionKey9.Enabled = m_SF9Enabled
            btnFunctionKey10.Enabled = m_SF10Enabled
            btnFunctionKey11.Enabled = m_SF11Enabled
            btnFunctionKey12.Enabled = m_SF12Enabled

        End If

        ' 新しく設定された情報に基づき、ボタン一つ一つを再表示する
        If isInvalidate Then
            ' SetAllFunctionKey passes False here and repaints once at the end. The property
            ' setters use the default, so they repaint immediately.
            BtnInvalidate()
        End If

    End Sub

    ''' <summary>
    ''' 再表示命令
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BtnInvalidate()

        ' 新しく設定された情報に基づき、ボタン一つ一つを再表示する
        btnFunctionKey1.Invalidate()
        ' Invalidate only queues a repaint and each button redraws in the next paint cycle, so
        ' calling this several times within one event costs little beyond the calls themselves.
        btnFunctionKey2.Invalidate()
        btnFunctionKey3.Invalidate()
        btnFunctionKey4.Invalidate()
        btnFunctionKey5.Invalidate()
        btnFunctionKey6.Invalidate()
        btnFunctionKey7.Invalidate()
        btnFunctionKey8.Invalidate()
        btnFunctionKey9.Invalidate()
        btnFunctionKey10.Invalidate()
        btnFunctionKey11.Invalidate()
        btnFunctionKey12.Invalidate()
    End Sub

    ''' <summary>
    ''' ファンクションキーのハイライト枠表示を設定します。
    ''' </summary>
    ''' <param name="IsShiftKey">SHIFT+ファンクションキーのハイライト枠表示を設定する場合、TRUEを指定してください。</param>
    ''' <remarks></remarks>
    Private Sub SetFunctionKeyHighlight(Optional ByVal IsShiftKey As Boolean = False)
        ' Copies the stored highlight flags for the requested mode into the buttons without
        ' invalidating them. SetAllFunctionKey, the caller, repaints afterwards.
        If IsShiftKey = False Then
            ' 非Shift時
            btnFunctionKey1.IsHighlight = _F1Highlight
            btnFunctionKey2.IsHighlight = _F2Highlight
            btnFunctionKey3.IsHighlight = _F3Highlight
            btnFunctionKey4.IsHighlight = _F4Highlight
            btnFunctionKey5.IsHighlight = _F5Highlight
            btnFunctionKey6.IsHighlight = _F6Highlight
            btnFunctionKey7.IsHighlight = _F7Highlight
            btnFunctionKey8.IsHighlight = _F8Highlight
            btnFunctionKey9.IsHighlight = _F9Highlight
            btnFunctionKey10.IsHighlight = _F10Highlight
            btnFunctionKey11.IsHighlight = _F11Highlight
            btnFunctionKey12.IsHighlight = _F12Highlight
        Else
            ' Shift時
            btnFunctionKey1.IsHighlight = _SF1Highlight
            ' The SF flags replace the F flags on the same twelve buttons. The F values remain in
            ' their fields and return on the next call with False.
            btnFunctionKey2.IsHighlight = _SF2Highlight
            btnFunctionKey3.IsHighlight = _SF3Highlight
            btnFunctionKey4.IsHighlight = _SF4Highlight
            btnFunctionKey5.IsHighlight = _SF5Highlight
            btnFunctionKey6.IsHighlight = _SF6Highlight
            btnFunctionKey7.IsHighlight = _SF7Highlight
            btnFunctionKey8.IsHighlight = _SF8Highlight
            btnFunctionKey9.IsHighlight = _SF9Highlight
            btnFunctionKey10.IsHighlight = _SF10Highlight
            btnFunctionKey11.IsHighlight = _SF11Highlight
            btnFunctionKey12.IsHighlight = _SF12Highlight

        End If

    End Sub

#End Region

#Region "リサイズ関連"

    ''' <summary>
    ''' 親コントロールのリサイズ時に呼び出されます
    ''' </summary>
    ''' <remarks>現時点では親コントロールが再描画される毎にコントロールの位置を設定している状態</remarks>
    Private Sub m_MyparentControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_MyparentControl.Resize

        ' 自コントロールの再描画
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' コントロールの位置を再設定します。
    ''' </summary>
    ''' <remarks>
    ''' ドッキングされていない場合は親コントロール、フォームに合わせた位置を設定します。
    ''' </remarks>
    Private Sub SetControlPosition()

        ' コントロールサイズの設定
        Me.Height = CONTROL_HEIGHT

        'コントロール内部のサイズ調整を行う
        GroupBox1.Height = Me.Height

        ' ドッキングされていなければ
        If Me.Dock = DockStyle.Bottom Or _
            Me.Dock = DockStyle.Top Or _
            Me.Dock = DockStyle.Fill Then
            ' With the Bottom dock set in the constructor this exit is taken unless a caller
            ' changes Dock. Normally only the control height and group box height are adjusted
            ' here.
            Exit Sub
        End If
        ' コントロールの位置を設定する
        Me.Left = m_MyparentControl.DisplayRectangle.Left

        ' 幅が最低幅以上の場合
        If m_MyparentControl.DisplayRectangle.Width >= m_MinWidth Then
            ' In the undocked case the strip fills the parent's display width. For example, a
            ' display width of 900 with m_MinWidth at 640 gives a Width of 900, and the group box
            ' follows.
            Me.Width = m_MyparentControl.DisplayRectangle.Width

            'コントロール内部のサイズ調整を行う
            GroupBox1.Width = Me.Width
        Else
            ' A narrower parent still gets the minimum width. For example, a display width of 500
            ' gives a Width of 640, wider than the parent's display area. m_MinWidth is assigned
            ' in the Load handler.
            Me.Width = m_MinWidth

            'コントロール内部のサイズ調整を行う
            GroupBox1.Width = Me.Width
        End If

    End Sub

#End Region

#Region "メニュー"

    ''' <summary>
    ''' キーダウン時のイベントを処理します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>キーダウン時に発生するイベントはここで拾うこと</remarks>
    Private Sub m_MyParentForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles m_MyParentForm.KeyDown
        ' While the parent form reports a modal child through HasModal, the key is ignored
        ' completely, including Shift tracking. The buttons keep their previous mode until the
        ' next key or timer tick.
        If m_MyParentForm.HasModal Then Exit Sub

        ' SHIFTキー設定のある場合
        If e.Shift <> m_IsPuttingShiftKey Then

            ' SHIFT状態にあわせてボタンの状態を一括更新
            SetAllFunctionKey(e.Shift)

        End If

        ' KeyCode excludes modifiers, so Shift+F5 and F5 both land in the F5 case, and the mode
        ' decides which event fires. That works only because the Shift comparison above has
        ' already run SetAllFunctionKey and updated m_IsPuttingShiftKey, which SendFunctionKey
        ' reads.
        Select Case e.KeyCode
            ' A held function key produces repeated KeyDown events, so each repeat raises the
            ' corresponding event again.
            Case Keys.F1, Keys.F2, Keys.F3, Keys.F4, Keys.F5, Keys.F6, Keys.F7, Keys.F8, Keys.F9, Keys.F10, Keys.F11, Keys.F12

                ' ファンクションキー送信処理
                SendFunctionKey(e.KeyCode)
                ' Only F10 is marked as handled. The other function keys continue through the
                ' form's normal key processing after their event is raised.
                If e.KeyCode = Keys.F10 Then
                    e.Handled = True
                End If
        End Select

        '2009/06/02　F10ダブル押し対応
        If e.Shift = False And _
           e.Alt = False Then
            ' Right-Control substitute: when FwkEPapInputControlData's
            ' CanUseRightControlKeyReplace setting allows it, any KeyDown arriving with neither
            ' Shift nor Alt while the right Control key is down is treated as an F10 press.
            If FwkEPapInputControlData.Instance.CanUseRightControlKeyReplace Then
                ' GetKeyState reports the key state at the time of the message being processed,
                ' and the test against 128 is how this code decides that right Control is held.
                ' For example, pressing right Control alone raises KeyDown for the Control key,
                ' the test succeeds and F10 is sent.
                If (GetKeyState(System.Windows.Forms.Keys.RControlKey) And 128) = 128 Then
                    ' Shift is known to be up at this point, so SendFunctionKey takes its
                    ' unshifted branch and raises F10KeyDown only if m_F10Enabled is True.
                    SendFunctionKey(System.Windows.Forms.Keys.F10)
                    ' Marks the key as handled, as for a real F10 press in the Select Case above.
                    e.Handled = True
                End If
            End If
        End If



    End Sub

    ''' <summary>
    ''' ファンクションキーの文字列を設定します。
    ''' </summary>
    ''' <param name="IsShiftKey">非SHIFTキー/SHIFTキーが押された情報</param>
    ''' <remarks></remarks>
    Private Sub SetFunctionKeyText(ByVal IsShiftKey As Boolean, Optional ByVal isInvalidate As Boolean = True)

        ' 非Shift時、Shift時の文字列を一括更新
        btnFunctionKey1.FunctionButtonText = m_F1KeyText
        btnFunctionKey2.FunctionButtonText = m_F2KeyText
        btnFunctionKey3.FunctionButtonText = m_F3KeyText
        btnFunctionKey4.FunctionButtonText = m_F4KeyText
        btnFunctionKey5.FunctionButtonText = m_F5KeyText
        btnFunctionKey6.FunctionButtonText = m_F6KeyText
        btnFunctionKey7.FunctionButtonText = m_F7KeyText
        btnFunctionKey8.FunctionButtonText = m_F8KeyText
        btnFunctionKey9.FunctionButtonText = m_F9KeyText
        btnFunctionKey10.FunctionButtonText = m_F10KeyText
        btnFunctionKey11.FunctionButtonText = m_F11KeyText
        btnFunctionKey12.FunctionButtonText = m_F12KeyText

        ' Both caption sets are written to every button on each call, so each button holds its
        ' pair and the ChangeShiftKey calls below choose which one is shown.
        btnFunctionKey1.ShiftButtonText = m_SF1KeyText
        btnFunctionKey2.ShiftButtonText = m_SF2KeyText
        btnFunctionKey3.ShiftButtonText = m_SF3KeyText
        btnFunctionKey4.ShiftButtonText = m_SF4KeyText
        btnFunctionKey5.ShiftButtonText = m_SF5KeyText
        btnFunctionKey6.ShiftButtonText = m_SF6KeyText
        btnFunctionKey7.ShiftButtonText = m_SF7KeyText
        btnFunctionKey8.ShiftButtonText = m_SF8KeyText
        btnFunctionKey9.ShiftButtonText = m_SF9KeyText
        btnFunctionKey10.ShiftButtonText = m_SF10KeyText
        btnFunctionKey11.ShiftButtonText = m_SF11KeyText
        btnFunctionKey12.ShiftButtonText = m_SF12KeyText

        ' Shift時、非Shift時のキー文字列を設定する。
        btnFunctionKey1.ChangeShiftKey(IsShiftKey)
        ' ChangeShiftKey runs after both caption sets are assigned, so the mode switch acts on the
        ' captions just written.
        btnFunctionKey2.ChangeShiftKey(IsShiftKey)
        btnFunctionKey3.ChangeShiftKey(IsShiftKey)
        btnFunctionKey4.ChangeShiftKey(IsShiftKey)
        btnFunctionKey5.ChangeShiftKey(IsShiftKey)
        btnFunctionKey6.ChangeShiftKey(IsShiftKey)
        btnFunctionKey7.ChangeShiftKey(IsShiftKey)
        btnFunctionKey8.ChangeShiftKey(IsShiftKey)
        btnFunctionKey9.ChangeShiftKey(IsShiftKey)
        btnFunctionKey10.ChangeShiftKey(IsShiftKey)
        btnFunctionKey11.ChangeShiftKey(IsShiftKey)
        btnFunctionKey12.ChangeShiftKey(IsShiftKey)

        ' 新しく設定された情報に基づき、ボタン一つ一つを再表示する
        m_IsPuttingShiftKey = IsShiftKey

        ' m_IsPuttingShiftKey has just been updated above, and this method is the only place it
        ' changes. Every mode switch must pass through here, because the highlight setters and
        ' SendFunctionKey read that flag.
        If isInvalidate Then
            BtnInvalidate()
        End If

    End Sub

    ''' <summary>
    ''' Ｆ１キーボタンをクリックした際の処理を行います。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnFunctionKey1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFunctionKey1.Click

        '　Ｆ１キーをシミュレートする
        SendFunctionKey(Keys.F1, True)

    End Sub

    ''' <summary>
    ''' Ｆ２キーボタンをクリックした際の処理を行います。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnFunctionKey2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFunctionKey2.Click

        '　Ｆ２キーをシミュレートする
        SendFunctionKey(Keys.F2)

    End Sub

    ''' <summary>
    ''' Ｆ３キーボタンをクリックした際の処理を行います。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnFunctionKey3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFunctionKey3.Click

        '　Ｆ３キーをシミュレートする
        SendFunctionKey(Keys.F3)

    End Sub

    ''' <summary>
    ''' Ｆ４キーボタンをクリックした際の処理を行います。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>現在はF4未使用</remarks>
    Private Sub btnFunctionKey4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFunctionKey4.Click

        '　Ｆ４キーをシミュレートする
        SendFunctionKey(Keys.F4)

    End Sub

    ''' <summary>
    ''' Ｆ５キーボタンをクリックした際の処理を行います。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnFunctionKey5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFunctionKey5.Click

        '　Ｆ５キーをシミュレートする
        SendFunctionKey(Keys.F5)

    End Sub

    ''' <summary>
    ''' Ｆ６キーボタンをクリックした際の処理を行います。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnFunctionKey6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFunctionKey6.Click

        '　Ｆ６キーをシミュレートする
        SendFunctionKey(Keys.F6)

    End Sub

    ''' <summary>
    ''' Ｆ７キーボタンをクリックした際の処理を行います。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnFunctionKey7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFunctionKey7.Click

        '　Ｆ７キーをシミュレートする
        SendFunctionKey(Keys.F7)

    End Sub

    ''' <summary>
    ''' Ｆ８キーボタンをクリックした際の処理を行います。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnFunctionKey8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFunctionKey8.Click

        '　Ｆ８キーをシミュレートする
        SendFunctionKey(Keys.F8)

    End Sub

    ''' <summary>
    ''' Ｆ９キーボタンをクリックした際の処理を行います。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnFunctionKey9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFunctionKey9.Click

        '　Ｆ９キーをシミュレートする
        SendFunctionKey(Keys.F9)

    End Sub

    ''' <summary>
    ''' Ｆ１０キーボタンをクリックした際の処理を行います。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnFunctionKey10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFunctionKey10.Click

        '　Ｆ１０キーをシミュレートする
        SendFunctionKey(Keys.F10)

    End Sub

    ''' <summary>
    ''' Ｆ１１キーボタンをクリックした際の処理を行います。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnFunctionKey11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFunctionKey11.Click

        '　Ｆ１１キーをシミュレートする
        SendFunctionKey(Keys.F11)

    End Sub

    ''' <summary>
    ''' Ｆ１２キーボタンをクリックした際の処理を行います。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnFunctionKey12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFunctionKey12.Click

        '　Ｆ１２キーをシミュレートする
        SendFunctionKey(Keys.F12)

    End Sub

    ''' <summary>
    ''' ファンクションキークリック処理を処理エンジンへ送信します。
    ''' </summary>
    ''' <param name="DownKey">キー</param>
    ''' <remarks>コントロールのkeydownイベントをラップし、キーボードイベントを模擬します。</remarks>
    Private Sub SendFunctionKey(ByVal DownKey As Keys, Optional ByVal F1KeyClickFlg As Boolean = False)

        ' Shiftキーが押されている場合
        If m_IsPuttingShiftKey Then
            ' In the Shift branch, each key raises its SF event only when its SF flag is set.
            ' Shift+F1 raises SF1KeyDown like the other keys, whether it comes from the keyboard
            ' or a click on button 1 while in Shift mode.
            Select Case DownKey

                ' SHIFT+F1キー
                Case Keys.F1
                    ' 入力可能なら
                    If m_SF1Enabled Then
                        ' SHIFT+F1キーイベント発生
                        RaiseEvent SF1KeyDown()
                    End If

                    ' SHIFT+F2キー
                Case Keys.F2
                    ' 入力可能なら
                    If m_SF2Enabled Then
                        ' SHIFT+F2キーイベント発生
                        RaiseEvent SF2KeyDown()
                    End If

                    ' SHIFT+F3キー
                Case Keys.F3
                    ' 入力可能なら
                    If m_SF3Enabled Then
                        ' SHIFT+F3キーイベント発生
                        RaiseEvent SF3KeyDown()
                    End If

                    ' SHIFT+F4キー
                Case Keys.F4
                    ' 入力可能なら
                    If m_SF4Enabled Then
                        ' SHIFT+F4キーイベント発生
                        RaiseEvent SF4KeyDown()
                    End If

                    ' SHIFT+F5キー
                Case Keys.F5
                    ' 入力可能なら
                    If m_SF5Enabled Then
                        ' SHIFT+F5キーイベント発生
                        RaiseEvent SF5KeyDown()
                    End If

                    ' SHIFT+F6キー
                Case Keys.F6
                    ' 入力可能なら
                    If m_SF6Enabled Then
                        ' SHIFT+F6キーイベント発生
                        RaiseEvent SF6KeyDown()
                    End If

                    ' SHIFT+F7キー
                Case Keys.F7
                    ' 入力可能なら
                    If m_SF7Enabled Then
                        ' SHIFT+F7キーイベント発生
                        RaiseEvent SF7KeyDown()
                    End If

                    ' SHIFT+F8キー
                Case Keys.F8
                    ' 入力可能なら
                    If m_SF8Enabled Then
                        ' SHIFT+F8キーイベント発生
                        RaiseEvent SF8KeyDown()
                    End If

                    ' SHIFT+F9キー
                Case Keys.F9
                    ' 入力可能なら
                    If m_SF9Enabled Then
                        ' SHIFT+F9キーイベント発生
                        RaiseEvent SF9KeyDown()
                    End If

                    ' SHIFT+F10キー
                Case Keys.F10
                    ' 入力可能なら
                    If m_SF10Enabled Then
                        ' SHIFT+F10キーイベント発生
                        RaiseEvent SF10KeyDown()
                    End If

                    ' SHIFT+F11キー
                Case Keys.F11
                    ' 入力可能なら
                    If m_SF11Enabled Then
                        ' SHIFT+F11キーイベント発生
                        RaiseEvent SF11KeyDown()
                    End If

                    ' SHIFT+F12キー
                Case Keys.F12
                    ' 入力可能なら
                    If m_SF12Enabled Then
                        ' SHIFT+F12キーイベント発生
                        RaiseEvent SF12KeyDown()
                    End If
            End Select

            ' Shiftキーが押されていない場合
        Else
            ' In the unshifted branch, F2 to F12 raise their events when enabled. F1 differs:
            ' F1KeyDown is never raised here, and the parent form's help runs only for a click.
            Select Case DownKey
                ' F1キー
                Case Keys.F1
                    ' Only btnFunctionKey1_Click passes True. Pressing the F1 key on the keyboard
                    ' while unshifted therefore does nothing in this control, and clicking button
                    ' 1 shows help for the parent form.
                    If F1KeyClickFlg Then
                        ' m_F1Enabled gates the help display in the same way the other flags gate
                        ' their events.
                        If m_F1Enabled Then
                            '　２００９／０４／２２　ヘルプはフォーム単位にする
                            F1KeyDownHelp()
                        End If
                    End If

                    ' F2キー
                Case Keys.F2
                    ' 入力可能なら
                    If m_F2Enabled Then
                        ' F2キーイベント発生
                        RaiseEvent F2KeyDown()
                    End If

                    ' F3キー
                Case Keys.F3
                    ' 入力可能なら
                    If m_F3Enabled Then
                        ' F3キーイベント発生
                        RaiseEvent F3KeyDown()
                    End If

                    ' F4キー
                Case Keys.F4
                    ' 入力可能なら
                    If m_F4Enabled Then
                        ' F4キーイベント発生
                        RaiseEvent F4KeyDown()
                    End If

                    ' F5キー
                Case Keys.F5
                    ' 入力可能なら
                    If m_F5Enabled Then
                        ' F5キーイベント発生
                        RaiseEvent F5KeyDown()
                    End If

                    ' F6キー
                Case Keys.F6
                    ' 入力可能なら
                    If m_F6Enabled Then
                        ' F6キーイベント発生
                        RaiseEvent F6KeyDown()
                    End If

                    ' F7キー
                Case Keys.F7
                    ' 入力可能なら
                    If m_F7Enabled Then
                        ' F7キーイベント発生
                        RaiseEvent F7KeyDown()
                    End If

                    ' F8キー
                Case Keys.F8
                    ' 入力可能なら
                    If m_F8Enabled Then
                        ' F8キーイベント発生
                        RaiseEvent F8KeyDown()
                    End If

                    ' F9キー
                Case Keys.F9
                    ' 入力可能なら
                    If m_F9Enabled Then
                        ' F9キーイベント発生
                        RaiseEvent F9KeyDown()
                    End If

                    ' F10キー
                Case Keys.F10
                    ' 入力可能なら
                    If m_F10Enabled Then
                        ' F10キーイベント発生
                        RaiseEvent F10KeyDown()
                    End If

                    ' F11キー
                Case Keys.F11
                    ' 入力可能なら
                    If m_F11Enabled Then
                        ' F11キーイベント発生
                        RaiseEvent F11KeyDown()
                    End If

                    ' F12キー
                Case Keys.F12
                    ' 入力可能なら
                    If m_F12Enabled Then
                        ' F12キーイベント発生
                        RaiseEvent F12KeyDown()
                    End If
            End Select

        End If

    End Sub

#End Region

#Region "再描画処理"

    ''' <summary>
    ''' フォームのDeactivateイベント時に呼び出されます
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub m_MyParentForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_MyParentForm.Deactivate
        ' Timer1_Elapsed skips its work while another form is active, so a Shift release there
        ' goes unseen. Forcing unshifted mode on Deactivate keeps the strip from staying in Shift
        ' mode when the user returns.
        SetAllFunctionKey(False)
    End Sub

    ''' <summary>
    ''' コントロールの再描画時に呼び出されます。
    ''' </summary>
    ''' <remarks>
    ''' コントロールの位置を設定し、題と状態も設定する。
    ''' </remarks>
    Private Sub JalnorexFunctionControl_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        ' コントロールの位置を設定する
        SetControlPosition()

        ' 新しく設定された情報に基づき、ボタン一つ一つを再表示する
        btnFunctionKey1.Invalidate()
        ' Each paint of the strip repositions it and queues repaints of all twelve buttons. The
        ' parent's Resize handler only invalidates this control, so a size change of the parent
        ' reaches SetControlPosition through this handler.
        btnFunctionKey2.Invalidate()
        btnFunctionKey3.Invalidate()
        btnFunctionKey4.Invalidate()
        btnFunctionKey5.Invalidate()
        btnFunctionKey6.Invalidate()
        btnFunctionKey7.Invalidate()
        btnFunctionKey8.Invalidate()
        btnFunctionKey9.Invalidate()
        btnFunctionKey10.Invalidate()
        btnFunctionKey11.Invalidate()
        btnFunctionKey12.Invalidate()

    End Sub

    ''' <summary>
    ''' コントロールのサイズが変更された時に呼び出されます。
    ''' </summary>
    ''' <remarks>各ボタンの位置と幅を均等に設定する</remarks>
    Private Sub JalnorexFunctionControl_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize

        '各コントロールに設定する幅を計算する。
        Dim IntIndivisualControlWidth As Integer = (Me.DisplayRectangle.Width - (LeftMargin + RightMargin)) \ 12

        ' 各ボタンの位置を設定する
        btnFunctionKey1.Left = LeftMargin
        ' Buttons sit side by side at a fixed step starting from LeftMargin. For example, a
        ' display width of 800 gives (800 - 6) \ 12 = 66, so button 1 starts at 4, button 2 at 70
        ' and button 12 at 4 + 66 × 11 = 730.
        btnFunctionKey2.Left = LeftMargin + IntIndivisualControlWidth
        btnFunctionKey3.Left = LeftMargin + IntIndivisualControlWidth * 2
        btnFunctionKey4.Left = LeftMargin + IntIndivisualControlWidth * 3
        btnFunctionKey5.Left = LeftMargin + IntIndivisualControlWidth * 4
        btnFunctionKey6.Left = LeftMargin + IntIndivisualControlWidth * 5
        btnFunctionKey7.Left = LeftMargin + IntIndivisualControlWidth * 6
        btnFunctionKey8.Left = LeftMargin + IntIndivisualControlWidth * 7
        btnFunctionKey9.Left = LeftMargin + IntIndivisualControlWidth * 8
        btnFunctionKey10.Left = LeftMargin + IntIndivisualControlWidth * 9
        btnFunctionKey11.Left = LeftMargin + IntIndivisualControlWidth * 10
        ' Integer division drops the remainder, so the right edge of button 12 (730 + 66 = 796 in
        ' the example) can fall short of the width minus RightMargin. The leftover, 0 to 11
        ' pixels, stays as extra space on the right.
        btnFunctionKey12.Left = LeftMargin + IntIndivisualControlWidth * 11

        ' 各ボタンの幅を設定する
        btnFunctionKey1.Width = IntIndivisualControlWidth
        ' Each width equals the step, so adjacent buttons touch with no gap. A display width under
        ' 18 pixels makes the step zero, which gives every button zero width at or near
        ' LeftMargin.
        btnFunctionKey2.Width = IntIndivisualControlWidth
        btnFunctionKey3.Width = IntIndivisualControlWidth
        btnFunctionKey4.Width = IntIndivisualControlWidth
        btnFunctionKey5.Width = IntIndivisualControlWidth
        btnFunctionKey6.Width = IntIndivisualControlWidth
        btnFunctionKey7.Width = IntIndivisualControlWidth
        btnFunctionKey8.Width = IntIndivisualControlWidth
        btnFunctionKey9.Width = IntIndivisualControlWidth
        btnFunctionKey10.Width = IntIndivisualControlWidth
        btnFunctionKey11.Width = IntIndivisualControlWidth
        btnFunctionKey12.Width = IntIndivisualControlWidth
    End Sub

    ' ２００９／０４／２２　ヘルプはフォーム単位にする
    ''' <summary>
    ''' Ｆ１＿キーをクリックした際の処理を行います。
    ''' </summary>
    ''' <remarks>
    ''' 親フォームに対応するヘルプを表示する
    ''' </remarks>
    Private Sub F1KeyDownHelp()
        ' Help is looked up for the parent form as a whole, not for the focused field, through
        ' HelpController's shared Instance.
        HelpController.Instance.ShowFormHelp(m_MyParentForm)
    End Sub

    ''' <summary>
    ''' SHIFT+F1キークリックした際の処理を行います。
    ''' </summary>
    ''' <remarks>
    ''' 項目ヘルプモードを切り替える
    ''' </remarks>
    Private Sub SF1KeyDownHelp()
        ' Toggles per-item help for the parent form. If IsItemHelp reports item help is on, it is
        ' cleared; otherwise item help mode is switched on for the form.
        If HelpController.Instance.IsItemHelp Then
            ' ヘルプ機能は使用され中. ヘルプモードをキャンセル
            HelpController.Instance.ClearItemHelpMode(m_MyParentForm)
        Else
            ' ヘルプモードに設定
            HelpController.Instance.SetItemHelpMode(m_MyParentForm)
        End If
    End Sub

#End Region

#Region "SHIFT監視"

    ''' <summary>
    ''' Shift監視
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Timer1_Elapsed(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs) Handles Timer1.Elapsed

        ' フォーカスが違う場合処理を行わない
        If Form.ActiveForm Is m_MyParentForm = False Then Return

        ' SHIFTキーが押されているか調査する
        Dim IsPuttingShiftKey As Boolean = (Control.ModifierKeys And Keys.Shift) = Keys.Shift
        ' SHIFTキーが押されていれば
        If IsPuttingShiftKey <> m_IsPuttingShiftKey Then
            ' Polling Control.ModifierKeys catches Shift changes between key events, such as a
            ' Shift release, which raises no KeyDown. The comparison above means SetAllFunctionKey
            ' runs only on an actual change, not on every tick.
            SetAllFunctionKey(IsPuttingShiftKey)
        End If

    End Sub

    ''' <summary>
    ''' ファンクションキーの再設定を行います。
    ''' </summary>
    ''' <param name="isShift">シフト状態</param>
    ''' <remarks></remarks>
    Private Sub SetAllFunctionKey(ByVal isShift As Boolean)

        ' 混戦防止のため個々に再描画はしない
        SetFunctionKeyText(isShift, False)
        ' The text call must come first, because it stores isShift into m_IsPuttingShiftKey, which
        ' the highlight setters read. Enabled state and highlight are then copied with repainting
        ' held back.
        SetFunctionKeyEnabled(isShift, False)
        ' SetFunctionKeyHighlight never repaints, so the single BtnInvalidate below covers the
        ' text, enabled and highlight changes together.
        SetFunctionKeyHighlight(isShift)
        ' Repaints all twelve buttons once per mode switch instead of up to three times from the
        ' separate helpers.
        BtnInvalidate()
    End Sub

#End Region

End Class

' Provides a Windows Forms date editor built from three combo boxes for year, month and day, each
' with a drop-down button and a label. Typed text is filtered against the year, month and day
' ranges supplied by DateUtil, and out-of-range values are clamped by AdjustDate whenever a combo
' loses focus or Value is read. Each combo's list is rebuilt on entry, because the month and day
' ranges depend on the year and month already chosen. Resizing and width or visibility changes run
' SetControlSize, which sizes the parts and then calls SetControlPosition to lay them out left to
' right. ErrorCheck runs when focus leaves the control and reports the first required part left
' blank.
Imports System.ComponentModel
Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.Library
Imports Jalnorex.Pap05.Framework.Library.Attribute
Imports GrapeCity.Win.Input

''' <summary>
''' 日付コントロール
''' </summary>
''' <remarks>
''' </remarks>
<ClassVersionAttribute("10.0.0")> _
<Designer(GetType(JalnorexDateTimeEditor5.Design))> _
Public Class JalnorexDateTimeEditor5
    Inherits System.Windows.Forms.UserControl
    Implements IJalnorexHelpControl
    ''' <summary>
    ''' Floor for the drop-down button height, used when two thirds of the control height would be
    ''' 14 pixels or less.
    ''' </summary>
    Private Const MinimumButtonHeight As Integer = 14

#Region " メンバー変数 "

    ''' <summary>
    ''' Supplies the valid year, month and day ranges and the era list whose first start date is the
    ''' earliest date Value accepts; created in the constructor, before anything reads it.
    ''' </summary>
    Private m_ObjDateUtil As Framework.Library.DateUtil

    Private m_AutoSize As Boolean = True

    ''' <summary>
    ''' Pixel width given to each visible part's button and label column.
    ''' </summary>
    Private m_ButtonWidth As Integer = 20
    ''' <summary>
    ''' Relative weight, not pixels: SetControlSize shares the width left after the buttons in
    ''' proportion to these weights.
    ''' </summary>
    Private m_CmbYearWidth As Integer = 34
    Private m_CmbMonthDayWidth As Integer = 20
    ''' <summary>
    ''' Point size applied to the three labels on every layout pass.
    ''' </summary>
    Private m_LblFontSize As Integer = 6


    ''' <summary>
    ''' Nothing (Date.MinValue) means there is no default, and SetValue then does nothing.
    ''' </summary>
    Private m_DefaultValue As Date = Nothing  '＜デフォルト値

#End Region

#Region " インターフェイス 実装"

    ''' <summary>
    ''' Stored only for the help interface methods at the end of the class.
    ''' </summary>
    Private m_HelpControl As Control

#End Region


#Region "Context_Menu"

    Private WithEvents myContext As ContextMenu
    Private WithEvents HelpMenu As MenuItem

    ''' <summary>
    ''' Attaches a context menu with a single item-help entry; the popup handler decides whether
    ''' that entry is enabled.
    ''' </summary>
    Private Sub EditContextMenu()
        Me.myContext = New ContextMenu

        Me.HelpMenu = New MenuItem("項目ヘルプ")
        Me.myContext.MenuItems.Add(Me.HelpMenu)

        Me.ContextMenu = Me.myContext
    End Sub

    '---------------------------
    '　[Me.myContext.Popup(sender As Object, e As System.EventArgs)
    '
    '　引数     : sender = Object
    '            : e = EventArgs
    '　機能説明 : コンテキストメニューの生成動的制御
    '---------------------------
    Private Sub mycontext_popup(ByVal sender As Object, ByVal e As EventArgs) Handles myContext.Popup
        ' HelpMenu_Click casts the form to FormBase, so the entry stays disabled on any other kind
        ' of form.
        If TypeOf Me.FindForm Is FormBase Then
            Me.HelpMenu.Enabled = True
        Else
            Me.HelpMenu.Enabled = False
        End If

    End Sub

    Private Sub HelpMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpMenu.Click
        ' The form is switched into item-help mode before help is requested for this control.
        HelpController.Instance.SetItemHelpMode(CType(Me.FindForm, FormBase))
        HelpController.Instance.ShowItemHelp(Me)
    End Sub

#End Region

#Region " コントロール プロパティ"

    ''' <summary>
    ''' 日付
    ''' </summary>
    ''' <value>Date</value>
    ''' <returns>Date</returns>
    ''' <remarks>
    ''' </remarks>
    <Browsable(False)> _
    Public Property Value() As Date
        Get
            ' Clamping runs first, so an impossible day such as 31 in February becomes the month's
            ' last day before the date is built.
            AdjustDate()
            If Me.cmbYear.Text = "" Or _
               Me.cmbMonth.Text = "" Or _
               Me.cmbDay.Text = "" Then
                ' An empty visible part or hidden part yields Nothing, so callers test for
                ' Date.MinValue rather than a partial date.
                Return Nothing

            Else
                Return CDate(Me.cmbYear.Text & "/" & Me.cmbMonth.Text & "/" & Me.cmbDay.Text)
            End If
        End Get
        Set(ByVal Value As Date)
            ' Nothing clears all three parts, and SetValue then puts the default's parts into any
            ' hidden combos, so a cleared control may still report a date.
            If Value = Nothing Then
                Me.cmbYear.Text = ""
                Me.cmbMonth.Text = ""
                Me.cmbDay.Text = ""
                Call Me.SetValue()

            Else
                ' Dates earlier than the first era's start date are refused with an exception
                ' rather than clamped.
                If Me.m_ObjDateUtil.JapaneseEraInfoCollectionInfo(0).StartDate > Value Then
                    Throw New Pap05ArgumentException("指定された日付は日付コントロールの対応範囲外です。")
                End If
                ' The parts are written without padding, so 2024-03-05 becomes "2024", "3" and
                ' "5".
                Me.cmbYear.Text = Value.Year.ToString
                Me.cmbMonth.Text = Value.Month.ToString
                Me.cmbDay.Text = Value.Day.ToString
            End If

        End Set
    End Property

    ''' <summary>
    ''' Bridges Value to database fields: DBNull stands for an empty control in both directions; the
    ''' designer hides this property.
    ''' </summary>
    <Browsable(False)> _
    Public Property DBValue As Object
        Get
            If Me.Value = Nothing Then
                Return DBNull.Value
            Else
                Return Me.Value
            End If
        End Get
        Set(value As Object)
            If TypeOf value Is DBNull Then
                Me.Value = Nothing
            Else
                ' CDate accepts any value convertible to Date, and the result still passes the era
                ' lower-bound check in the Value setter.
                Me.Value = CDate(value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' 年
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    <Browsable(False)> _
    Public Property Year() As Integer
        Get
            ' These part properties read and write the combo text directly; no range check happens
            ' until AdjustDate runs on leave or on reading Value.
            Return cmbYear.Text.NInt
        End Get
        Set(ByVal Value As Integer)
            Me.cmbYear.Text = Value.NStr
        End Set
    End Property

    ''' <summary>
    ''' 月
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    <Browsable(False)> _
    Public Property Month() As Integer
        Get
            Return cmbMonth.Text.NInt
        End Get
        Set(ByVal Value As Integer)
            Me.cmbMonth.Text = Value.NStr
        End Set
    End Property

    ''' <summary>
    ''' 日
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    <Browsable(False)> _
    Public Property Day() As Integer
        Get
            Return cmbDay.Text.NInt
        End Get
        Set(ByVal Value As Integer)
            Me.cmbDay.Text = Value.NStr
        End Set

    End Property

    ''' <summary>
    ''' コントロール配置自動変更
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    <Category("Jalnorex") _
    , DefaultValue(True) _
    , Description("各コントロールの配置を、全体のサイズに応じて自動的に変更します")> _
    Public Property AutoSize() As Boolean
        Get
            ' When False, SetControlSize returns at once, so later size, width or visibility
            ' changes no longer rearrange the parts.
            Return Me.m_AutoSize
        End Get
        Set(ByVal Value As Boolean)
            Me.m_AutoSize = Value
        End Set
    End Property

    ''' <summary>
    ''' ボタン幅
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    <Category("Jalnorex") _
    , DefaultValue(20) _
    , Description("ドロップダウンボタンの幅を設定、取得します。")> _
    Public Property ButtonWidth() As Integer
        Get
            Return Me.m_ButtonWidth
        End Get
        Set(ByVal Value As Integer)
            ' Every layout property setter recomputes the layout right away.
            Me.m_ButtonWidth = Value
            Call Me.SetControlSize()
        End Set
    End Property

    ''' <summary>
    ''' 年幅
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' 
    ''' </remarks>
    <Category("Jalnorex") _
    , DefaultValue(34) _
    , Description("年欄の幅を設定、取得します。")> _
    Public Property CmbYearWidth() As Integer
        Get
            Return Me.m_CmbYearWidth
        End Get
        Set(ByVal Value As Integer)
            Me.m_CmbYearWidth = Value
            Call Me.SetControlSize()
        End Set
    End Property

    ''' <summary>
    ''' 月日幅
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' 
    ''' </remarks>
    <Category("Jalnorex") _
    , DefaultValue(20) _
    , Description("月日欄の幅を設定、取得します。")> _
    Public Property CmbMonthDayWidth() As Integer
        Get
            Return Me.m_CmbMonthDayWidth
        End Get
        Set(ByVal Value As Integer)
            Me.m_CmbMonthDayWidth = Value
            Call Me.SetControlSize()
        End Set
    End Property

    ''' <summary>
    ''' ラベルフォントサイズ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    <Category("Jalnorex") _
   , DefaultValue(6) _
        , Description("年月日のフォントサイズを設定、取得します。")> _
    Public Property LblFontSize() As Integer
        Get
            Return Me.m_LblFontSize
        End Get
        Set(ByVal Value As Integer)
            Me.m_LblFontSize = Value
            Call Me.SetControlSize()
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing when the control is not hosted on a form, and UserContext follows that
    ''' Nothing through.
    ''' </summary>
    Private ReadOnly Property ParentFormBase As FormBase
        Get
            If (Me.ParentForm Is Nothing) Then
                Return Nothing
            End If

            Return CType(Me.ParentForm, FormBase)
        End Get
    End Property

    Private ReadOnly Property UserContext As UserContextData
        Get
            If (Me.ParentFormBase Is Nothing) Then
                Return Nothing
            End If
            Return ParentFormBase.UserContext
        End Get
    End Property

    ''' <summary>
    ''' 年表示
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' 
    ''' </remarks>
    <Category("Jalnorex") _
    , DefaultValue(True)> _
    Public Property VisibleYear() As Boolean
        Get
            Return Me.cmbYear.Visible
        End Get
        Set(ByVal Value As Boolean)
            ' Hiding a part also hides its button and label and gives its width to the remaining
            ' parts through SetControlSize.
            Me.cmbYear.Visible = Value
            Call Me.SetControlVisible()
        End Set
    End Property

    ''' <summary>
    ''' 月表示
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' 
    ''' </remarks>
    <Category("Jalnorex") _
    , DefaultValue(True)> _
    Public Property VisibleMonth() As Boolean
        Get
            Return Me.cmbMonth.Visible
        End Get
        Set(ByVal Value As Boolean)
            Me.cmbMonth.Visible = Value
            Call Me.SetControlVisible()
        End Set
    End Property

    ''' <summary>
    ''' 日表示
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' 
    ''' </remarks>
    <Category("Jalnorex") _
    , DefaultValue(True)> _
    Public Property VisibleDay() As Boolean
        Get
            Return Me.cmbDay.Visible
        End Get
        Set(ByVal Value As Boolean)
            Me.cmbDay.Visible = Value
            Call Me.SetControlVisible()
        End Set
    End Property

    ''' <summary>
    ''' デフォルト値
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' 
    ''' </remarks>
    <Category("Jalnorex")> _
    Public Property DefaultValue() As Date
        Get
            Return Me.m_DefaultValue
        End Get
        Set(ByVal Value As Date)
            ' Only stored; SetValue reads it when the control is entered or the value is cleared.
            Me.m_DefaultValue = Value
        End Set
    End Property

    ''' <summary>
    ''' The Space flags let ErrorCheck accept an empty year, month or day instead of reporting it as
    ''' missing.
    ''' </summary>
    <Category("Jalnorex") _
    , DefaultValue(False)> _
    Public Property SpaceYear() As Boolean
        Get
            Return m_SpaceYear
        End Get
        Set(ByVal Value As Boolean)
            m_SpaceYear = Value
        End Set
    End Property

    <Category("Jalnorex") _
    , DefaultValue(False)> _
    Public Property SpaceMonth() As Boolean
        Get
            Return m_SpaceMonth
        End Get
        Set(ByVal Value As Boolean)
            m_SpaceMonth = Value
        End Set
    End Property

    <Category("Jalnorex") _
    , DefaultValue(False)> _
    Public Property SpaceDay() As Boolean
        Get
            Return m_SpaceDay
        End Get
        Set(ByVal Value As Boolean)
            m_SpaceDay = Value
        End Set
    End Property


#End Region


#Region " フォーム フィールド"

    ''' <summary>
    ''' Raised only when the arrow keys leave the outermost visible combo, so the host form can move
    ''' focus to the next field.
    ''' </summary>
    Public Event KeyExit(ByVal sender As Object, ByVal e As KeyExitEventArgs)
    Private m_SpaceYear As Boolean = False
    Private m_SpaceMonth As Boolean = False
    Private m_SpaceDay As Boolean = False

#End Region


#Region " フォーム コンストラクタ"

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub New()
        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' DateUtil must exist before the control loads, since every range lookup and the Value
        ' setter use it.
        Me.m_ObjDateUtil = New Framework.Library.DateUtil

        EditContextMenu()
    End Sub

#End Region


#Region "デザイナ用設定"

    ''' <summary>
    ''' デザイナ設定用クラス
    ''' </summary>
    ''' <remarks>
    ''' 各プロパティのデザイン上の動作を制御する。
    ''' </remarks>
    Friend Class Design
        Inherits System.Windows.Forms.Design.ControlDesigner

        ''' <summary>
        ''' プロパティフィルターに対して不要なプロパティを設定する
        ''' </summary>
        ''' <param name="Properties"></param>
        ''' <remarks>
        ''' 指定されたプロパティを削除し表示しないようにする。
        ''' </remarks>
        Protected Overrides Sub PostFilterProperties(ByVal Properties As System.Collections.IDictionary)
            ' DBValue is removed from the designer's property list; it is meant to be bound or set
            ' in code.
            Properties.Remove("DBValue")
            MyBase.PostFilterProperties(Properties)
        End Sub
    End Class

#End Region


#Region "DateObjectStruct"

    ''' <summary>
    ''' DateObject型構造体
    ''' </summary>
    ''' <remarks>
    ''' コントロール属性を格納
    ''' </remarks>
    Private Structure DateObject

        ''' <summary>
        ''' Holds one date part's controls and width weight, so SetControlSize can treat year, month
        ''' and day in a single loop.
        ''' </summary>
        Public partFlg As EnumSetDatePart

        Public cmbObj As JalnorexComboEditorForUserControl

        Public lblObj As JalnorexLabel

        Public btnObj As JalnorexButton

        Public cmbWidth As Integer

    End Structure

#End Region

#Region "Enume"

    ''' <summary>
    '''日付構成要素
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Enum EnumSetDatePart
        ''' <summary>
        ''' 年
        ''' </summary>
        ''' <remarks></remarks>
        Year

        ''' <summary>
        ''' 月
        ''' </summary>
        ''' <remarks></remarks>
        Month

        ''' <summary>
        ''' 日
        ''' </summary>
        ''' <remarks></remarks>
        Day

    End Enum

#End Region

#Region " コントロール イベント ハンドラ"

    ''' <summary>
    ''' フォーム load
    ''' </summary>
    ''' <param name="sender">Object</param>
    ''' <param name="e">EventArgs</param>
    ''' <remarks>
    ''' </remarks>
    Private Sub My_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The lists are opened and closed once while hidden before DropDownWidth is set.
        Call Me.InitComboContorl()

        ' Each drop-down list is as wide as its combo plus the button beside it, so the list spans
        ' the whole column.
        Me.cmbYear.DropDownWidth = Me.cmbYear.Width + btnYear.Width
        Me.cmbMonth.DropDownWidth = Me.cmbMonth.Width + btnMonth.Width
        Me.cmbDay.DropDownWidth = Me.cmbDay.Width + btnDay.Width
    End Sub

    Private Sub MyBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnYear.Click, btnMonth.Click, btnDay.Click
        ' The pressed button is found through ActiveControl, not sender.


        'ドロップダウンリスト

        If Me.ActiveControl Is btnYear Then
            ' Focus goes to the combo first, which runs MyCmb_Enter and fills its list before the
            ' toggle; a second click closes the list.
            Me.cmbYear.Focus()
            Me.cmbYear.DroppedDown = Not Me.cmbYear.DroppedDown

        ElseIf Me.ActiveControl Is btnMonth Then
            Me.cmbMonth.Focus()
            Me.cmbMonth.DroppedDown = Not Me.cmbMonth.DroppedDown

        ElseIf Me.ActiveControl Is btnDay Then
            Me.cmbDay.Focus()
            Me.cmbDay.DroppedDown = Not Me.cmbDay.DroppedDown


        End If

    End Sub

    ''' <summary>
    ''' The list is rebuilt every time a combo is entered, because the month and day ranges depend
    ''' on the current year and month text.
    ''' </summary>
    Private Sub MyCmb_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles _
    cmbYear.Enter, cmbMonth.Enter, cmbDay.Enter

        'ドロップダウンリストセット

        If sender Is Me.cmbYear Then
            Call Me.SetDropDownList(EnumSetDatePart.Year)

        ElseIf sender Is Me.cmbMonth Then
            Call Me.SetDropDownList(EnumSetDatePart.Month)

        ElseIf sender Is Me.cmbDay Then
            Call Me.SetDropDownList(EnumSetDatePart.Day)


        End If


    End Sub

    Private Sub cmbYear_TextChanging(ByVal sender As Object, ByVal e As TextChangingEventArgs) Handles cmbYear.TextChanging

        'テキストはReadOnly状態であることがあるため判断

        If Me.cmbYear.ReadOnly Then

            ' While the combo is read-only, every edit is refused.
            e.Cancel = True
            Return
        End If

        ' An empty result is always accepted, so the user can clear a part.
        If e.Result = "" Then

        ElseIf Not IsNumeric(e.Result) Then
            e.Cancel = True
        Else
            Dim objValueRange As Framework.Library.DateUtil.ValueRange = Me.m_ObjDateUtil.GetChristianYearRange()
            Dim candidate As Integer

            ' An edit is refused unless some valid year begins with the new text; with a range of
            ' 1900 to 2100, "20" passes and "3" is refused.
            e.Cancel = True

            For candidate = objValueRange.Min To objValueRange.Max

                If CStr(candidate).StartsWith(e.Result) Then
                    e.Cancel = False
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub cmbMonth_TextChanging(ByVal sender As Object, ByVal e As TextChangingEventArgs) Handles cmbMonth.TextChanging

        'テキストはReadOnly状態であることがあるため判断

        If Me.cmbYear.ReadOnly Then

            e.Cancel = True
            Return
        End If

        If e.Result = "" Then

        ElseIf Not IsNumeric(e.Result) Then
            e.Cancel = True
        ElseIf Me.cmbYear.Text = "" Then
            e.Cancel = True
        Else
            ' Same prefix rule as for the year, using the months valid for the entered year.
            Dim objValueRange As Framework.Library.DateUtil.ValueRange = Me.m_ObjDateUtil.GetChristianMonthRange(Me.cmbYear.Text.NInt)
            Dim candidate As Integer

            e.Cancel = True

            For candidate = objValueRange.Min To objValueRange.Max

                If candidate.ToString.StartsWith(e.Result) Then
                    e.Cancel = False
                    Exit For
                End If

            Next
        End If
    End Sub

    Private Sub cmbDay_TextChanging(ByVal sender As Object, ByVal e As TextChangingEventArgs) Handles cmbDay.TextChanging

        'テキストはReadOnly状態であることがあるため判断

        If Me.cmbYear.ReadOnly Then

            e.Cancel = True
            Return
        End If

        If e.Result = "" Then

        ElseIf Not IsNumeric(e.Result) Then
            e.Cancel = True
        ElseIf Me.cmbYear.Text = "" Or _
               Me.cmbMonth.Text = "" Then
            e.Cancel = True
        Else
            Dim objValueRange As Framework.Library.DateUtil.ValueRange = Me.m_ObjDateUtil.GetChristianDayRange(Me.cmbYear.Text.NInt, Me.cmbMonth.Text.NInt)
            Dim candidate As Integer

            e.Cancel = True

            For candidate = objValueRange.Min To objValueRange.Max

                If candidate.ToString.StartsWith(e.Result) Then
                    e.Cancel = False
                    Exit For
                End If

            Next
        End If
    End Sub

    ''' <summary>
    ''' コントロール Enter
    ''' </summary>
    ''' <param name="sender">System.Object</param>
    ''' <param name="e">System.EventArgs</param>
    ''' <remarks></remarks>
    Private Sub My_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        ' Entering the control fills hidden parts from DefaultValue when SetValue's conditions are
        ' met.
        Call Me.SetValue()
    End Sub

    ''' <summary>
    ''' コントロール Leave
    ''' </summary>
    ''' <param name="sender">System.Object</param>
    ''' <param name="e">System.EventArgs</param>
    ''' <remarks></remarks>
    Private Sub JalnorexDateTimeEditor5_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        ' The leave path passes True, so ErrorCheck skips its first AdjustDate call; the combos'
        ' own Leave handlers have already clamped.
        Call Me.ErrorCheck(True)
    End Sub

    Private Sub cmb_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
cmbDay.Leave _
, cmbMonth.Leave _
, cmbYear.Leave

        ' Clamping on every part's Leave keeps the text valid before the next part's range is
        ' looked up.
        Call Me.AdjustDate()
    End Sub


    Private Sub RaiseKeyExit(ByVal sender As Object, ByVal e As KeyExitEventArgs) Handles _
cmbDay.KeyExit _
, cmbMonth.KeyExit _
, cmbYear.KeyExit

        ' prevCtl becomes the first visible combo; nextCtl becomes the visible combo just before
        ' the first hidden one that follows it.
        Dim prevCtl As JalnorexComboEditor = Nothing
        Dim nextCtl As JalnorexComboEditor = Nothing
        Dim ctlArray As JalnorexComboEditor() = New JalnorexComboEditor() {cmbYear, cmbMonth, cmbDay}
        Dim i As Integer

        For i = 0 To ctlArray.Length - 1
            If prevCtl Is Nothing And ctlArray(i).Visible Then
                prevCtl = ctlArray(i)
            ElseIf Not prevCtl Is Nothing And nextCtl Is Nothing And Not ctlArray(i).Visible And i > 0 Then
                nextCtl = ctlArray(i - 1)
            End If
        Next

        ' With no hidden combo after the first visible one, the day combo is treated as the last.
        ' With year and month shown and day hidden, prevCtl is year and nextCtl is month.
        If nextCtl Is Nothing Then
            nextCtl = Me.cmbDay
        End If

        ' KeyExit is raised only for "previous" on the first visible combo or "next" on the last
        ' one; arrow movement between inner combos raises nothing here.
        If (sender Is prevCtl And e.Key = ExitKeys.PrevControl) Or _
           (sender Is nextCtl And e.Key = ExitKeys.NextControl) Then
            RaiseEvent KeyExit(sender, e)
        End If

    End Sub

#End Region

#Region " コントロール オーバーライド"

    ''' <summary>
    ''' リサイズ
    ''' </summary>
    ''' <param name="e">e As System.EventArgs</param>
    ''' <remarks>
    ''' 可変レイアウト　コントロールリサイズ
    ''' </remarks>
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        ' The layout is rebuilt before the base handler runs, so Resize subscribers see the new
        ' positions.
        Call Me.SetControlSize()
        MyBase.OnResize(e)
    End Sub

#End Region

#Region " Private メソッド / 関数"

    ''' <summary>
    ''' コンボ初期化
    ''' </summary>
    ''' <remarks>
    ''' 各コンボの列幅初期化.ドロップダウン表示
    ''' </remarks>
    Private Sub InitComboContorl()
        ' The current visibility is saved because the combos are hidden while each list is opened
        ' and closed once, and restored afterwards.
        Dim yearVisible As Boolean
        Dim monthVisible As Boolean
        Dim dayVisible As Boolean

        yearVisible = Me.cmbYear.Visible
        monthVisible = Me.cmbMonth.Visible
        dayVisible = Me.cmbDay.Visible

        Me.cmbYear.Visible = False
        Me.cmbMonth.Visible = False
        Me.cmbDay.Visible = False

        Me.cmbYear.DroppedDown = True
        Me.cmbYear.DroppedDown = False

        Me.cmbMonth.DroppedDown = True
        Me.cmbMonth.DroppedDown = False

        Me.cmbDay.DroppedDown = True
        Me.cmbDay.DroppedDown = False

        Me.cmbYear.Visible = yearVisible
        Me.cmbMonth.Visible = monthVisible
        Me.cmbDay.Visible = dayVisible
    End Sub

    ''' <summary>
    ''' コンボボックスドロップダウン
    ''' </summary>
    ''' <param name="SetDatePart">EnumSetDatePart</param>
    ''' <remarks>
    ''' 各コンボドロップダウンリスト（年：4桁月:2桁:日:2桁）生成
    ''' </remarks>
    Private Sub SetDropDownList(ByVal SetDatePart As EnumSetDatePart)

        ' All three lists are emptied, so only the combo just entered holds items; the others keep
        ' their text but have no list.
        Me.cmbYear.Items.Clear()
        Me.cmbMonth.Items.Clear()
        Me.cmbDay.Items.Clear()

        Select Case SetDatePart
            Case EnumSetDatePart.Year
                Dim objValueRange As Framework.Library.DateUtil.ValueRange = Me.m_ObjDateUtil.GetChristianYearRange()
                Dim candidate As Integer

                ' The year list holds every year in DateUtil's range, written as plain numbers.
                For candidate = objValueRange.Min To objValueRange.Max
                    Me.cmbYear.Items.Add(CStr(candidate))
                Next

            Case EnumSetDatePart.Month
                ' With no year entered, the month list stays empty.
                If Not Me.cmbYear.Text = "" Then
                    Dim objValueRange As Framework.Library.DateUtil.ValueRange = Me.m_ObjDateUtil.GetChristianMonthRange(Me.cmbYear.Text.NInt)
                    Dim candidate As Integer

                    For candidate = objValueRange.Min To objValueRange.Max
                        Me.cmbMonth.Items.Add(CStr(candidate))
                    Next
                End If

            Case EnumSetDatePart.Day
                ' The day list needs both year and month; otherwise it stays empty.
                If Not Me.cmbYear.Text = "" And Not Me.cmbMonth.Text = "" Then

                    Dim objValueRange As Framework.Library.DateUtil.ValueRange = Me.m_ObjDateUtil.GetChristianDayRange(Me.cmbYear.Text.NInt, Me.cmbMonth.Text.NInt)
                    Dim candidate As Integer

                    For candidate = objValueRange.Min To objValueRange.Max
                        Me.cmbDay.Items.Add(CStr(candidate))
                    Next
                End If
        End Select

    End Sub

    Private Sub SetValue()
        ' With no default configured, nothing is filled.
        If Me.m_DefaultValue = Nothing Then
            Exit Sub
        End If

        'テキストは未入力である必要あり
        Dim allEmpty As Boolean = False

        ' allEmpty ends True only if some combo is visible and no hidden combo already has text; a
        ' hidden combo with text stops the loop with False.
        For Each ctlObj As JalnorexComboEditor In New JalnorexComboEditor() {cmbYear, cmbMonth, cmbDay}

            If ctlObj.Visible Then
                allEmpty = True
            ElseIf Not ctlObj.Visible And Not ctlObj.Text = "" Then
                allEmpty = False
                Exit For
            End If

            ctlObj = Nothing

        Next

        If allEmpty Then
            ' Only hidden parts receive the default, so a control showing month and day alone
            ' still forms a full date with the default's year.
            If Not Me.cmbYear.Visible Then Me.cmbYear.Text = Me.DefaultValue.Year.ToString
            If Not Me.cmbMonth.Visible Then Me.cmbMonth.Text = Me.DefaultValue.Month.ToString
            If Not Me.cmbDay.Visible Then Me.cmbDay.Text = Me.DefaultValue.Day.ToString
        End If
    End Sub

    ''' <summary>
    ''' フォーマット月日付自動調整
    ''' </summary>
    ''' <param></param>
    ''' <returns>年、月、日が範囲外の場合、範囲内の値に補正する
    ''' 例:2月の31日は2月の末日に変更される</returns>
    ''' <remarks>
    ''' </remarks>
    Private Sub AdjustDate()

        ' Clamping cascades year, month, day and stops at the first empty part, because each range
        ' needs the parts before it.
        If Me.cmbYear.Text = "" Then Return
        Dim objValueRange As Framework.Library.DateUtil.ValueRange = Me.m_ObjDateUtil.GetChristianYearRange()

        ' CInt can parse the text because TextChanging lets only digits that prefix a valid value
        ' through.
        If CInt(Me.cmbYear.Text) > objValueRange.Max Then
            Me.cmbYear.Text = objValueRange.Max.ToString
        ElseIf CInt(Me.cmbYear.Text) < objValueRange.Min Then
            Me.cmbYear.Text = objValueRange.Min.ToString
        End If

        If Me.cmbMonth.Text = "" Then Return
        objValueRange = Me.m_ObjDateUtil.GetChristianMonthRange(CInt(Me.cmbYear.Text))

        If CInt(Me.cmbMonth.Text) > objValueRange.Max Then
            Me.cmbMonth.Text = objValueRange.Max.ToString
        ElseIf CInt(Me.cmbMonth.Text) < objValueRange.Min Then
            Me.cmbMonth.Text = objValueRange.Min.ToString
        End If

        If Me.cmbDay.Text = "" Then Return
        ' Example: year 2023, month 2, day 31: the day range ends at 28, so the day text becomes
        ' "28".
        objValueRange = Me.m_ObjDateUtil.GetChristianDayRange(CInt(Me.cmbYear.Text), CInt(Me.cmbMonth.Text))

        If CInt(Me.cmbDay.Text) > objValueRange.Max Then
            Me.cmbDay.Text = objValueRange.Max.ToString
        ElseIf CInt(Me.cmbDay.Text) < objValueRange.Min Then
            Me.cmbDay.Text = objValueRange.Min.ToString
        End If

    End Sub

    ''' <summary>
    ''' コントロールサイズセット
    ''' </summary>
    ''' <remarks>
    ''' コンボ,ラベル,ボタン大きさを自己コントロールの大きさに合わせる
    ''' </remarks>
    Private Sub SetControlVisible()

        ' Changing visibility only needs the full size and position pass.
        Call Me.SetControlSize()

    End Sub

    Private Sub SetControlSize()
        Dim iLoop As Integer
        Dim cutSideBWidth As Integer
        Dim objArray(2) As DateObject
        Dim effectiveWidth As Integer
        Dim effectiveComboWidth As Integer

        ' With AutoSize off, sizes and positions are left as they are.
        If Not Me.m_AutoSize Then Return

        ' Combos fill the full height; each button sits in the lower part of its column and its
        ' label in the upper part.
        Me.cmbYear.Height = Me.Height
        Me.cmbMonth.Height = Me.Height
        Me.cmbDay.Height = Me.Height

        ' With Height 30, two thirds is 20, so the buttons get 20 and the labels 30 - 20 + 2 = 12;
        ' with Height 18, two thirds is 12, so the buttons get 14 and the labels 6.
        If CInt(Me.Height * 2 / 3) <= MinimumButtonHeight Then
            Me.btnYear.Height = MinimumButtonHeight
            Me.btnMonth.Height = MinimumButtonHeight
            Me.btnDay.Height = MinimumButtonHeight
        Else
            Me.btnYear.Height = Me.Height * 2 / 3
            Me.btnMonth.Height = Me.Height * 2 / 3
            Me.btnDay.Height = Me.Height * 2 / 3
        End If


        ' The extra 2 pixels let each label overlap the top of its button; the labels start at 0
        ' and the buttons end at the bottom edge.
        Me.lblYear.Height = Me.Height - Me.btnYear.Height + 2
        Me.lblMonth.Height = Me.Height - Me.btnMonth.Height + 2
        Me.lblDay.Height = Me.Height - Me.btnDay.Height + 2

        ' A new Font is created on every layout pass, keeping the label's family and applying
        ' LblFontSize.
        Me.lblYear.Font = New Font(Me.lblYear.Font.FontFamily, Me.m_LblFontSize)
        Me.lblMonth.Font = New Font(Me.lblMonth.Font.FontFamily, Me.m_LblFontSize)
        Me.lblDay.Font = New Font(Me.lblDay.Font.FontFamily, Me.m_LblFontSize)

        effectiveWidth = Me.Width
        effectiveComboWidth = 0
        cutSideBWidth = 0

        With objArray(0)
            .partFlg = EnumSetDatePart.Year
            .cmbObj = Me.cmbYear
            .lblObj = Me.lblYear
            .btnObj = Me.btnYear
            .cmbWidth = Me.m_CmbYearWidth
        End With
        With objArray(1)
            .partFlg = EnumSetDatePart.Month
            .cmbObj = Me.cmbMonth
            .lblObj = Me.lblMonth
            .btnObj = Me.btnMonth
            .cmbWidth = Me.m_CmbMonthDayWidth
        End With
        With objArray(2)
            .partFlg = EnumSetDatePart.Day
            .cmbObj = Me.cmbDay
            .lblObj = Me.lblDay
            .btnObj = Me.btnDay
            .cmbWidth = Me.m_CmbMonthDayWidth
        End With

        For iLoop = 0 To objArray.Length - 1
            ' 1 for a visible part and 0 for a hidden one, so hidden parts take no button width
            ' and no combo weight.
            cutSideBWidth = IIf(objArray(iLoop).cmbObj.Visible, 1, 0)    ''<可視フラグ設定

            objArray(iLoop).btnObj.Visible = objArray(iLoop).cmbObj.Visible
            objArray(iLoop).btnObj.Width = cutSideBWidth * Me.m_ButtonWidth
            If Not objArray(iLoop).lblObj Is Nothing Then
                objArray(iLoop).lblObj.Visible = objArray(iLoop).cmbObj.Visible
                objArray(iLoop).lblObj.Width = cutSideBWidth * Me.m_ButtonWidth
            End If

            ' effectiveWidth becomes the width left for the combos after the visible buttons;
            ' effectiveComboWidth sums the weights of the visible parts.
            effectiveWidth = effectiveWidth - cutSideBWidth * Me.m_ButtonWidth
            effectiveComboWidth = effectiveComboWidth + cutSideBWidth * objArray(iLoop).cmbWidth

        Next

        ' A control narrower than its buttons gives the combos zero width rather than a negative
        ' one.
        If effectiveWidth < 0 Then effectiveWidth = 0

        For iLoop = 0 To objArray.Length - 1
            If objArray(iLoop).cmbObj.Visible Then
                ' Width 200, ButtonWidth 20, all visible: 140 is left and the weights total 74, so
                ' year gets 140*34/74 ≈ 64 and month and day get about 38 each. The division runs
                ' only for visible parts, so a total weight of 0 is never divided by.
                objArray(iLoop).cmbObj.Width = effectiveWidth * objArray(iLoop).cmbWidth / effectiveComboWidth
            Else
                objArray(iLoop).cmbObj.Width = 0
            End If

        Next
        '各コントロールの再配置(やむを得ない措置)
        Call Me.SetControlPosition()

    End Sub

#End Region

#Region "Public メソッド"

    ''' <summary>
    ''' The public check clamps the date first, then reports like the leave path.
    ''' </summary>
    Public Function ErrorCheck() As Boolean
        Return Me.ErrorCheck(False)
    End Function

    Private Function ErrorCheck(ByVal isLeave As Boolean) As Boolean
        Dim allEmpty As Boolean
        Dim notEmpty As Boolean

        If Not isLeave Then
            Call Me.AdjustDate()
        End If

        ' Earlier errors are cleared, so only the result of this check stays flagged.
        Me.cmbYear.ClearError()
        Me.cmbMonth.ClearError()
        Me.cmbDay.ClearError()

        'すべて未入力判定
        allEmpty = True
        ' allEmpty stays True when no visible combo has text; hidden combos filled from the
        ' default do not count.
        For Each ctlObj As JalnorexComboEditor In New JalnorexComboEditor() {Me.cmbYear, Me.cmbMonth, Me.cmbDay}
            If ctlObj.Visible And Not ctlObj.Text = "" Then
                allEmpty = False
            End If

            ctlObj = Nothing
        Next

        If allEmpty Then Return True

        'すべて入力済み判定
        notEmpty = False
        ' notEmpty ends True only when no visible combo is empty and at least one combo is hidden;
        ' AdjustDate then runs again.
        For Each ctlObj As JalnorexComboEditor In New JalnorexComboEditor() {Me.cmbYear, Me.cmbMonth, Me.cmbDay}
            If Not ctlObj.Visible Then
                notEmpty = True
            ElseIf ctlObj.Visible And ctlObj.Text = "" Then
                notEmpty = False
                Exit For
            End If

            ctlObj = Nothing
        Next
        If notEmpty Then Call Me.AdjustDate()

        ' All three texts empty, hidden ones included, means no date at all, which is valid.
        If Me.cmbYear.Text = "" And _
           Me.cmbMonth.Text = "" And _
           Me.cmbDay.Text = "" Then Return True

        ' Parts are checked year, month, day, and only the first missing part is flagged, focused
        ' and given a tip; a Space flag lets that part stay blank.
        If Me.cmbYear.Text = "" And Not Me.m_SpaceYear Then
            Me.cmbYear.SetError("日付入力エラー", "未入力の項目があります。")
            Me.cmbYear.Focus()
            Me.cmbYear.ShowTip()
            Return False
        End If
        If Me.cmbMonth.Text = "" And Not Me.m_SpaceMonth Then
            Me.cmbMonth.SetError("日付入力エラー", "未入力の項目があります。")
            Me.cmbMonth.Focus()
            Me.cmbMonth.ShowTip()
            Return False
        End If
        If Me.cmbDay.Text = "" And Not Me.m_SpaceDay Then
            Me.cmbDay.SetError("日付入力エラー", "未入力の項目があります。")
            Me.cmbDay.Focus()
            Me.cmbDay.ShowTip()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Marks all three combos at once, so the control looks like one erroneous field.
    ''' </summary>
    Public Sub SetError()
        Me.cmbYear.SetError()
        Me.cmbMonth.SetError()
        Me.cmbDay.SetError()
    End Sub

    Public Sub ClearError()
        Me.cmbYear.ClearError()
        Me.cmbMonth.ClearError()
        Me.cmbDay.ClearError()
    End Sub

    ''' <summary>
    ''' 各コントロールの位置を始点から再設定する
    ''' </summary>
    ''' <remarks>
    ''' 常に各コントロールが始点からずれる為追加
    ''' </remarks>
    Public Sub SetControlPosition()

        ' Every part starts at the top except the buttons, which are aligned to the bottom edge.
        Me.cmbYear.Top = 0
        Me.cmbMonth.Top = 0
        Me.cmbDay.Top = 0
        Me.lblYear.Top = 0
        Me.lblMonth.Top = 0
        Me.lblDay.Top = 0
        Me.btnYear.Top = Me.Height - Me.btnYear.Height
        Me.btnMonth.Top = Me.Height - Me.btnMonth.Height
        Me.btnDay.Top = Me.Height - Me.btnDay.Height

        Dim currentControlLeft As Integer

        ' Columns run combo, then button with its label, for year, month and day; hidden parts
        ' have width 0 and take no space.
        currentControlLeft = 0
        Me.cmbYear.Left = currentControlLeft
        currentControlLeft = currentControlLeft + Me.cmbYear.Width
        Me.btnYear.Left = currentControlLeft
        Me.lblYear.Left = currentControlLeft
        currentControlLeft = currentControlLeft + Me.btnYear.Width
        Me.cmbMonth.Left = currentControlLeft
        currentControlLeft = currentControlLeft + Me.cmbMonth.Width
        Me.btnMonth.Left = currentControlLeft
        Me.lblMonth.Left = currentControlLeft
        currentControlLeft = currentControlLeft + Me.btnMonth.Width
        Me.cmbDay.Left = currentControlLeft
        currentControlLeft = currentControlLeft + Me.cmbDay.Width
        Me.btnDay.Left = currentControlLeft
        Me.lblDay.Left = currentControlLeft
        currentControlLeft = currentControlLeft + Me.btnDay.Width

    End Sub


#End Region

#Region " インターフェイス 実装"

#Region " Help Implementation "


    Public Sub ClearHelpCursor() Implements Framework.UI.IJalnorexHelpControl.ClearHelpCursor
        ' The cursor is reset only while item-help mode is on.
        If Not HelpController.Instance.IsItemHelp Then Return
        ResetCursor()
    End Sub

    Public Sub SetHelpCursor() Implements Framework.UI.IJalnorexHelpControl.SetHelpCursor
        If HelpController.Instance.IsItemHelp Then Return
        Cursor = Cursors.Arrow
        Cursor = Cursors.Help
    End Sub

    Protected Overrides Sub OnMouseDown(e As System.Windows.Forms.MouseEventArgs)
        ' In item-help mode a click shows this control's help, and the normal mouse-down handling
        ' is skipped.
        If HelpController.Instance.IsItemHelp Then
            HelpController.Instance.ShowItemHelp(Me)
            Return

        End If
        MyBase.OnMouseDown(e)
    End Sub

    Public Function GetHelpControl() As System.Windows.Forms.Control Implements Framework.UI.IJalnorexHelpControl.GetHelpControl
        ' Returns whatever SetHelpControl stored, or Nothing if it was never called.
        Return m_HelpControl
    End Function

    Public Sub SetHelpControl(ByVal HelpControl As System.Windows.Forms.Control) Implements Framework.UI.IJalnorexHelpControl.SetHelpControl
        m_HelpControl = HelpControl
    End Sub

#End Region

#End Region

End Class

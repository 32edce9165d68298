' Extends the multi-row grid sheet with input rules for data-entry screens, and hands most cell
' navigation and edit logic to a JalnorexMultiRowSheetController that is created with a reference
' to the sheet. Key presses pass through three stages. Number cells get scaling shortcuts first.
' Enter and Tab go to the controller when it reports that focus should move. Every other key goes
' to the base grid. The cell lifecycle overrides share two flags. SetZeroFlg is computed when a
' cell is entered and used on the first edit to put the zero display text into the editor.
' NullValueFlg is set when an edit leaves a number cell blank, and after the edit is committed on
' leaving the cell or the control, the cell is set back to Nothing. Both flags depend on
' CheckNumberFormatDistinctNullZero, while GetDBValue and SetDBValue convert between cell values
' and database values using DBNull and range checks.
Imports System.ComponentModel
Imports GrapeCity.Win.ElTabelle
Imports GrapeCity.Win.ElTabelle.Editors
Imports Jalnorex.Pap05.Framework.Library
Imports Jalnorex.Pap05.Framework.Data

''' <summary>このAttributeは変更管理情報を表します</summary>
<Library.Attribute.ClassVersion("10.0.4")> _
Public Class JalnorexMultiRowSheet
    Inherits MultiRowSheet
    Implements IJalnorexHelpControl

    'Essamコントロール設定部分

    'キー押下制限

    Private m_InvaridF2 As Boolean = True
    Private m_InvaridF4 As Boolean = True
    Private m_InvaridF5 As Boolean = True

    ''' <summary>
    ''' Choices for EnterMoveDirection. The sheet only stores the choice, and OnKeyDown hands
    ''' qualifying Enter presses to the controller, which holds a reference to this sheet.
    ''' </summary>
    Public Enum Direction
        Horizontal
        Vertical
    End Enum
    Private m_EnterMoveDirection As Direction = Direction.Horizontal
    ''' <summary>
    ''' Choices for what Enter on the last cell should do: TopCell, NextControl or AddLine. They are
    ''' exposed through LastEnter and stored here as m_LastEnter.
    ''' </summary>
    Public Enum LastCellEnter
        TopCell
        NextControl
        AddLine
    End Enum
    Private m_LastEnter As LastCellEnter = LastCellEnter.NextControl
    Private m_AutoScroll As Boolean = False
    ''' <summary>
    ''' The focus and overwrite colours use fixed RGB defaults. Each property's DefaultValue
    ''' attribute repeats the same numbers as a string, so the designer only serialises colours that
    ''' differ from them.
    ''' </summary>
    Private m_FocusBackColor As Color = Color.FromArgb(244, 226, 189)
    Private m_FocusForeColor As Color = SystemColors.WindowText
    Private m_AlterLineColor As Boolean = False
    Private m_OddBackColor As Color = Color.White
    Private m_OddForeColor As Color = SystemColors.WindowText
    Private m_OddFocusBackColor As Color = Color.FromArgb(244, 226, 189)
    Private m_OddFocusForeColor As Color = SystemColors.WindowText
    Private m_EvenBackColor As Color = Color.White
    Private m_EvenForeColor As Color = SystemColors.WindowText
    Private m_EvenFocusBackColor As Color = Color.FromArgb(244, 226, 189)
    Private m_EvenFocusForeColor As Color = SystemColors.WindowText
    Private m_UseOverWriteBackColor As Color = Color.FromArgb(216, 228, 248)
    Private m_UseOverWriteForeColor As Color = SystemColors.WindowText
    Private m_OverWriteBackColor As Color = Color.FromArgb(216, 228, 187)
    Private m_OverWriteForeColor As Color = SystemColors.WindowText
    'update 20120204 start
    Private m_KeepHighlighted As Boolean
    'update 20120204 end

    Public Controller As JalnorexMultiRowSheetController ' V4.60 2011/01/07 Sheetからコントローラーに制御を委譲
    ''' <summary>
    ''' Declared WithEvents, so events of the assigned form can be handled in this class. It is
    ''' assigned once, in the constructor, from FindForm.
    ''' </summary>
    Private WithEvents MyForm As Form
    Private m_HelpKind As FwkConst.MultiRowSheetHelpKind = FwkConst.MultiRowSheetHelpKind.All
    Private m_HelpControl As Control
    Public Event OverWriteCheckedChanged(ByVal CellPosition As MPosition)

    ''' <summary>
    ''' Set by OnLeaveEdit when a number cell's edit ends showing the null text or no text. Cleared
    ''' by NullValueSet after it writes Nothing back, so it only lives between leaving edit mode and
    ''' leaving the cell or the control.
    ''' </summary>
    Private NullValueFlg As Boolean = False '20110720 NULL値設定のセルが存在するか判断

    ''' <summary>
    ''' Computed by IsSetZeroText each time a cell is entered and cleared by OnEnterEdit. As a
    ''' result, zero text is inserted only for the first edit after entering a cell whose value is
    ''' 0.
    ''' </summary>
    Private SetZeroFlg As Boolean = False '20110720 Enter時0埋めを行うかを判断

    <DefaultValue(GetType(FwkConst.MultiRowSheetHelpKind), "All"), Category("Jalnorex"), Description("項目ヘルプの表示タイプを設定を取得 または設定します。")> _
    Public Property HelpKind() As FwkConst.MultiRowSheetHelpKind
        Get
            Return m_HelpKind
        End Get
        Set(ByVal value As FwkConst.MultiRowSheetHelpKind)
            m_HelpKind = value
        End Set
    End Property

    <Category("Jalnorex"), Description("F2キー押下によるセル値削除を無効にする設定を取得 または設定します。"), DefaultValue(True)> _
    Public Property InvaridF2() As Boolean
        Get
            Return m_InvaridF2
        End Get
        Set(ByVal value As Boolean)
            m_InvaridF2 = value
        End Set
    End Property

    <DefaultValue(True), Category("Jalnorex"), Description("F4キー押下によるドロップダウン表示を無効にする設定を取得 または設定します。")> _
    Public Property InvaridF4() As Boolean
        Get
            Return m_InvaridF4
        End Get
        Set(ByVal value As Boolean)
            m_InvaridF4 = value
        End Set
    End Property

    <Description("F5キー押下による現在日付入力を無効にする設定を取得 または設定します。"), Category("Jalnorex"), DefaultValue(True)> _
    Public Property InvaridF5() As Boolean
        Get
            Return m_InvaridF5
        End Get
        Set(ByVal value As Boolean)
            m_InvaridF5 = value
        End Set
    End Property

    <DefaultValue(GetType(Direction), "Horizontal"), Description("エンターキー押下時のアクティブセルの移動方向を取得 または設定します。"), Category("Jalnorex")> _
    Public Property EnterMoveDirection() As Direction
        Get
            Return m_EnterMoveDirection
        End Get
        Set(ByVal value As Direction)
            m_EnterMoveDirection = value
        End Set
    End Property

    <Category("Jalnorex"), DefaultValue(GetType(LastCellEnter), "NextControl"), Description("最終セルでエンターキーを押下した時の動作を取得 または設定します。")> _
    Public Property LastEnter() As LastCellEnter
        Get
            Return m_LastEnter
        End Get
        Set(ByVal value As LastCellEnter)
            m_LastEnter = value
        End Set
    End Property

    <DefaultValue(False), Description("スクロールバーを自動表示する設定を取得 または設定します。"), Category("Jalnorex")> _
    Public Property AutoScroll() As Boolean
        Get
            Return m_AutoScroll
        End Get
        Set(ByVal value As Boolean)
            m_AutoScroll = value
        End Set
    End Property

    <Description("フォーカスを受取ったセルの背景色を取得 または設定します。"), Category("Jalnorex"), DefaultValue(GetType(Color), "244,226,189")> _
    Public Property FocusBackColor() As Color
        Get
            Return m_FocusBackColor
        End Get
        Set(ByVal value As Color)
            m_FocusBackColor = value
        End Set
    End Property

    <DefaultValue(GetType(Color), "WindowText"), Category("Jalnorex"), Description("フォーカスを受取ったセルの背景色を取得 または設定します。")> _
    Public Property FocusForeColor() As Color
        Get
            Return m_FocusForeColor
        End Get
        Set(ByVal value As Color)
            m_FocusForeColor = value
        End Set
    End Property

    <DefaultValue(False), Category("Jalnorex"), Description("一行おきにセルの背景色を変更するかの設定を取得 または設定します。")> _
    Public Property AlterLineColor() As Boolean
        Get
            Return m_AlterLineColor
        End Get
        Set(ByVal value As Boolean)
            m_AlterLineColor = value
            ' Changing this property or any odd/even row colour calls Invalidate so the sheet
            ' repaints with the new colouring. The focus and overwrite colour setters do not
            ' repaint.
            Me.Invalidate()
        End Set
    End Property

    <Category("Jalnorex"), DefaultValue(GetType(Color), "White"), Description("行毎の色変更を行う時の、奇数行のセルの背景色を取得 または設定します。")> _
    Public Property OddBackColor() As Color
        Get
            Return m_OddBackColor
        End Get
        Set(ByVal value As Color)
            m_OddBackColor = value
            Me.Invalidate()
        End Set
    End Property

    <DefaultValue(GetType(Color), "WindowText"), Category("Jalnorex"), Description("行毎の色変更を行う時の、奇数行のセルのフォアカラーを取得 または設定します。")> _
    Public Property OddForeColor() As Color
        Get
            Return m_OddForeColor
        End Get
        Set(ByVal value As Color)
            m_OddForeColor = value
            Me.Invalidate()
        End Set
    End Property

    <DefaultValue(GetType(Color), "244,226,189"), Description("行毎の色変更を行う時の、奇数行のセル選択時の背景色を取得 または設定します。"), Category("Jalnorex")> _
    Public Property OddFocusBackColor() As Color
        Get
            Return m_OddFocusBackColor
        End Get
        Set(ByVal value As Color)
            m_OddFocusBackColor = value
        End Set
    End Property

    <DefaultValue(GetType(Color), "WindowText"), Description("行毎の色変更を行う時の、奇数行のセル選択時のフォアカラーを取得 または設定します。"), Category("Jalnorex")> _
    Public Property OddFocusForeColor() As Color
        Get
            Return m_OddFocusForeColor
        End Get
        Set(ByVal value As Color)
            m_OddFocusForeColor = value
        End Set
    End Property

    <Description("行毎の色変更を行う時の、偶数行のセルの背景色を取得 または設定します。"), Category("Jalnorex"), DefaultValue(GetType(Color), "White")> _
    Public Property EvenBackColor() As Color
        Get
            Return m_EvenBackColor
        End Get
        Set(ByVal value As Color)
            m_EvenBackColor = value
            Me.Invalidate()
        End Set
    End Property

    <Description("行毎の色変更を行う時の、偶数行のセルのフォアカラーを取得 または設定します。"), Category("Jalnorex"), DefaultValue(GetType(Color), "WindowText")> _
    Public Property EvenForeColor() As Color
        Get
            Return m_EvenForeColor
        End Get
        Set(ByVal value As Color)
            m_EvenForeColor = value
            Me.Invalidate()
        End Set
    End Property

    <Category("Jalnorex"), DefaultValue(GetType(Color), "244,226,189"), Description("行毎の色変更を行う時の、偶数行のセル選択時の背景色を取得 または設定します。")> _
    Public Property EvenFocusBackColor() As Color
        Get
            Return m_EvenFocusBackColor
        End Get
        Set(ByVal value As Color)
            m_EvenFocusBackColor = value
        End Set
    End Property

    <DefaultValue(GetType(Color), "WindowText"), Description("行毎の色変更を行う時の、偶数行のセル選択時のフォアカラーを取得 または設定します。"), Category("Jalnorex")> _
    Public Property EvenFocusForeColor() As Color
        Get
            Return m_EvenFocusForeColor
        End Get
        Set(ByVal value As Color)
            m_EvenFocusForeColor = value
        End Set
    End Property

    <Description("上書きモードのフォアカラーの色を選択"), DefaultValue(GetType(Color), "WindowText"), Category("Jalnorex")> _
    Public Property OverWriteForeColor() As Color
        Get
            Return m_OverWriteForeColor
        End Get
        Set(ByVal value As Color)
            m_OverWriteForeColor = value
        End Set
    End Property

    <Description("上書きモードのバックカラーの色を選択"), DefaultValue(GetType(Color), "216,228,187"), Category("Jalnorex")> _
    Public Property OverWriteBackColor() As Color
        Get
            Return m_OverWriteBackColor
        End Get
        Set(ByVal value As Color)
            m_OverWriteBackColor = value
        End Set
    End Property

    <DefaultValue(GetType(Color), "WindowText"), Description("上書きモード可能セルのフォアカラーの色を選択"), Category("Jalnorex")> _
    Public Property UseOverWriteForeColor() As Color
        Get
            Return m_UseOverWriteForeColor
        End Get
        Set(ByVal value As Color)
            m_UseOverWriteForeColor = value
        End Set
    End Property

    <DefaultValue(GetType(Color), "216,228,248"), Category("Jalnorex"), Description("上書きモード可能セルのバックカラーの色を選択")> _
    Public Property UseOverWriteBackColor() As Color
        Get
            Return m_UseOverWriteBackColor
        End Get
        Set(ByVal value As Color)
            m_UseOverWriteBackColor = value
        End Set
    End Property

    ''' <summary>
    ''' Shadows the base property so a caller's value is remembered in m_KeepHighlighted as well as
    ''' applied to the base. OnEnter forces the base value to True while the sheet has focus, and
    ''' OnLeave writes the remembered value back.
    ''' </summary>
    Public Shadows Property KeepHighlighted() As Boolean
        Get
            Return m_KeepHighlighted
        End Get
        Set(ByVal value As Boolean)
            m_KeepHighlighted = value
            MyBase.KeepHighlighted = value
        End Set
    End Property

    ''' <summary>
    ''' Sets the base grid's ExitOnArrows and the overwrite edit type before anything else. Most
    ''' event overrides below call into Controller, so the controller must be built here, before any
    ''' cell event can fire.
    ''' </summary>
    Public Sub New()
        MyBase.ExitOnArrows = True
        MyBase.EditType = EditType.OverWrite
        ' Runs the resize handling once at construction, before any real size change has happened.
        Me.OnResize(New System.EventArgs)
        'update 20120204 start
        m_KeepHighlighted = MyBase.KeepHighlighted
        'update 20120204 end
        '20101129　追加　コントロール間の処理権限を委譲　start
        Controller = New JalnorexMultiRowSheetController(Me)
        MyForm = MyBase.FindForm
        '20101129　追加　終
    End Sub

    ''' <summary>
    ''' 機能   : Setter
    ''' </summary>
    Public Sub SetHelpControl(ByVal HelpControl As Control) Implements IJalnorexHelpControl.SetHelpControl
        ' Stores the control registered through the help interface; GetHelpControl returns it as
        ' stored.
        m_HelpControl = HelpControl
    End Sub

    ''' <summary>
    ''' 機能   : Getter
    ''' </summary>
    Public Function GetHelpControl() As Control Implements IJalnorexHelpControl.GetHelpControl
        Return m_HelpControl
    End Function

    Public Sub ClearHelpCursor() Implements IJalnorexHelpControl.ClearHelpCursor

        ' The cross cursor is cleared only while item help is active; otherwise the call does
        ' nothing.
        If Not HelpController.Instance.IsItemHelp Then Exit Sub

        Me.CrossCursor = Nothing

    End Sub

    Public Sub SetHelpCursor() Implements IJalnorexHelpControl.SetHelpCursor

        ' The help cursor is set only when item help is not already active; if it is active, the
        ' call does nothing.
        If HelpController.Instance.IsItemHelp Then Exit Sub

        Me.CrossCursor = System.Windows.Forms.Cursors.Help

    End Sub


    ''' <summary>
    ''' Without an active cell the base grid gets every key, because the shortcuts and the Enter/Tab
    ''' move below all depend on the active cell's editor and position.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)

        If Me.ActiveCell Is Nothing Then
            MyBase.OnKeyDown(e)
            Exit Sub
        End If

        ' In search mode the scaling shortcuts are skipped, so * and / fall through to the gate
        ' below and reach the base grid unchanged.
        If Not Me.EditType = EditType.Search Then

            If TypeOf (Me.ActiveCell.Editor) Is NumberEditor Then
                Dim MyEditor As NumberEditor = CType(Me.ActiveCell.Editor, NumberEditor)
                Dim val As Decimal = NullReplace.NDec(Me.ActiveCell.Value)

                Select Case e.KeyCode
                    ' Numpad * multiplies by 100 when the result still fits the editor's range.
                    ' For example, 12 becomes 1200 if MaxValue is at least 1200, and -5 becomes
                    ' -500 if MinValue is at most -500. Negative values are checked only against
                    ' MinValue and other values only against MaxValue, because scaling by a
                    ' positive factor moves a value away from zero.
                    Case Keys.Multiply
                        If MyEditor.ReadOnly Then
                            Exit Select
                        End If
                        If val < Decimal.Zero Then
                            If MyEditor.MinValue <= val * 100 Then
                                Me.ActiveCell.Value = val * 100
                                ' Marking the key handled and returning without calling the base
                                ' grid keeps the * from also being treated as typed input.
                                e.Handled = True
                                Exit Sub
                            End If
                        Else
                            If MyEditor.MaxValue >= val * 100 Then
                                Me.ActiveCell.Value = val * 100
                                e.Handled = True
                                Exit Sub
                            End If
                        End If
                    ' Numpad / scales by 1000 under the same range rule, so 3 becomes 3000 when
                    ' MaxValue allows it. If the result would leave the range, or the editor is
                    ' read-only, the key falls through to the gate below and the base grid
                    ' processes it normally.
                    Case Keys.Divide
                        If MyEditor.ReadOnly Then
                            Exit Select
                        End If
                        If val < Decimal.Zero Then
                            If MyEditor.MinValue <= val * 1000 Then
                                Me.ActiveCell.Value = val * 1000
                                e.Handled = True
                                Exit Sub
                            End If
                        Else
                            If MyEditor.MaxValue >= val * 1000 Then
                                Me.ActiveCell.Value = val * 1000
                                e.Handled = True
                                Exit Sub
                            End If
                        End If
                End Select

            End If

        End If


        ' VB's And and Or do not short-circuit, so both IsFocusMoveOnEnter and IsMoveOnTab are
        ' read on every key press. Any key other than a qualifying Enter or Tab is passed to the
        ' base grid, and the method returns.
        If (e.KeyCode = Keys.Enter And Me.Controller.IsFocusMoveOnEnter) Or _
        (e.KeyCode = Keys.Tab And Me.Controller.IsMoveOnTab) Then
        Else
            MyBase.OnKeyDown(e)
            Exit Sub
        End If

        '############################################################################
        '# チェックアウト時に変更 
        '# チェックアウト時変更箇所：管理表番号(10003309)
        '############################################################################
        If e.Modifiers = Keys.Control And e.KeyCode = Keys.Enter Then
            ' Ctrl+Enter in a multiline text cell returns without calling either the base grid or
            ' the controller, so focus does not move away from the cell.
            If TypeOf (Me.ActiveCell.Editor) Is TextEditor Then
                Dim EditorWk As TextEditor = CType(Me.ActiveCell.Editor, TextEditor)
                If EditorWk.MultiLine Then
                    Exit Sub
                End If
            End If
        End If
        ''############################################################################
        '############################################################################


        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Tab Then

            ' ************************** V4.60　2011/01/07 ここから
            'シートビヘビアからの移動
            If Me.Controller.IsComboDropDown Then
                ' DropDownList表示中はEnterキー入力をDropDownListに振り直し
                Dim newEvent As New KeyEventArgs(Keys.Enter)
                ' While a drop-down list is open, the key is re-issued to the base grid as a plain
                ' Enter. This means Tab also confirms the list and any modifiers are dropped, and
                ' the original event is not marked handled.
                MyBase.OnKeyDown(newEvent)

            Else
                'LastEnter用プロパティの切り出し用関数実行
                Me.Controller.OnKeyDown(e)
                ' The controller carries out the move, including the last-cell behaviour. Setting
                ' Handled tells later handlers that the Enter or Tab has been consumed.
                e.Handled = True
            End If


        End If

    End Sub

    '20101129　追加　End

    Public Sub OverWriteCheckedChange(ByVal CellPos As MPosition)
        ' RaiseEvent only works inside the declaring class, so this public method lets other
        ' objects raise OverWriteCheckedChanged for a given cell position.
        RaiseEvent OverWriteCheckedChanged(CellPos)
    End Sub

    ''' <summary>
    ''' セルから移動する時の処理
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    ''' 日付      1.更新履歴
    '''           2.バージョン     3.更新者  4.更新内容
    '''2012/01/12  v5.00            新様式評価基準書対応
    ''' </history>
    Protected Overrides Sub OnLeaveEdit(ByVal e As GrapeCity.Win.ElTabelle.MLeaveEditEventArgs)
        ' Cleared on every edit exit so a flag left over from a previous cell never carries over.
        NullValueFlg = False '20110720　追加
        ' Matches the editor by its exact type name, so a class derived from NumberEditor is not
        ' handled here. ActiveCell is expected to be set whenever editing ends.
        If ActiveCell.Editor.GetType.Name = "NumberEditor" Then
            Dim MyEditor As NumberEditor = CType(Me.ActiveCell.Editor, NumberEditor)
            'V5.00 start
            '''２０１２／２／１０　要件定義÷評価基準書改定対応
            If (Me.CheckNumberFormatDistinctNullZero(MyEditor)) AndAlso ((ActiveCell.Text = MyEditor.DisplayFormat.Null) Or (ActiveCell.Text = "")) Then
                ' Null is recorded only when the format tells null and zero apart and the edited
                ' text is either the null display text or nothing. The flag lets NullValueSet
                ' write Nothing again after the edit is committed.
                NullValueFlg = True
                Me.ActiveCell.Value = Nothing '20110720追加　ヌル設定時値を保持する
            End If

        End If
        'V5.00 end
        MyBase.OnLeaveEdit(e)

    End Sub

    ''' <summary>
    ''' セルが移動されたときの処理
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    ''' 日付      1.更新履歴
    '''           2.バージョン     3.更新者  4.更新内容
    '''**********  V4.60          ******    ***********************************************************
    ''' 
    ''' ----------  20110107 対応　前後行入れ替え及び挿入ボタンの連動
    ''' </history>
    Protected Overrides Sub OnLeaveCell(ByVal e As GrapeCity.Win.ElTabelle.MLeaveCellEventArgs)
        ' A negative coordinate means no real cell is active. The method then returns without
        ' committing, without notifying the controller and without calling the base handler.
        If ActivePosition.MRow < 0 Or ActivePosition.Row < 0 Or ActivePosition.Column < 0 Then
            Exit Sub
        End If

        ' Commits the pending edit first, so the editor's text is in the cell before NullValueSet
        ' and the controller look at it.
        If EditState = True Then
            KeyAction(MKeyAction.Leave)
        End If

        ' Must run after the commit. If OnLeaveEdit flagged the cell as null, whatever value the
        ' commit wrote is replaced with Nothing again.
        NullValueSet()

        ' The controller is told which cell is being left only after that cell's final value is in
        ' place.
        Me.Controller.CellLeaved(Me.ActivePosition)


        MyBase.OnLeaveCell(e)

    End Sub

    '###############################################################################################
    '# 2011/07/25 START チェックアウト対応（直不具合修正[50033320]）
    '###############################################################################################
    '#50003288　　直仕様修正の対象
    Protected Overrides Sub OnLeave(ByVal e As System.EventArgs)

        ' Restores the highlight setting that OnEnter saved before it forced highlighting on for
        ' as long as the sheet had focus.
        MyBase.KeepHighlighted = m_KeepHighlighted

        ' Leaving the control follows the same commit, null-restore and notify order as
        ' OnLeaveCell. Unlike OnLeaveCell, the base handler still runs here when no cell is
        ' active.
        If EditState = True Then
            KeyAction(MKeyAction.Leave)
        End If

        NullValueSet()

        ' The controller is notified only when a row is active; MRow is -1 when there is none.
        If Not ActivePosition.MRow = -1 Then
            Me.Controller.CellLeaved(Me.ActivePosition)
        End If
        MyBase.OnLeave(e)
    End Sub

    '20110720 追加　ヌル値の再設定
    Private Sub NullValueSet()
        ' With no active row there is no cell to reset, and the flag is kept until the next
        ' OnLeaveEdit clears it.
        If ActivePosition.MRow < 0 Then
            Exit Sub
        End If

        If NullValueFlg Then
            ActiveCell.Value = Nothing
        End If
        ' Cleared on every other path, so Nothing is written back at most once per flagged edit.
        NullValueFlg = False
    End Sub
    '###############################################################################################
    '# 2011/07/25 END チェックアウト対応（直不具合修正[50033320]）
    '###############################################################################################

    ''' <summary>
    ''' Enter時の処理（Ctrl+e）を使用して専用ドロップと連動するためにEnter時に必要
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    ''' 日付      1.更新履歴
    '''           2.バージョン     3.更新者  4.更新内容
    '''2011/01/20	V4.70	        追加
    ''' </history>
    Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
        ' Saves the current highlight setting into m_KeepHighlighted, then forces the base to keep
        ' highlighting while the sheet is focused. OnLeave writes the saved value back.
        m_KeepHighlighted = MyBase.KeepHighlighted
        MyBase.KeepHighlighted = True

        ' KeyArray is the action list bound to F4 below; its single element is passed to the
        ' shortcut table unchanged.
        Dim KeyArray() As Integer = {-1}

        ' With no active row only the base handler runs, although highlighting has already been
        ' forced on at this point.
        If ActivePosition.MRow = -1 Then
            MyBase.OnEnter(e)
            Exit Sub
        End If
        Dim MyEdit As Object = Me.Item(ActivePosition.MRow, ActivePosition.Column, ActivePosition.Row).Editor
        If TypeOf MyEdit Is TextEditor Or TypeOf MyEdit Is NumberEditor Then
            ' Text and number cells get the F4 shortcut entry and every other editor has it
            ' removed. This keeps the shortcut table matched to the type of the cell that has
            ' focus.
            Me.Shortcuts.Add(Keys.F4, KeyArray)
        Else
            Me.Shortcuts.Remove(Keys.F4)
        End If

        ' Decided on entry, before any edit starts, because OnEnterEdit consumes the flag and the
        ' cell's value may change during editing.
        SetZeroFlg = IsSetZeroText(Me.ActiveCell)

        Me.Controller.CellEntered(Me.ActivePosition)

        MyBase.OnEnter(e)
    End Sub
    ''' <summary>
    ''' セルが移動されたときの処理
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    ''' 日付      1.更新履歴
    '''           2.バージョン     3.更新者  4.更新内容
    '''2009/07/15	V4.60	        coment操作を追加
    '''2011/01/20	V4.70	        ポイント移動時の対応
    '''**********  V4.60          ******    ***********************************************************
    ''' 
    ''' ----------  20110107 対応　前後行入れ替え及び挿入ボタンの連動
    ''' ----------  20110117 対応　基準日の値等の行追加連動
    ''' ----------  20110120 対応　ポイント移動時の処理
    ''' </history>
    Protected Overrides Sub OnEnteredCell(ByVal e As System.EventArgs)
        ' Repeats OnEnter's F4 and zero-fill setup for moves between cells inside the sheet, since
        ' OnEnter only runs when focus arrives from another control.
        Dim KeyArray() As Integer = {-1}
        Dim MyEdit As Object = _
        Me.Item(ActivePosition.MRow, ActivePosition.Column, ActivePosition.Row).Editor
        If TypeOf MyEdit Is TextEditor Or TypeOf MyEdit Is NumberEditor Then
            Me.Shortcuts.Add(Keys.F4, KeyArray)
        Else
            Me.Shortcuts.Remove(Keys.F4)
        End If

        SetZeroFlg = IsSetZeroText(Me.ActiveCell)

        Me.Controller.CellEntered(Me.ActivePosition)

        MyBase.OnEnteredCell(e)

    End Sub

    ''' <summary>
    ''' セルに入るときの処理
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    ''' 日付      1.更新履歴
    '''           2.バージョン     3.更新者  4.更新内容
    '''**********  V4.60          ******    ***********************************************************
    ''' ----------  20110128 対応　全画面共通処理のコントローラへの委譲
    ''' </history>
    Protected Overrides Sub OnEnterEdit(ByVal e As GrapeCity.Win.ElTabelle.MEnterEditEventArgs)
        '0埋め処理
        SetZeroText()
        ' Cleared right after use, so entering edit mode again in the same cell does not insert
        ' the zero text a second time.
        SetZeroFlg = False

        'Edit開始時フォーカステキストの初期処理等
        Me.Controller.EnterEditProcess()

        MyBase.OnEnterEdit(e)

    End Sub

    ''' <summary>ゼロ埋めするかを判定</summary>
    Private Function IsSetZeroText(ByVal MyCell As MCell) As Boolean
        ' Any of these means no zero fill: no cell, a non-number editor, a format that shows null
        ' and zero alike, or a value other than 0.
        If MyCell Is Nothing Then
            Return False
        End If

        If MyCell.Editor.GetType.Name = "NumberEditor" Then
            Dim MyEditor As NumberEditor = CType(MyCell.Editor, NumberEditor)
            If Not CheckNumberFormatDistinctNullZero(MyEditor) Then
                Return False
            End If
            If MyCell.Value IsNot Nothing Then
                ' For example, a value of 0 with zero text 0 and a different null text returns
                ' True, while a value of 5 or Nothing returns False. CDbl expects the number
                ' cell's value to be numeric.
                If CDbl(MyCell.Value) = 0 Then
                    Return True
                End If
            End If
        End If
        Return False
    End Function

    Private Sub SetZeroText()
        If ActivePosition.MRow < 0 Then
            Exit Sub
        End If

        If SetZeroFlg Then
            Dim MyEditor As NumberEditor
            MyEditor = CType(ActiveCell.Editor, NumberEditor)
            ' The zero text comes from the editor's display format, so the inserted text follows
            ' the sheet's format rather than a fixed literal.
            Dim zeroText As String = MyEditor.DisplayFormat.Zero
            Try
                ' Writing through SelectedText replaces the editor's current selection. If the
                ' editor rejects the text, the error is rethrown as a framework exception that
                ' wraps the original.
                MyEditor.SelectedText = zeroText
            Catch ex As Exception
                Throw New Pap05InvalidOperationException("グリッドコントロールのリテラル文字列に、表示書式が許可しない値が設定されています。", ex)
            End Try

            ' When the controller reports select-all for this position, the selection length is
            ' set to zero so the inserted zero is not left selected.
            If (Controller.IsCellSelectAll(Me.ActivePosition)) Then
                CType(ActiveCell.Editor, NumberEditor).SelectionLength = 0
            End If
        End If
    End Sub


    '--------------------------------------------------------------------------
    ' 機能      ：数値型の書式のNullとZeroをの差異をあるかをチェックする
    '--------------------------------------------------------------------------
    ' 書式      ：Public Function CheckNumberFormatDistinctNullZero() As Boolean  
    '--------------------------------------------------------------------------
    ' 更新履歴
    ' V4.60     2011/02/25      書式がZeroとNullの場合、0を設定する動作を不能にする不具合
    '--------------------------------------------------------------------------
    Public Function CheckNumberFormatDistinctNullZero(ByVal NumberEditor As Editors.NumberEditor) As Boolean
        ' Returns True only when all three checks pass. For example, zero text 0, null text - and
        ' digit format #,### give True. Changing the digit format to #,##0 gives False because
        ' that format already writes a 0 digit, and a null text equal to the zero text also gives
        ' False.
        Dim Format As NumberFormat = NumberEditor.Format
        Dim tempDisplayFormat As NumberFormat = NumberEditor.DisplayFormat
        ' The numeric check comes first so that OrElse skips CDbl when the zero text cannot be
        ' converted.
        If Not IsNumber(tempDisplayFormat.Zero) _
        OrElse CDbl(tempDisplayFormat.Zero) <> 0 Then

            Return False
        End If

        If tempDisplayFormat.Null = tempDisplayFormat.Zero Then
            Return False
        End If

        If Format.Digit.Length > 0 AndAlso Format.Digit.IndexOf("0") <> -1 Then
            Return False
        End If
        Return True
    End Function


    ''' <summary>
    ''' Wraps the VB IsNumeric function, which accepts any value that can be converted to a number.
    ''' </summary>
    Private Function IsNumber(ByVal NumStr As String) As Boolean
        Return IsNumeric(NumStr)
    End Function

    ''' <summary>
    ''' セルの値が更新されたときの処理
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    ''' 日付      1.更新履歴
    '''           2.バージョン     3.更新者  4.更新内容
    '''2011/01/20   v4.70        　　　　値格納方法の変更
    ''' **********	V4.60          ******   **************************************************************************
    ''' 　　２０１１／１／１３　改善　整数５桁までチェック追加
    ''' </history>
    Protected Overrides Sub OnCellNotify(ByVal e As GrapeCity.Win.ElTabelle.MCellNotifyEventArgs)

        ' Notifications go to the controller before the base handler runs, so the controller's
        ' processing is complete by the time the base grid sees the event.
        Controller.CellNotifyProcess(e) ' V4.60 2011/01/07 Sheetからコントローラーに制御を委譲

        MyBase.OnCellNotify(e)

    End Sub

    Protected Overrides Sub OnCellValueChanged(ByVal e As GrapeCity.Win.ElTabelle.MCellValueChangedEventArgs)

        ' Is compares references, so this matches only when the stored value is the String.Empty
        ' instance itself. Such a value is replaced with Nothing before the base handler runs.
        If Me.Item(e.Position.MRow, e.Position.Column, e.Position.Row).Value Is String.Empty Then
            Me.Item(e.Position.MRow, e.Position.Column, e.Position.Row).Value = Nothing
        End If

        MyBase.OnCellValueChanged(e)
    End Sub

    Protected Overrides Sub OnEnteringCell(ByVal e As GrapeCity.Win.ElTabelle.MEnteringCellEventArgs)
        ' Only a real target cell, with non-negative block, column and row coordinates, is
        ' checked.
        If e.NewPosition.MRow >= 0 AndAlso e.NewPosition.Column >= 0 Then
            If e.NewPosition.Row >= 0 Then
                If Me.Item(e.NewPosition).ImeSentenceMode = ImeSentenceMode.Hiragana Then

                    ' A target cell set to Hiragana IME mode is switched to Disable before it
                    ' becomes active. The change is written to the cell itself and stays after the
                    ' cell is left.
                    Me.Item(e.NewPosition).ImeSentenceMode = ImeSentenceMode.Disable

                End If
            End If

        End If
        MyBase.OnEnteringCell(e)
    End Sub

    Private Sub JalnorexMultiRowSheet_LeaveEdit(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.MLeaveEditEventArgs) Handles Me.LeaveEdit

    End Sub

    Private Sub JalnorexMultiRowSheet_EnteredCell(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.EnteredCell

    End Sub

    Private Sub JalnorexMultiRowSheet_LeaveCell(ByVal sender As System.Object, ByVal e As GrapeCity.Win.ElTabelle.MLeaveCellEventArgs) Handles Me.LeaveCell

    End Sub

    Private Sub JalnorexMultiRowSheet_EnterEdit(ByVal sender As System.Object, ByVal e As GrapeCity.Win.ElTabelle.MEnterEditEventArgs) Handles Me.EnterEdit

    End Sub

    Private Sub JalnorexMultiRowSheet_CellNotify(ByVal sender As System.Object, ByVal e As GrapeCity.Win.ElTabelle.MCellNotifyEventArgs) Handles Me.CellNotify

    End Sub

    Private Sub JalnorexMultiRowSheet_CellValueChanged(ByVal sender As System.Object, ByVal e As GrapeCity.Win.ElTabelle.MCellValueChangedEventArgs) Handles Me.CellValueChanged

    End Sub

    Private Sub JalnorexMultiRowSheet_EnteringCell(ByVal sender As System.Object, ByVal e As GrapeCity.Win.ElTabelle.MEnteringCellEventArgs) Handles Me.EnteringCell

    End Sub

    ''' <summary>
    ''' 指定されたセルの値をデータベースへの更新・挿入用の値として返す
    ''' </summary>
    '''<param name="pos">取得対象のセルの位置</param>
    ''' <returns>セルに設定されているデータ値が存在するセルの場合、データ値を含むObjectオブジェクト。<br/>
    ''' データ値のないセルの場合、DBNull.Valueを含むObjectオブジェクト。</returns>
    '''<remarks>
    ''' <b>機能   :  </b>
    '''</remarks>
    '''<history>
    ''' DATE       version  Description                                                <br/>
    ''' 2011/01/20 V4.70    NULL設定を数値部品を使用した際の部品の自動仕様に変更<br/>
    '''</history>
    Public Function GetDBValue(ByVal pos As MPosition) As Object
        'V5.00 start

        If Me.Item(pos).Value Is Nothing OrElse Convert.ToString(Me.Item(pos).Value) = "" Then
            ' For example, a cell reset by NullValueSet holds Nothing and gives DBNull.Value, and
            ' a value whose string form is empty does the same. Anything else, including 0, is
            ' returned as stored.
            Return DBNull.Value
        Else
            Return Me.Item(pos).Value
        End If

        'V5.00 end

    End Function

    ''' <summary>
    ''' 指定されたセルにデータベースの値を格納する。<br/>
    ''' データベースの null 値は、.NET Frameworkでは DBNull.Value として表されることに注意すること
    ''' </summary>
    ''' <param name="Pos">値を設定するセルの位置</param>
    ''' <param name="Value">設定する値。null 値を設定する場合は DBNull.Value を使用</param>
    ''' <param name="RaiseException">オーバーフローした場合にExceptionを発生させるかを指定</param>
    ''' <param name="ShowOverFlowMessage"> オーバーフローした時にMessageを出力するかを指定 </param>
    ''' <param name="OverFlowMessage"> オーバーフロー時にダイアログで表示するメッセージ</param>
    ''' <remarks>
    ''' <b>機能   :  </b>
    ''' 指定されたセルにデータベースの値を格納する。<br/>
    ''' データベースの null 値は、.NET Frameworkでは DBNull.Value として表されることに注意すること
    ''' </remarks>
    ''' <history>
    ''' Date       Version  Description                                                <br/>
    ''' 2011/1/20   V4.70   対応　<br/>
    '''----------　20110106 対応　Enter時用処理部の共通化処理の外部化 <br/>
    '''</history>
    Public Sub SetDBValue(ByVal Pos As MPosition, ByVal Value As Object, Optional ByVal RaiseException As Boolean = False, Optional ByVal ShowOverFlowMessage As Boolean = False, Optional ByVal OverFlowMessage As String = "オーバーフローが発生しました。")
        'V4.60 2011/01/17	 ADD	START		数値を設定する際にはオーバーフローチェックを行う
        If TypeOf Me.Item(Pos).Editor Is NumberEditor AndAlso IsNumeric(Value) Then
            ' Only numeric input to a number cell is range-checked; DBNull, Nothing and
            ' non-numeric values go to the plain assignment. Checked values pass through Decimal,
            ' so a numeric string such as 12.5 is stored as the Decimal 12.5.
            Dim MyEditor As NumberEditor = CType(Me.Item(Pos).Editor, NumberEditor)
            Dim checkValue As Decimal = CDec(Value)
            ' CheckDecimal compares the value against the editor's MaxValue and MinValue, and any
            ' result other than SUCCESS counts as overflow.
            Dim overflowCheck As DecimalUtil.checkInfo = DecimalUtil.CheckDecimal(checkValue, MyEditor.MaxValue, MyEditor.MinValue)
            If Not overflowCheck = DecimalUtil.checkInfo.SUCCESS Then
                'メッセージを表示する
                If ShowOverFlowMessage Then
                    ' The message is shown before any exception is thrown, so with both options on
                    ' the user sees the dialog and the caller still gets the exception.
                    UIUtil.ShowErrorMessage(OverFlowMessage, MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                End If
                'エラーを返す
                If RaiseException Then
                    ' Throwing here leaves the cell unchanged, because the assignment below is
                    ' never reached.
                    Throw New Pap05Exception("シートのセルに値をセットするときにオーバーフローが発生しました。")
                End If
                'カットする
                checkValue = DecimalUtil.CutDecimal(checkValue, MyEditor.MaxValue, MyEditor.MinValue, MyEditor.DisplayFormat.Digit)
            End If
            ' Without RaiseException, an out-of-range value is cut by CutDecimal to the editor's
            ' limits and display digits and then stored. For example, with MaxValue 999 and both
            ' options off, 1234 fails the check and is stored in its cut form with no message.
            Me.Item(Pos).Value = checkValue
        Else
            Me.Item(Pos).Value = Value
        End If

    End Sub
    ''V4.60 2011/01/17	 ADD	END	
    '2010/12/20		追加ここまで

End Class

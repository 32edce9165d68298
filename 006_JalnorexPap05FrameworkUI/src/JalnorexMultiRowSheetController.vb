Imports GrapeCity.Win.ElTabelle

''' <summary>
''' JalnorexMultiRowSheet の共通制御 (Enter/Tab の移動、セル全選択、セル通知)
''' </summary>
Public Class JalnorexMultiRowSheetController

    ''' <summary>
    ''' The sheet whose keys and cell events are passed in through the public methods; it stays
    ''' fixed for the controller's life.
    ''' </summary>
    Private ReadOnly m_Sheet As JalnorexMultiRowSheet
    ''' <summary>
    ''' The cell the pending select-all applies to; -1, -1, -1 matches no real cell, so nothing is
    ''' selected before a cell is entered.
    ''' </summary>
    Private m_EnteredPosition As New MPosition(-1, -1, -1)
    ''' <summary>
    ''' True from entering a cell until its value first changes or it is left; IsCellSelectAll reads
    ''' it.
    ''' </summary>
    Private m_SelectAllPending As Boolean

    ''' <summary>Enter でセルを移動するか</summary>
    Public Property IsFocusMoveOnEnter As Boolean = True
    ''' <summary>Tab でセルを移動するか</summary>
    Public Property IsMoveOnTab As Boolean = True
    ''' <summary>セルのドロップダウンリストを表示中か</summary>
    Public Property IsComboDropDown As Boolean

    Public Sub New(ByVal sheet As JalnorexMultiRowSheet)
        m_Sheet = sheet
    End Sub

    ''' <summary>Enter/Tab (Shift で逆向き): EnterMoveDirection の向きに移動し、最終セルでは LastEnter に従う</summary>
    Public Sub OnKeyDown(ByVal e As KeyEventArgs)
        Dim forward As Boolean = Not e.Shift
        Dim pos As MPosition = m_Sheet.ActivePosition
        ' The position is taken before editing ends, so the move and the last-cell check compare
        ' against the cell where the key was pressed.
        If m_Sheet.EditState Then m_Sheet.KeyAction(MKeyAction.Leave)

        If e.KeyCode = Keys.Enter AndAlso m_Sheet.EnterMoveDirection = JalnorexMultiRowSheet.Direction.Vertical Then
            ' Vertical Enter steps one multi-row and keeps the column and row; going forward at
            ' MRow 2 of MaxMRows 3 gives 3, which is out of range, so LastCellEnter runs. Going
            ' backward at MRow 0 does nothing.
            Dim mRow As Integer = pos.MRow + If(forward, 1, -1)
            If mRow >= 0 AndAlso mRow < m_Sheet.MaxMRows Then
                m_Sheet.ActivePosition = New MPosition(mRow, pos.Column, pos.Row)
            ElseIf forward Then
                Me.LastCellEnter(pos)
            End If
            Return
        End If

        ' Every other case uses the sheet's own next or previous cell action.
        m_Sheet.KeyAction(If(forward, MKeyAction.NextCell, MKeyAction.PreviousCell))
        ' 位置が変わらないか、シートからフォーカスが出た場合は最終セル
        If forward AndAlso (m_Sheet.ActivePosition.Equals(pos) OrElse Not m_Sheet.ContainsFocus) Then
            Me.LastCellEnter(pos)
        End If
    End Sub

    Private Sub LastCellEnter(ByVal pos As MPosition)
        Select Case m_Sheet.LastEnter
            Case JalnorexMultiRowSheet.LastCellEnter.TopCell
                ' Focus is taken back first because the failed move may have sent focus out of the
                ' sheet.
                m_Sheet.Focus()
                m_Sheet.ActivePosition = New MPosition(0, 0, 0)
            Case JalnorexMultiRowSheet.LastCellEnter.AddLine
                ' Adds one multi-row and goes to its first cell: MaxMRows 3 becomes 4 and the
                ' position becomes 3, 0, 0.
                m_Sheet.MaxMRows += 1
                m_Sheet.Focus()
                m_Sheet.ActivePosition = New MPosition(m_Sheet.MaxMRows - 1, 0, 0)
            Case Else
                ' Otherwise focus goes on to the next control in tab order, wrapping around, but
                ' only while the sheet still holds focus.
                If m_Sheet.ContainsFocus Then m_Sheet.FindForm()?.SelectNextControl(m_Sheet, True, True, True, True)
        End Select
    End Sub

    ''' <summary>セルに入った: 最初の編集ではセルの文字を全選択にする</summary>
    Public Sub CellEntered(ByVal pos As MPosition)
        m_EnteredPosition = pos
        m_SelectAllPending = True
    End Sub

    ''' <summary>セルから出た</summary>
    Public Sub CellLeaved(ByVal pos As MPosition)
        ' Leaving a cell other than the entered one keeps the pending select-all; the drop-down
        ' flag is always reset.
        If pos.Equals(m_EnteredPosition) Then m_SelectAllPending = False
        Me.IsComboDropDown = False
    End Sub

    ''' <summary>編集開始: 全選択はセルに入って最初の編集だけ</summary>
    Public Sub EnterEditProcess()
        ' Editing a cell not recorded as entered counts as entering it; editing the same cell
        ' again does not re-arm select-all.
        If Not m_Sheet.ActivePosition.Equals(m_EnteredPosition) Then Me.CellEntered(m_Sheet.ActivePosition)
    End Sub

    ''' <summary>セル通知: 入力が始まったら全選択はしない。アクティブセルが変われば入った扱い</summary>
    Public Sub CellNotifyProcess(ByVal e As MCellNotifyEventArgs)
        Select Case e.Name
            Case CellNotifyEvents.ValueChanged
                ' A value change in the entered cell means typing has begun, so later edits keep
                ' the text as it is.
                If e.Position.Equals(m_EnteredPosition) Then m_SelectAllPending = False
            Case CellNotifyEvents.ActiveCellChanged
                ' A notification for the cell already entered leaves the pending state alone.
                If Not e.Position.Equals(m_EnteredPosition) Then Me.CellEntered(e.Position)
        End Select
    End Sub

    ''' <summary>そのセルを編集するとき文字を全選択するか (上書きモードで、入って最初の編集)</summary>
    Public Function IsCellSelectAll(ByVal pos As MPosition) As Boolean
        ' Insert mode never selects all, whatever the pending state.
        Return m_SelectAllPending AndAlso pos.Equals(m_EnteredPosition) AndAlso m_Sheet.EditType = EditType.OverWrite
    End Function

End Class

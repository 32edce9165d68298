Imports GrapeCity.Win.ElTabelle
Imports Jalnorex.Pap05.Framework.Library

Partial Public Class JalnorexGuide2

    ''' <summary>
    ''' ガイドを表示する: 親フォームが必要。開いていれば何もしない。ターゲットの位置を取り、GuideFormType のフォームを作り、
    ''' 覚えている位置・大きさに戻す
    ''' </summary>
    Private Sub DisplayGuide(ByVal TargetText As String, Optional ByVal GuideData As System.Data.DataSet = Nothing)
        ' Throws before any state is changed when ParentForm has not been set.
        If m_ParentForm Is Nothing Then Throw New Pap05InvalidOperationException("ParentFormプロパティが設定されていません")
        ' Only one guide at a time: while m_GuideForm is set, a further call does nothing.
        If m_GuideForm IsNot Nothing Then Exit Sub

        Dim NarrowText As String = ""
        ' The narrowing text comes from the first configured source, in order: control, then
        ' multi-row sheet cell, then worksheet cell. It is empty when narrowing is off or no
        ' source is set.
        If m_IsNarrow Then
            If m_NarrowControl IsNot Nothing Then
                NarrowText = m_NarrowControl.Text
            ElseIf m_NarrowMRowSheet IsNot Nothing Then
                NarrowText = m_NarrowMRowSheet(m_NarrowMRowSheetPosition).Text
            ElseIf m_NarrowWorkSheet IsNot Nothing Then
                NarrowText = m_NarrowWorkSheet(m_NarrowWorkSheetPosition).Text
            End If
        End If

        ' Computes the target's screen rectangle for placing the guide. A control's Location is in
        ' its parent's client coordinates, so TargetControl must have a parent. Sheets use the
        ' active cell's rectangle.
        If m_TargetControl IsNot Nothing Then
            m_TargetRect = m_TargetControl.Parent.RectangleToScreen(New Rectangle(m_TargetControl.Location, m_TargetControl.Size))
        ElseIf m_TargetWorkSheet IsNot Nothing Then
            m_TargetRect = m_TargetWorkSheet.RectangleToScreen(m_TargetWorkSheet.PositionToRectangle(m_TargetWorkSheet.ActivePosition))
        ElseIf m_TargetMRowSheet IsNot Nothing Then
            m_TargetRect = m_TargetMRowSheet.RectangleToScreen(m_TargetMRowSheet.PositionToRectangle(m_TargetMRowSheet.ActivePosition))
        Else
            ' With no target of any kind nothing is shown, and m_CloseRaised is left as it was.
            Return
        End If
        ' Later code sees an empty string here rather than Nothing.
        If m_GridGuidePositionSubkey Is Nothing Then m_GridGuidePositionSubkey = ""

        ' Cleared for the new guide before its form is created.
        m_CloseRaised = False
        ' GuideFormType may name a subclass. It needs a public parameterless constructor and must
        ' derive from JalnorexGuideForm2, or the creation or the CType throws.
        Dim GuideForm = CType(Activator.CreateInstance(If(m_GuideFormType, GetType(JalnorexGuideForm2))), JalnorexGuideForm2)
        ' 初期配置で覚えた位置が上書きされないよう、移動・サイズ変更のイベントは置いてからつなぐ
        GuideForm.InitGuide(Me, TargetText, NarrowText, GuideData)
        ' Assigned only after InitGuide returns. If InitGuide throws, m_GuideForm stays Nothing
        ' and a later call can try again.
        m_GuideForm = GuideForm
        LoadGuideInfo()
        ' InitGuide has already made the guide visible, so focus is handed back to the parent form
        ' afterwards.
        m_ParentForm.Focus()
    End Sub

    ''' <summary>
    ''' Entering a cell, or the sheet itself, reopens the guide only while m_IsViewConnect is on.
    ''' </summary>
    Private Sub m_TargetWorkSheet_EnteredCell(ByVal sender As Object, ByVal e As EventArgs) Handles m_TargetWorkSheet.EnteredCell, m_TargetWorkSheet.Enter
        If m_IsViewConnect Then DiplayGuideForWorkSheet()
    End Sub

    Private Sub m_TargetMRowSheet_EnteredCell(ByVal sender As Object, ByVal e As EventArgs) Handles m_TargetMRowSheet.EnteredCell, m_TargetMRowSheet.Enter
        If m_IsViewConnect Then DiplayGuideForMRowSheet()
    End Sub

    Private Function IsWorkSheetGuideOpen() As Boolean
        ' True only when a guide is shown, the sheet passes IsExcuteTargetEvent, and the active
        ' cell is still the remembered target cell.
        Return m_GuideForm IsNot Nothing AndAlso IsExcuteTargetEvent(m_TargetWorkSheet) AndAlso m_TargetWorkSheet.ActivePosition.Equals(m_TargetWorkSheetPosition)
    End Function

    Private Function IsMRowSheetGuideOpen() As Boolean
        Return m_GuideForm IsNot Nothing AndAlso IsExcuteTargetEvent(m_TargetMRowSheet) AndAlso m_TargetMRowSheet.ActivePosition.Equals(m_TargetMRowSheetPosition)
    End Function

    ''' <summary>ターゲットのセルを離れたら TargetControl の Leave と同じくガイドを閉じる (行末・シート末への移動はセルに留める)</summary>
    Private Sub m_TargetWorkSheet_LeaveCell(ByVal sender As Object, ByVal e As LeaveCellEventArgs) Handles m_TargetWorkSheet.LeaveCell
        ' Ignores moves that are already cancelled and moves away from a cell that has no guide
        ' open.
        If e.Cancel OrElse Not IsWorkSheetGuideOpen() Then Exit Sub
        If e.MoveStatus <> MoveStatus.Normal Then
            ' Points NewPosition back at the current cell rather than cancelling, so the guide
            ' stays open.
            e.NewPosition = m_TargetWorkSheet.ActivePosition
            Exit Sub
        End If
        ' A normal move closes the guide through the same path as leaving a plain target control.
        m_TargetControl_Leave(sender, e)
    End Sub

    Private Sub m_TargetWorkSheet_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles m_TargetWorkSheet.Leave
        ' Focus leaving the whole sheet also closes the guide, under the same open check.
        If IsWorkSheetGuideOpen() Then m_TargetControl_Leave(sender, e)
    End Sub

    ''' <summary>
    ''' Same rules as the worksheet LeaveCell handler, applied to the multi-row sheet's
    ''' MLeaveCellEventArgs.
    ''' </summary>
    Private Sub m_TargetMRowSheet_LeaveCell(ByVal sender As Object, ByVal e As MLeaveCellEventArgs) Handles m_TargetMRowSheet.LeaveCell
        If e.Cancel OrElse Not IsMRowSheetGuideOpen() Then Exit Sub
        If e.MoveStatus <> MoveStatus.Normal Then
            e.NewPosition = m_TargetMRowSheet.ActivePosition
            Exit Sub
        End If
        m_TargetControl_Leave(sender, e)
    End Sub

    Private Sub m_TargetMRowSheet_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles m_TargetMRowSheet.Leave
        ' Leaving the multi-row sheet closes its guide only if the guide belongs to the remembered
        ' cell.
        If IsMRowSheetGuideOpen() Then m_TargetControl_Leave(sender, e)
    End Sub

End Class

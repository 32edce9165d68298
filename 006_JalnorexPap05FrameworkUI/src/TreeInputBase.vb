''' <summary>
''' ツリー入力画面の基底フォーム (ツリーで選んだノードのページ TreePageBase を表示する)
''' 派生フォームは treBase に UltraTreeNode を加え、その Tag にページを置く (複数のノードが同じページを持ってよい)。
''' </summary>
Public Class TreeInputBase
    Inherits FormBase

    ''' <summary>
    ''' Header across the top, 32 pixels high, showing client, year and subsystem above the pages.
    ''' </summary>
    Protected Friend WithEvents uclBaseHeader As New JalnorexHeaderControl With {.Dock = DockStyle.Top, .Height = 32}
    ''' <summary>
    ''' The tree fills its 180-pixel side panel above the move buttons.
    ''' </summary>
    Protected Friend WithEvents treBase As New JalnorexTree With {.Dock = DockStyle.Fill}
    Protected Friend WithEvents btnBaseMovePrevious As New JalnorexButton With {.Text = "前へ", .Dock = DockStyle.Left}
    Protected Friend WithEvents btnBaseMoveNext As New JalnorexButton With {.Text = "次へ", .Dock = DockStyle.Right}
    ''' <summary>
    ''' Host for pages that have no other parent; AutoScroll adds scroll bars for pages larger than
    ''' the visible area.
    ''' </summary>
    Protected Friend WithEvents pnlBase As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True}
    Protected Friend WithEvents uclBaseFunction As New JalnorexFunctionControl
    Protected Friend WithEvents JalnorexStatusBar1 As New JalnorexStatusBar

    ''' <summary>表示中のページ</summary>
    Private m_Page As Control
    ''' <summary>選択中のノードでページの選択イベントを発生させるか (BeforeSelect で決まる)</summary>
    Private m_RaiseSelect As Boolean

    ''' <summary>
    ''' The F and Shift+F key events are raised again by the handlers in the last region, so callers
    ''' can handle these keys on the form.
    ''' </summary>
    Public Event F1KeyDown()
    Public Event F2KeyDown()
    Public Event F3KeyDown()
    Public Event F4KeyDown()
    Public Event F5KeyDown()
    Public Event F6KeyDown()
    Public Event F7KeyDown()
    Public Event F8KeyDown()
    Public Event F9KeyDown()
    Public Event F10KeyDown()
    Public Event F11KeyDown()
    Public Event F12KeyDown()
    Public Event SF1KeyDown()
    Public Event SF2KeyDown()
    Public Event SF3KeyDown()
    Public Event SF4KeyDown()
    Public Event SF5KeyDown()
    Public Event SF6KeyDown()
    Public Event SF7KeyDown()
    Public Event SF8KeyDown()
    Public Event SF9KeyDown()
    Public Event SF10KeyDown()
    Public Event SF11KeyDown()
    Public Event SF12KeyDown()
    ''' <summary>次へ・前へボタンが押されたとき (移動の前) に発生します。</summary>
    Public Event Click_btnBaseMoveNext()
    ''' <summary>
    ''' Raised by its button before the move is attempted.
    ''' </summary>
    Public Event Click_btnBaseMovePrevious()

    Public Sub New()
        ' The move buttons sit in a 32-pixel strip at the bottom of the tree panel.
        Dim pnlMove As New Panel With {.Dock = DockStyle.Bottom, .Height = 32}
        Dim pnlTree As New Panel With {.Dock = DockStyle.Left, .Width = 180}
        pnlMove.Controls.AddRange(New Control() {btnBaseMovePrevious, btnBaseMoveNext})
        ' The tree is added before the bottom strip so that it docks last and fills what the strip
        ' leaves.
        pnlTree.Controls.AddRange(New Control() {treBase, pnlMove})
        ' Docking runs from the last added control back, so the status bar, function control and
        ' header take the edges first, and pnlBase, added first, fills what remains.
        Me.Controls.AddRange(New Control() {pnlBase, pnlTree, uclBaseHeader, uclBaseFunction, JalnorexStatusBar1})
        Me.Size = New Size(1040, 760)
    End Sub

    ''' <summary>ページにこの画面を持たせて (置き場のないページは pnlBase に置いて) 隠し、最初のノードを選ぶ</summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        ' Visits every node, so a page shared by several nodes is attached and hidden once per
        ' node.
        For Each node As TreeNode In AllNodes()
            ' A Tag that is not a Control fails here; a Control that is not a TreePageBase fails
            ' in AttachPage unless a derived form overrides it.
            Dim page As Control = node.Tag
            If page Is Nothing Then Continue For
            AttachPage(page)
            page.Visible = False
            ' Pages the derived form has already placed elsewhere keep their parent; only loose
            ' pages move into pnlBase.
            If page.Parent Is Nothing Then pnlBase.Controls.Add(page)
        Next
        ' The base Load runs after the pages are attached and hidden but before any is shown, so
        ' Load handlers can prepare pages.
        MyBase.OnLoad(e)
        ' Selecting the first node runs BeforeSelect and AfterSelect, which show its page; an
        ' empty tree shows no page.
        If treBase.Nodes.Count > 0 Then treBase.SelectedNode = treBase.Nodes(0)
    End Sub

    ''' <summary>ツリーの全ノード (子も含め表示順)</summary>
    Friend Function AllNodes() As List(Of TreeNode)
        Dim list As New List(Of TreeNode)
        ' Pre-order: each node, then its children, then the next sibling; roots A (with children
        ' A1 and A2) and B give A, A1, A2, B.
        AddNodes(treBase.Nodes, list)
        Return list
    End Function

    Private Shared Sub AddNodes(ByVal nodes As TreeNodeCollection, ByVal list As List(Of TreeNode))
        For Each node As TreeNode In nodes
            list.Add(node)
            AddNodes(node.Nodes, list)
        Next
    End Sub

    ''' <summary>表示順で最後のノード (無ければ Nothing)</summary>
    Friend Function LastNode() As TreeNode
        ' The last node in that order is the deepest last descendant of the last root, such as B1
        ' if B had a child B1.
        Return AllNodes().LastOrDefault()
    End Function

    ''' <summary>最後のノードのページがこの名前ならTrue</summary>
    Public Function LastPageSerch(ByVal pageName As String) As Boolean
        Dim last As TreeNode = LastNode()
        ' TryCast makes a Tag that is not a Control give False, as an empty tree does.
        Dim page As Control = If(last Is Nothing, Nothing, TryCast(last.Tag, Control))
        Return page IsNot Nothing AndAlso page.Name = pageName
    End Function

    Public Sub MoveNext()
        MoveBy(1)
    End Sub

    Public Sub MovePrevious()
        MoveBy(-1)
    End Sub

    Private Sub MoveBy(ByVal offset As Integer)
        Dim nodes As List(Of TreeNode) = AllNodes()
        ' With no selected node IndexOf gives -1, so MoveNext goes to the first node and
        ' MovePrevious stays put.
        Dim i As Integer = nodes.IndexOf(treBase.SelectedNode) + offset
        ' Moves past either end are ignored; nodes without a page are selected too and leave the
        ' current page showing.
        If i >= 0 AndAlso i < nodes.Count Then treBase.SelectedNode = nodes(i)
    End Sub

    ''' <summary>別のページへ (RaisePageSelect なら同じページでも) 移るとき、そのページの PageBeforeSelect がTrueを返さなければ選ばない</summary>
    Private Sub treBase_BeforeSelect(ByVal sender As Object, ByVal e As TreeViewCancelEventArgs) Handles treBase.BeforeSelect
        Dim page As Control = e.Node.Tag
        ' A node sharing the visible page skips both page hooks unless RaisePageSelect asks for
        ' them; a node with no page never calls them.
        m_RaiseSelect = page IsNot Nothing AndAlso (page IsNot m_Page OrElse RaisePageSelect(page))
        ' Cancelling keeps the previous node selected, and AfterSelect does not run for the
        ' cancelled node.
        If m_RaiseSelect AndAlso Not PageBeforeSelect(page) Then e.Cancel = True
    End Sub

    Private Sub treBase_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles treBase.AfterSelect
        Dim page As Control = e.Node.Tag
        If page Is Nothing Then Return
        If page IsNot m_Page Then
            ' The old page is hidden before the new one is shown; selecting the same page again
            ' leaves it visible.
            If m_Page IsNot Nothing Then m_Page.Visible = False
            m_Page = page
            page.Visible = True
        End If
        ' Uses the flag from this selection's BeforeSelect, so PageAfterSelect follows only a
        ' PageBeforeSelect that returned True.
        If m_RaiseSelect Then PageAfterSelect(page)
    End Sub

    Private Sub btnBaseMoveNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBaseMoveNext.Click
        ' Raised before the move, so handlers still see the old node; they cannot stop the move,
        ' which only PageBeforeSelect can refuse.
        RaiseEvent Click_btnBaseMoveNext()
        MoveNext()
    End Sub

    Private Sub btnBaseMovePrevious_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBaseMovePrevious.Click
        RaiseEvent Click_btnBaseMovePrevious()
        MovePrevious()
    End Sub

#Region "ページの型ごとの処理 (TreeInputBase2 が TreePageBase2 用に置き換える)"
    Friend Overridable Sub AttachPage(ByVal page As Control)
        ' Gives the page a back reference to this form.
        CType(page, TreePageBase).TreeBase = Me
    End Sub

    Friend Overridable Function PageBeforeSelect(ByVal page As Control) As Boolean
        Return CType(page, TreePageBase).PageBeforeSelect()
    End Function

    Friend Overridable Sub PageAfterSelect(ByVal page As Control)
        CType(page, TreePageBase).PageAfterSelect()
    End Sub

    Friend Overridable Function RaisePageSelect(ByVal page As Control) As Boolean
        ' The base never re-runs the hooks for the page already shown.
        Return False
    End Function
#End Region

#Region "ファンクションキーの中継"
    ''' <summary>
    ''' Each handler re-raises the same-named event from uclBaseFunction with no further checks.
    ''' </summary>
    Private Sub uclBaseFunction_F1KeyDown() Handles uclBaseFunction.F1KeyDown
        RaiseEvent F1KeyDown()
    End Sub
    Private Sub uclBaseFunction_F2KeyDown() Handles uclBaseFunction.F2KeyDown
        RaiseEvent F2KeyDown()
    End Sub
    Private Sub uclBaseFunction_F3KeyDown() Handles uclBaseFunction.F3KeyDown
        RaiseEvent F3KeyDown()
    End Sub
    Private Sub uclBaseFunction_F4KeyDown() Handles uclBaseFunction.F4KeyDown
        RaiseEvent F4KeyDown()
    End Sub
    Private Sub uclBaseFunction_F5KeyDown() Handles uclBaseFunction.F5KeyDown
        RaiseEvent F5KeyDown()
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
#End Region

End Class

''' <summary>
''' ツリー入力画面の基底フォーム (ページは TreePageBase2)
''' </summary>
Public Class TreeInputBase2
    Inherits TreeInputBase

    ''' <summary>ページを拡大表示するか (ページの Load で読まれる)</summary>
    Public Property IsExpansion As Boolean

    ''' <summary>このキーが最後のノードならTrue</summary>
    Public Function LastNodeSerch(ByVal nodeKey As String) As Boolean
        ' LastNode is inherited from the base form; when it returns Nothing, for example for a
        ' tree with no nodes, AndAlso stops there and the result is False, not an error.
        Dim last As TreeNode = LastNode()
        Return last IsNot Nothing AndAlso last.Name = nodeKey
    End Function

    ''' <summary>
    ''' These overrides pass the base form's page hooks on to the page itself; every page must be a
    ''' TreePageBase2, or the cast throws InvalidCastException.
    ''' </summary>
    Friend Overrides Sub AttachPage(ByVal page As Control)
        CType(page, TreePageBase2).TreeBase = Me
    End Sub

    Friend Overrides Function PageBeforeSelect(ByVal page As Control) As Boolean
        Return CType(page, TreePageBase2).PageBeforeSelect()
    End Function

    Friend Overrides Sub PageAfterSelect(ByVal page As Control)
        CType(page, TreePageBase2).PageAfterSelect()
    End Sub

    Friend Overrides Function RaisePageSelect(ByVal page As Control) As Boolean
        Return CType(page, TreePageBase2).RaisePageSelect
    End Function

End Class

Imports Infragistics.Win.UltraWinTree
Imports Jalnorex.Pap05.Framework.UI

''' <summary>A subsystem menu as the host builds one on MenuBase: a numbered button that opens its form and the e-filing panel.</summary>
Public Class ExampleMenu
    Inherits MenuBase

    Private WithEvents btn01 As New JalnorexMenuButton With {.Name = "btn01", .MenuNumber = "01", .FormID = "frmUpdateInfo", .Text = "01 アップデート確認", .Location = New Point(40, 60), .Size = New Size(200, 36)}

    Public Sub New()
        Me.Name = "frmExampleMenu"
        Me.Text = "メニュー"
        Me.Controls.AddRange(New Control() {btn01, New JalnorexDssMenu With {.Location = New Point(300, 60)}})
    End Sub

    Private Sub btn01_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn01.Click
        NextFormOpen(btn01.FormID)
    End Sub

    Private Sub ExampleMenu_F12KeyDown() Handles MyBase.F12KeyDown
        Me.Close()
    End Sub

End Class

''' <summary>A tree input screen with two pages (基本, 明細) moved by the tree or the previous/next buttons.</summary>
Public Class ExampleTreeInput
    Inherits TreeInputBase2

    Public Sub New()
        Me.Text = "ツリー入力"
        For Each page In {New ExamplePage With {.Name = "pgeKihon", .Text = "基本"}, New ExamplePage With {.Name = "pgeMeisai", .Text = "明細"}}
            treBase.Nodes.Add(New UltraTreeNode("node_" & page.Name, page.Text) With {.Tag = page})
        Next
    End Sub

    Private Sub ExampleTreeInput_F12KeyDown() Handles MyBase.F12KeyDown
        Me.Close()
    End Sub

End Class

''' <summary>One page of ExampleTreeInput: a caption and an input box.</summary>
Public Class ExamplePage
    Inherits TreePageBase2

    Public Sub New()
        Me.Controls.Add(New TextBox With {.Location = New Point(20, 20), .Width = 200})
    End Sub

    Protected Overrides Function PageBeforeSelect() As Boolean
        Me.Controls(Me.Controls.Count - 1).Text = Me.Text & " ページ"
        Return True
    End Function

End Class

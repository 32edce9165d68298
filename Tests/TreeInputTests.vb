Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinTree
Imports Jalnorex.Pap05.Framework.UI

''' <summary>006's tree input screen: a TreeInputBase2 host with two TreePageBase2 pages, moved by its next/previous buttons.</summary>
Public Class TreeInputTests

    ''' <summary>
    ''' The list is shared by both pages, so their entries interleave in the order the events
    ''' happen. The test compares the whole sequence.
    ''' </summary>
    Private Shared ReadOnly Log As New List(Of String)

    ''' <summary>A page that logs the page events it gets (the button events only while shown).</summary>
    Private Class Page
        Inherits TreePageBase2
        ''' <summary>
        ''' Returns True. The expected log shows each before entry directly followed by the same
        ''' page's after entry.
        ''' </summary>
        Protected Overrides Function PageBeforeSelect() As Boolean
            Log.Add(Name & " before")
            Return True
        End Function
        Protected Overrides Sub PageAfterSelect()
            Log.Add(Name & " after last=" & IsLastPage)
        End Sub
        Private Sub OnNext() Handles Me.Click_btnBaseMoveNext
            ' Without the Visible check the hidden page would add a second entry, and the log
            ' would no longer match.
            If Visible Then Log.Add(Name & " next")
        End Sub
        Private Sub OnPrevious() Handles Me.Click_btnBaseMovePrevious
            If Visible Then Log.Add(Name & " previous")
        End Sub
        Private Sub OnF5() Handles Me.F5KeyDown
            If Visible Then Log.Add(Name & " F5")
        End Sub
    End Class

    Private Class Host
        Inherits TreeInputBase2
        Public Sub New(ParamArray pages As Page())
            For Each p In pages
                ' Each page is stored in its node's Tag. The order of the nodes is the order the
                ' next and previous buttons walk.
                treBase.Nodes.Add(New UltraTreeNode("node_" & p.Name, p.Name) With {.Tag = p})
            Next
        End Sub
        Public Sub Click(ByVal forward As Boolean)
            If forward Then btnBaseMoveNext.PerformClick() Else btnBaseMovePrevious.PerformClick()
        End Sub
    End Class

    <Fact>
    Public Sub NextAndPreviousButtonsSwitchThePageAndRaiseThePageEventsAndFunctionKeysReachThePage()
        Dim p1 As New Page With {.Name = "pgeKihon"}, p2 As New Page With {.Name = "pgeMeisai"}
        Dim host As New Host(p1, p2)
        ' Showing the host as the active window is what lets the F5 keystroke later reach it.
        UIControlsTests.ShowActive(host)
        Assert.True(p1.Visible)
        host.Click(True)
        Assert.True(p2.Visible And Not p1.Visible)
        host.Click(False)
        Assert.True(p1.Visible And Not p2.Visible)
        ' Going back re-raises pgeKihon's before and after entries. IsLastPage is True only on the
        ' second of the two pages.
        Assert.Equal({"pgeKihon before", "pgeKihon after last=False", "pgeKihon next", "pgeMeisai before", "pgeMeisai after last=True",
                      "pgeMeisai previous", "pgeKihon before", "pgeKihon after last=False"}, Log)
        UIControlsTests.Press(UIControlsTests.XK_F5)
        ' F5 reaches only the page that is shown.
        Assert.Equal("pgeKihon F5", Log.Last())
        host.Close()
    End Sub

End Class

''' <summary>
''' 画面下部のステータスバー (メッセージ欄と読込状況欄)
''' </summary>
Public Class JalnorexStatusBar
    Inherits StatusBar

    ''' <summary>
    ''' The message panel springs to fill all the width the load panel does not need; the load panel
    ''' is sized to its text.
    ''' </summary>
    Private ReadOnly m_MessagePanel As New StatusBarPanel With {.AutoSize = StatusBarPanelAutoSize.Spring}
    Private ReadOnly m_LoadPanel As New StatusBarPanel With {.AutoSize = StatusBarPanelAutoSize.Contents}

    Public Sub New()
        Me.Dock = DockStyle.Bottom
        ' Panels show only while ShowPanels is True; when it is False the bar displays its own
        ' Text instead.
        Me.ShowPanels = True
        Me.Panels.AddRange(New StatusBarPanel() {m_MessagePanel, m_LoadPanel})
    End Sub

    ''' <summary>読込状況欄の文字</summary>
    Public Property StatusPanelLoad As String
        Get
            Return m_LoadPanel.Text
        End Get
        Set(ByVal value As String)
            m_LoadPanel.Text = value
        End Set
    End Property

    ''' <summary>メッセージ欄を表示するか</summary>
    Public Property StatusPanelMessageBord As Boolean
        Get
            ' Maps straight to ShowPanels, so False hides the load panel as well as the message
            ' panel.
            Return Me.ShowPanels
        End Get
        Set(ByVal value As Boolean)
            Me.ShowPanels = value
        End Set
    End Property

End Class

''' <summary>
''' 画面上部のヘッダ (顧問先・年度・サブシステムの表示)
''' </summary>
Public Class JalnorexHeaderControl
    Inherits UserControl

    ''' <summary>
    ''' One label docked to fill the control carries the whole header; ShowHeader rewrites its text
    ''' and colour.
    ''' </summary>
    Private ReadOnly m_Label As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft}
    ''' <summary>
    ''' All text fields start empty, so until a setter runs the label shows only the separators and
    ''' the tilde.
    ''' </summary>
    Private m_ActiveSubSystem As String = String.Empty
    Private m_KomonNumber As String = String.Empty
    Private m_KomonName As String = String.Empty
    Private m_NendoFrom As String = String.Empty
    Private m_NendoTo As String = String.Empty
    Private m_IsKanendo As Boolean

    Public Sub New()
        Me.Controls.Add(m_Label)
    End Sub

    Public Property ActiveSubSystem As String
        Get
            Return m_ActiveSubSystem
        End Get
        Set(ByVal value As String)
            ' Every setter stores the value and rebuilds the label at once, so setting several
            ' properties in a row reformats it each time.
            m_ActiveSubSystem = value
            ShowHeader()
        End Set
    End Property

    Public Property KomonNumber As String
        Get
            Return m_KomonNumber
        End Get
        Set(ByVal value As String)
            m_KomonNumber = value
            ShowHeader()
        End Set
    End Property

    Public Property KomonName As String
        Get
            Return m_KomonName
        End Get
        Set(ByVal value As String)
            m_KomonName = value
            ShowHeader()
        End Set
    End Property

    Public Property NendoFrom As String
        Get
            Return m_NendoFrom
        End Get
        Set(ByVal value As String)
            m_NendoFrom = value
            ShowHeader()
        End Set
    End Property

    Public Property NendoTo As String
        Get
            Return m_NendoTo
        End Get
        Set(ByVal value As String)
            m_NendoTo = value
            ShowHeader()
        End Set
    End Property

    ''' <summary>過年度 (前年) を表示中か</summary>
    Public Property IsKanendo As Boolean
        Get
            Return m_IsKanendo
        End Get
        Set(ByVal value As Boolean)
            ' Changing this flag also switches the label colour in ShowHeader.
            m_IsKanendo = value
            ShowHeader()
        End Set
    End Property

    Public Property KanendoImage As Image
    Public Property KomonKubun As Integer
    Public Property ColumnColor As Color
    Public Property KubunColor As Color
    Public Property SubSystemColor As Color

    ''' <summary>当年と前年 (過年度) の表示を切り替える</summary>
    Public Sub ChangeZennen()
        ' Goes through the IsKanendo setter so the label is rebuilt; two calls return to the
        ' current-year view.
        Me.IsKanendo = Not Me.IsKanendo
    End Sub

    Private Sub ShowHeader()
        ' For example, number 0012, name ABC, years R5 to R6, subsystem 法人税 and IsKanendo True
        ' give "0012 ABC  R5～R6  法人税 (前年)", with two spaces between groups.
        m_Label.Text = String.Format("{0} {1}  {2}～{3}  {4}{5}", m_KomonNumber, m_KomonName, m_NendoFrom, m_NendoTo, m_ActiveSubSystem, If(m_IsKanendo, " (前年)", String.Empty))
        ' Red text marks the previous-year view; otherwise the text is black.
        m_Label.ForeColor = If(m_IsKanendo, Color.Red, Color.Black)
    End Sub

End Class

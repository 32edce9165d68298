Imports Infragistics.Win
Imports Infragistics.Win.Misc
''' <summary>
''' UltraLabel that can draw its text spread evenly across its width by installing itself as its own
''' draw filter, and that redirects clicks to item help while help mode is active.
''' </summary>
Public Class JalnorexLabel
    Inherits UltraLabel
    Implements IUIElementDrawFilter, IJalnorexHelpControl

    ''' <summary>
    ''' Cursor in effect before SetHelpCursor switched to the Help cursor; ClearHelpCursor restores
    ''' it.
    ''' </summary>
    Private holdCursor As Cursor

    Private m_JustifyFull As Boolean = False
    Private m_JustifyPaddingLeft As Integer = 0
    Private m_JustifyPaddingRight As Integer = 0

    ''' <summary>
    ''' 均等割するかどうか
    ''' 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Description("均等割付けする場合はTrue、しない場合はFalse")> _
    Public Property JustifyFull() As Boolean
        Get
            Return Me.m_JustifyFull
        End Get
        Set(ByVal value As Boolean)
            Me.m_JustifyFull = value
            ' The label itself becomes the draw filter only while justification is on; clearing it
            ' returns text drawing to the base control.
            If Me.m_JustifyFull = True Then
                Me.DrawFilter = Me
            Else
                Me.DrawFilter = Nothing
            End If
        End Set
    End Property

    ''' <summary>
    ''' 均等割時の左側余白を取得設定します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.DefaultValue(0)> _
    <System.ComponentModel.Description("均等割付けする場合の左側余白")> _
    Public Property JustifyPaddingLeft() As Integer
        Get
            Return Me.m_JustifyPaddingLeft
        End Get
        Set(ByVal value As Integer)
            Me.m_JustifyPaddingLeft = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' 均等割時の右側余白を取得設定します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.DefaultValue(0)> _
    <System.ComponentModel.Description("均等割付けする場合の右側余白")> _
    Public Property JustifyPaddingRight() As Integer
        Get
            Return Me.m_JustifyPaddingRight
        End Get
        Set(ByVal value As Integer)
            Me.m_JustifyPaddingRight = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' カーソルが合わせられたときに表示するカーソルを取得または設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.DefaultValue(GetType(System.Windows.Forms.Cursor), "Arrow")> _
    Public Overrides Property Cursor() As System.Windows.Forms.Cursor
        Get
            Return MyBase.Cursor
        End Get
        Set(ByVal value As Cursor)
            MyBase.Cursor = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        ' Sets the base cursor directly to Arrow to match the DefaultValue attribute on Cursor, so
        ' the designer does not write Arrow out.
        MyBase.Cursor = Cursors.Arrow
    End Sub

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        ' While item help runs, a click shows help for the control registered with SetHelpControl,
        ' or for this label if none is registered, and the normal Click event is not raised.
        If HelpController.Instance.IsItemHelp Then     ' アイテム・ヘルプが動作中
            If Me.m_HelpControl Is Nothing Then
                HelpController.Instance.ShowItemHelp(Me)
            Else
                HelpController.Instance.ShowItemHelp(Me.m_HelpControl)
            End If
        Else
            MyBase.OnClick(e)
        End If
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        If HelpController.Instance.IsItemHelp Then Exit Sub     ' アイテムヘルプ中はマウス動作を無効化
        MyBase.OnMouseDown(e)
    End Sub

#Region "IHelpControlインターフェース実装"
    Private m_HelpControl As Control

    Public Sub SetHelpControl(ByVal HelpControl As System.Windows.Forms.Control) Implements IJalnorexHelpControl.SetHelpControl
        m_HelpControl = HelpControl
    End Sub

    Public Function GetHelpControl() As System.Windows.Forms.Control Implements IJalnorexHelpControl.GetHelpControl
        Return m_HelpControl
    End Function

    Public Sub SetHelpCursor() Implements IJalnorexHelpControl.SetHelpCursor
        ' SetHelpCursor must run before item help starts and ClearHelpCursor while it is still
        ' active, since each returns early in the other state; the cursor saved here is what Clear
        ' restores.
        If HelpController.Instance.IsItemHelp Then Exit Sub     ' アイテムヘルプ中はカーソル形状更新を無効化
        Me.holdCursor = Me.Cursor
        Me.Cursor = Cursors.Help
    End Sub

    Public Sub ClearHelpCursor() Implements IJalnorexHelpControl.ClearHelpCursor
        If Not HelpController.Instance.IsItemHelp Then Exit Sub     ' アイテムヘルプ中でない時はカーソル形状の復元対象なし
        MyBase.Cursor = Me.holdCursor
    End Sub
#End Region

    ''' <summary>
    ''' UI要素を描画する処理をフィルタするメソッド
    ''' </summary>
    ''' <param name="drawPhase">描画の段階</param>
    ''' <param name="drawParams">描画の内容</param>
    ''' <returns>描画処理の続行(falseで中止)</returns>
    ''' <remarks></remarks>
    Public Function DrawElement(ByVal drawPhase As DrawPhase, ByRef drawParams As UIElementDrawParams) As Boolean Implements IUIElementDrawFilter.DrawElement
        '描画処理を続行
        Dim continueDraw As Boolean = True

        Dim g As System.Drawing.Graphics = drawParams.Graphics


        Dim textBrush As Brush
        ' A new brush is made on every draw call and disposed at the end: DarkGray when disabled,
        ' else the appearance fore color, falling back to the control's ForeColor when that is
        ' empty.
        If Not Me.Enabled Then
            'コントロールが使用不可
            textBrush = New SolidBrush(Color.DarkGray)
        Else
            'コントロールが使用可能
            If Me.Appearance.ForeColor.IsEmpty Then
                textBrush = New SolidBrush(MyBase.ForeColor)
            Else
                textBrush = New SolidBrush(Me.Appearance.ForeColor)
            End If
        End If


        Dim spStr As String = ""    '一文字ずつのstring
        Dim spWidth As Single = 0    '一文字ずつの幅
        ' Padding.Width is the left plus right padding, so the first character starts at that sum
        ' plus JustifyPaddingLeft.
        Dim plusWidth As Single = Me.Padding.Width + Me.JustifyPaddingLeft    '文字間が開く幅
        Dim propY As Single = 0

        ' Top alignment, or any value not listed, keeps y at 0; the whole string's height is
        ' measured for centring or bottom placement.
        Select Case Me.Appearance.TextVAlign
            Case Infragistics.Win.VAlign.Middle
                propY = (Me.Height - g.MeasureString(Me.Text, Me.Font).Height) / 2
            Case Infragistics.Win.VAlign.Bottom
                propY = Me.Height - g.MeasureString(Me.Text, Me.Font).Height
        End Select

        '文字列幅の長さを取得
        Dim nwStrWidth As Single = 0
        Dim i As Integer
        ' Each character is measured alone, so the total is the sum of single-character widths
        ' rather than the width of the whole string.
        For i = 0 To Me.Text.Length - 1
            spStr = Me.Text.Chars(i).ToString
            nwStrWidth = nwStrWidth + g.MeasureString(spStr, Me.Font).Width
        Next

        '文字の1つ当たりの幅を求める
        Dim rw As Integer = Me.Width - Me.JustifyPaddingLeft - Me.JustifyPaddingRight      '余白を除いたLabelの幅
        ' The free width is shared out as equal gaps between characters. Example: Width 100, no
        ' paddings, three characters 12 wide each: total 36, gap (100-36)/2 = 32, drawn at x 0, 44
        ' and 88. With one character the divisor is 0, giving an infinite gap that is never used
        ' because only the first position is drawn; empty text draws nothing.
        spWidth = (rw - Me.Padding.Width * 2 - nwStrWidth) / (Me.Text.Length - 1)

        For i = 0 To Me.Text.Length - 1
            spStr = Me.Text.Chars(i).ToString
            g.DrawString(spStr, Me.Font, textBrush, plusWidth, propY)
            plusWidth = plusWidth + spWidth + g.MeasureString(spStr, Me.Font).Width
        Next

        textBrush.Dispose()

        Return continueDraw

    End Function

    ''' <summary>
    ''' UI要素の描画をフィルタするためのフェーズを返すメソッド
    ''' </summary>
    ''' <param name="drawParams">描画の内容</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetPhasesToFilter(ByRef drawParams As UIElementDrawParams) As DrawPhase Implements IUIElementDrawFilter.GetPhasesToFilter
        Dim rtnPhase As DrawPhase

        If TypeOf (drawParams.Element) Is TextUIElementBase Then
            ' Only text elements are filtered; every other element returns None and keeps the
            ' control's ordinary drawing.
            rtnPhase = CType(2056, DrawPhase)
        Else
            rtnPhase = DrawPhase.None
        End If

        Return rtnPhase
    End Function

End Class

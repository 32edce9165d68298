''' <summary>
''' Draws a straight line, a diagonal or a rectangle outline inside the control's bounds, using the
''' colour, pen width and dash style held in its fields. The LineType setter resizes the control
''' when switching between horizontal, vertical and square shapes, and OnPaint keeps a pure
''' horizontal or vertical line exactly one pen width thick, so size and line type stay coupled.
''' LineTypes is a flags enum, so a combined value draws every selected shape in one paint. Property
''' changes and resizes invalidate the control to repaint it, and the designer class clears the
''' default text when the control is placed on a form.
''' </summary>
<System.ComponentModel.Designer("Jalnorex.Pap05.Framework.UI.JalnorexLineDesigner")> _
Public Class JalnorexLine
    Inherits System.Windows.Forms.Control

    Private m_LineWidth As Integer = 1
    Private m_LineType As LineTypes
    Private m_LineColor As Color = Color.Black
    Private m_LineStyle As System.Drawing.Drawing2D.DashStyle
    Private holdCursor As Cursor

    ''' <summary>
    ''' 線の太さを設定（直接設定なし）
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.DefaultValue(1)> _
    <System.ComponentModel.Description("線の太さ")> _
    Public Property LineWidth() As Integer
        Get
            Return Me.m_LineWidth
        End Get
        Set(ByVal value As Integer)
            Me.m_LineWidth = value
            ' Only repaints; for a pure horizontal or vertical line the next OnPaint also resizes
            ' the thin side to this width.
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' 線の傾き方向（水平、垂直、右下がり、左下がり）を設定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.DefaultValue(GetType(LineTypes), "Horizontal")> _
    <System.ComponentModel.Description("線の傾き方向（水平、垂直、右下がり、左下がり）を設定または参照する")> _
    Public Property LineType() As LineTypes
        Get
            Return Me.m_LineType
        End Get
        Set(ByVal value As LineTypes)
            ' Switching to a diagonal or box from a straight line first makes the control square
            ' along the line's length, e.g. horizontal 100x1 becomes 100x100; from any other type
            ' the size is kept.
            If (value And (LineTypes.RightLower Or LineTypes.LeftLower Or LineTypes.Box)) <> 0 Then
                If Me.m_LineType = LineTypes.Horizontal Then
                    Me.Height = Me.Width
                ElseIf Me.m_LineType = LineTypes.Vertical Then
                    Me.Width = Me.Height
                End If
            Else
                ' Switching to Horizontal from Vertical moves the old height to the width, so a
                ' vertical 2x80 becomes a horizontal 80x2; from any other type only the height
                ' shrinks to the pen width.
                If value = LineTypes.Horizontal Then
                    If Me.m_LineType = LineTypes.Vertical Then
                        Me.Width = Me.Height
                    End If
                    Me.Height = Me.m_LineWidth
                ElseIf value = LineTypes.Vertical Then
                    If Me.m_LineType = LineTypes.Horizontal Then
                        Me.Height = Me.Width
                    End If
                    Me.Width = Me.m_LineWidth
                End If
            End If
            ' Stored only after resizing, because the branches above compare against the previous
            ' type.
            Me.m_LineType = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' 線の色を設定または参照する。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.DefaultValue(GetType(Color), "Black")> _
    <System.ComponentModel.Description("線の色を設定または参照する")> _
    Public Property LineColor() As Color
        Get
            Return Me.m_LineColor
        End Get
        Set(ByVal value As Color)
            Me.m_LineColor = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' 線の種別（実線、点線、破線）を設定または参照する。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.DefaultValue(0)> _
    <System.ComponentModel.Description("線の種別（実線、点線、破線）を設定または参照する。")> _
    Public Property LineStyle() As System.Drawing.Drawing2D.DashStyle
        Get
            Return Me.m_LineStyle
        End Get
        Set(ByVal value As System.Drawing.Drawing2D.DashStyle)
            Me.m_LineStyle = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()

        Me.m_LineWidth = 1
        Me.m_LineColor = Color.Black
        Me.m_LineStyle = System.Drawing.Drawing2D.DashStyle.Solid
        Me.m_LineType = LineTypes.Horizontal
        ' The line never receives focus through the Tab key.
        Me.TabStop = False
    End Sub

    ''' <summary>
    ''' ペイントイベントをキャッチ
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As System.Drawing.Graphics = e.Graphics
        MyBase.OnPaint(e)

        Dim pn As New Drawing.Pen(Me.m_LineColor)
        pn.Width = Me.m_LineWidth
        pn.DashStyle = Me.m_LineStyle

        Dim from As Point
        Dim [to] As Point

        ' Flags are tested one by one, so e.g. Horizontal Or Vertical draws both lines. Drawing at
        ' y = LineWidth \ 2 centres the pen inside the top edge: width 3 gives y 1.
        If (Me.m_LineType And LineTypes.Horizontal) <> 0 Then
            from = New Point(0, Me.m_LineWidth \ 2)
            [to] = New Point(Me.Width, Me.m_LineWidth \ 2)
            ' Resizing inside paint raises another resize and repaint; the second pass sets the
            ' same height, so no further resize follows.
            If Me.m_LineType = LineTypes.Horizontal Then
                Me.Height = Me.m_LineWidth
            End If
            g.DrawLine(pn, from, [to])
        End If
        If (Me.m_LineType And LineTypes.Vertical) <> 0 Then
            from = New Point(Me.m_LineWidth \ 2, 0)
            [to] = New Point(Me.m_LineWidth \ 2, Me.Height)
            If Me.m_LineType = LineTypes.Vertical Then
                Me.Width = Me.m_LineWidth
            End If
            g.DrawLine(pn, from, [to])
        End If

        If (Me.m_LineType And LineTypes.RightLower) <> 0 Then
            from = New Point(0, 0)
            [to] = New Point(Me.Width, Me.Height)
            g.DrawLine(pn, from, [to])
        End If

        If (Me.m_LineType And LineTypes.LeftLower) <> 0 Then
            from = New Point(0, Me.Height)
            [to] = New Point(Me.Width, 0)
            g.DrawLine(pn, from, [to])
        End If

        If (Me.m_LineType And LineTypes.Box) <> 0 Then
            from = New Point(0, Me.m_LineWidth \ 2)
            [to] = New Point(Me.Width, Me.m_LineWidth \ 2)
            g.DrawLine(pn, from, [to])
            from = New Point(Me.m_LineWidth \ 2, 0)
            [to] = New Point(Me.m_LineWidth \ 2, Me.Height)
            g.DrawLine(pn, from, [to])
            ' Bottom and right edges are offset by (LineWidth+1) \ 2 to keep the stroke inside the
            ' client area: width 1 gives Height-1, the last pixel row; width 4 gives Height-2.
            from = New Point(0, Me.Height - (Me.m_LineWidth + 1) \ 2)
            [to] = New Point(Me.Width, Me.Height - (Me.m_LineWidth + 1) \ 2)
            g.DrawLine(pn, from, [to])
            from = New Point(Me.Width - (Me.m_LineWidth + 1) \ 2, 0)
            [to] = New Point(Me.Width - (Me.m_LineWidth + 1) \ 2, Me.Height)
            g.DrawLine(pn, from, [to])
        End If
        pn.Dispose()
    End Sub

    ''' <summary>
    ''' リサイズイベントのキャッチ
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        ' The drawing depends on the current size, so the whole control is invalidated after every
        ' resize.
        MyBase.OnResize(e)
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' 移動イベントをキャッチ
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnMove(ByVal e As System.EventArgs)
        MyBase.OnMove(e)
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' 線の傾き方向定数
    ''' </summary>
    ''' <remarks></remarks>
    <Flags()> _
    Public Enum LineTypes
        ''' <summary>
        ''' Each value is a single bit, so types combine with Or and are tested with And.
        ''' </summary>
        Horizontal = &H1
        Vertical = &H2
        RightLower = &H4
        LeftLower = &H8
        Box = &H10
    End Enum
End Class

''' <summary>
''' JalnorexLine デザイナクラス
''' </summary>
''' <remarks></remarks>
Public Class JalnorexLineDesigner
    Inherits System.Windows.Forms.Design.ControlDesigner

    ''' <summary>
    ''' 選択規定を取得
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property SelectionRules() As System.Windows.Forms.Design.SelectionRules
        Get
            Return MyBase.SelectionRules
        End Get
    End Property

    ''' <summary>
    ''' デフォルト設定をオーバーライド
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub OnSetComponentDefaults()
        MyBase.OnSetComponentDefaults()

        ' The line draws no text, so any default text the base designer assigns is cleared when
        ' the control is created in the designer.
        Me.Control.Text = ""
    End Sub

End Class

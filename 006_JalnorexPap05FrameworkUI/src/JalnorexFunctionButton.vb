' Draws a function-key button whose caption and left-side image switch between a normal set and a
' shift set. The image and text properties and ChangeShiftKey only store values and invalidate the
' control. The Paint handler then picks the set for the current shift state, falls back to the
' normal image, enables or disables the button according to whether a caption exists, and draws
' the image and a centred caption. Resizing repaints so the layout follows the new size, and
' SetMyToolTip creates one tooltip that later calls reuse.
Imports Infragistics.Win.Misc
Imports System.ComponentModel
Imports System.Drawing
Imports System.Resources
Imports Jalnorex.Pap05.Framework.Library.Attribute

''' <summary>
''' JalnorexFunctionButtonコントロール
''' </summary>
<ClassVersionAttribute("10.0.0")>
Public Class JalnorexFunctionButton
    Inherits JalnorexButton
    ''' <summary>
    ''' Caption picked by the Paint handler for the current shift state; it is overwritten on every
    ''' paint.
    ''' </summary>
    Dim m_ButtonText As String

    Private m_FuncButtonText As String
    Private m_ShiftButtonText As String
    ''' <summary>
    ''' Image actually drawn, also picked on each paint; while shifted it can still hold the normal
    ''' image.
    ''' </summary>
    Private m_BtnBackImage As Drawing.Image
    Private m_FunctionImage As Drawing.Image
    Private m_ShiftImage As Drawing.Image

    'シフトON/OFF記憶
    Private m_OnShift As Boolean
    'ツールチップ
    Private m_MyToolTip As ToolTip
    ''' <summary>
    ''' One-pixel inset kept around the caption area and between the image and the caption.
    ''' </summary>
    Private Const ConstImageMargin As Integer = 1

    ''' <summary>
    ''' Starts unshifted and unhighlighted, with OrangeRed as the highlight colour to match the
    ''' DefaultValue on HighlightColor.
    ''' </summary>
    Public Sub New()
        m_BtnBackImage = Nothing

        Me.m_OnShift = False
        Me.IsHighlight = False
        Me.HighlightColor = Color.OrangeRed
    End Sub

    ''' <summary>
    ''' The setters below only store and invalidate; the choice between normal and shift values is
    ''' made at paint time.
    ''' </summary>
    <Description("ファンクションキーに表示する画像"), Category("Jalnorex")>
    Public Property FunctionImage() As Image
        Get
            Return Me.m_FunctionImage
        End Get
        Set(ByVal Value As Image)
            Me.m_FunctionImage = Value
            Me.Invalidate()
        End Set
    End Property

    <Description("シフトキー押下時にファンクションキーに表示する画像"), Category("Jalnorex")>
    Public Property ShiftImage() As Image
        Get
            Return Me.m_ShiftImage
        End Get
        Set(ByVal Value As Image)
            Me.m_ShiftImage = Value
            Me.Invalidate()
        End Set
    End Property

    <Description("ファンクションキーに表示する文字列"), Category("Jalnorex")>
    <DefaultValue("")>
    Public Property FunctionButtonText() As String
        Get
            Return Me.m_FuncButtonText
        End Get
        Set(ByVal Value As String)
            Me.m_FuncButtonText = Value
            Me.Invalidate()
        End Set
    End Property

    <Description("シフトキー押下時にファンクションキーに表示する文字列"), Category("Jalnorex")>
    <DefaultValue("")>
    Public Property ShiftButtonText() As String
        Get
            Return Me.m_ShiftButtonText
        End Get
        Set(ByVal Value As String)
            Me.m_ShiftButtonText = Value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' ボタンの強調表示を設定 または取得する
    ''' </summary>
    ''' <value>true : ボタンは強調表示</value>
    <Description("ボタンの強調表示を設定 または取得する"), Category("Jalnorex")>
    <DefaultValue(False)>
    Public Property IsHighlight() As Boolean

    ''' <summary>
    ''' ボタンの強調表示の色を設定 または取得する
    ''' </summary>
    ''' <value>ボタンの強調表示の色</value>
    <Description("ボタンの強調表示の色を設定 または取得する"), Category("Jalnorex")>
    <DefaultValue(GetType(Color), "OrangeRed")>
    Public Property HighlightColor() As Color

#Region " Eventハンドラ "

    ''' <summary>
    ''' Works out the caption, image and enabled state from the shift flag, then draws the image and
    ''' text over the base button.
    ''' </summary>
    Private Sub JalnorexFunctionButton_Paint(ByVal sender As Object, _
                                           ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim SF As StringFormat
        Dim F As Font
        Dim myBrush As Brush
        Dim newStringRect As RectangleF
        Dim myButton As JalnorexFunctionButton

        myButton = CType(sender, JalnorexFunctionButton)

        'イメージ＆文字列の決定
        If Me.m_OnShift = True Then
            Me.m_ButtonText = Me.m_ShiftButtonText
            Me.m_BtnBackImage = Me.m_ShiftImage
        Else
            Me.m_ButtonText = Me.m_FuncButtonText
            Me.m_BtnBackImage = Me.m_FunctionImage
        End If

        'プロパティに現在のボタンのシフト状態に合わせたイメージが設定されていない時はシフト通常時で代用
        If (m_BtnBackImage Is Nothing) Then
            ' When shifted without a ShiftImage, the normal FunctionImage is drawn instead; when
            ' unshifted this reassigns the same image.
            m_BtnBackImage = myButton.FunctionImage
        End If

        'ボタン文字列を見て、ボタンの有り無しを決定
        If Me.m_ButtonText = "" Then
            Me.Enabled = False
        Else
            Me.Enabled = True
        End If

        'イメージとボタンの適切な場所へのレンダリング key:Z123448
        'Z123448 Start
        If (Not Me.m_BtnBackImage Is Nothing) Then
            ' ボタンの背景にイメージ
            Dim point As New Point()
            Dim rectDisplay As Rectangle = myButton.DisplayRectangle
            point.X = rectDisplay.Left + 2
            ' Centres the image vertically: with a display height of 24 and an image height of 16,
            ' Y is top + (24 - 16) \ 2 = top + 4; X sits 2 pixels in from the left.
            point.Y = myButton.DisplayRectangle.Top + (myButton.DisplayRectangle.Height - m_BtnBackImage.Height) \ 2
            e.Graphics.DrawImage(Me.m_BtnBackImage, point)
        End If

        'Z123448 End

        '文字列
        SF = New StringFormat
        SF.Alignment = StringAlignment.Center
        SF.LineAlignment = StringAlignment.Center
        F = myButton.Font
        ' A disabled button always uses GrayText; an enabled one uses HighlightColor in bold when
        ' highlighted, otherwise ForeColor.
        If Me.Enabled = True Then
            If Me.IsHighlight Then
                ' ボタンが利用可能な場合
                myBrush = New SolidBrush(Me.HighlightColor)
                F = New Font(F, FontStyle.Bold)
            Else
                ' ボタンが利用可能な場合
                myBrush = New SolidBrush(myButton.ForeColor)
            End If
        Else
            ' ボタンが利用不可の場合
            myBrush = New SolidBrush(System.Drawing.SystemColors.GrayText)
        End If

        ' The caption area starts to the right of the image: a 16-pixel image on an 80×24 button
        ' gives x = 17, y = 1, width 80 - 18 = 62 and height 22.
        If Not (m_BtnBackImage Is Nothing) Then
            'Z123448 Start
            ' イメージ分の幅を除いて文字列領域を取得
            newStringRect = New RectangleF(CSng(m_BtnBackImage.Width + ConstImageMargin), CSng(ConstImageMargin), CSng(myButton.Width - (m_BtnBackImage.Width + ConstImageMargin + ConstImageMargin)), CSng(myButton.Height - (ConstImageMargin + ConstImageMargin)))
            'Z123448 End
        Else
            ' Without an image, the area is the whole button less one pixel on each side.
            newStringRect = New RectangleF(CSng(ConstImageMargin), CSng(ConstImageMargin), CSng(myButton.Width - (ConstImageMargin + ConstImageMargin)), CSng(myButton.Height - (ConstImageMargin + ConstImageMargin)))
        End If

        e.Graphics.DrawString(Me.m_ButtonText, _
                              F, _
                              myBrush, _
                              newStringRect, _
                              SF)

        myBrush.Dispose()
        SF.Dispose()
        ' Only the bold font created above is disposed; the control's own Font must stay usable.
        If F IsNot myButton.Font Then
            F.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' The text area is computed from Width and Height, so a resize needs a repaint.
    ''' </summary>
    Private Sub JalnorexFunctionButton_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Invalidate()
    End Sub
#End Region

    ''' <summary>
    ''' シフトキーの状態で表示を変更する
    ''' </summary>
    ''' <param name="ShiftKeyStatus">True=シフトキー状態</param>
    ''' <remarks>
    ''' シフトキーが押されているかどうか状態を管理
    ''' </remarks>
    Public Sub ChangeShiftKey(ByVal ShiftKeyStatus As Boolean)

        ' Only the flag changes here; the caption and image are swapped in the next Paint.
        Me.m_OnShift = ShiftKeyStatus
        Me.Invalidate()

    End Sub

    Public Sub SetMyToolTip(ByVal TipText As String)

        ' The tooltip is created on the first call only, showing after 100 ms and hiding after
        ' 5000 ms.
        If Me.m_MyToolTip Is Nothing Then
            Me.m_MyToolTip = New ToolTip
            Me.m_MyToolTip.AutoPopDelay = 5000
            Me.m_MyToolTip.InitialDelay = 100
        End If

        ' Each call replaces this control's text on the same tooltip.
        Me.m_MyToolTip.SetToolTip(Me, TipText)

    End Sub
End Class

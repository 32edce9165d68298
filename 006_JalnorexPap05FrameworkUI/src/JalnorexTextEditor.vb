''' <summary>
''' テキスト拡張コントロール (エラー表示)
''' </summary>
Public Class JalnorexTextEditor
    Inherits GrapeCity.Win.Input.Edit
    Implements IJalnorexErrorControl

    ''' <summary>
    ''' Pale red back colour used while the control is in error.
    ''' </summary>
    Private Shared ReadOnly ErrorBackColor As Color = Color.FromArgb(255, 192, 192)

    Private m_IsError As Boolean
    ''' <summary>
    ''' Back colour to restore when the error is cleared.
    ''' </summary>
    Private m_HoldBackColor As Color

#Region "IJalnorexErrorControl"
    Public ReadOnly Property IsError() As Boolean Implements IJalnorexErrorControl.IsError
        Get
            Return m_IsError
        End Get
    End Property

    Public Sub SetError() Implements IJalnorexErrorControl.SetError
        Me.SetError("", "")
    End Sub

    ''' <summary>エラー色にし、ShowTip で出す見出しと文を設定する</summary>
    Public Sub SetError(ByVal ErrorCaption As String, ByVal ErrorText As String) Implements IJalnorexErrorControl.SetError
        ' Saved only on the first SetError, so a repeated call while in error does not overwrite
        ' the saved colour with the error colour.
        If Not m_IsError Then m_HoldBackColor = Me.BackColor
        m_IsError = True
        Me.BackColor = ErrorBackColor
        Me.TipInfo.Title = ErrorCaption
        Me.TipInfo.Text = ErrorText
        Me.TipInfo.Icon = GrapeCity.Win.Input.IconType.Error
    End Sub

    Public Sub ClearError() Implements IJalnorexErrorControl.ClearError
        ' Does nothing when not in error, so a colour that was never saved is never applied.
        If Not m_IsError Then Return
        m_IsError = False
        Me.BackColor = m_HoldBackColor
        Me.TipInfo.Title = ""
        ' The error icon stays set; only the title and text are cleared.
        Me.TipInfo.Text = ""
    End Sub
#End Region

End Class

''' <summary>
''' ユーザーコントロール部品用のラベル (項目ヘルプは親のユーザーコントロールのもの)
''' </summary>
Public Class JalnorexLabelForUserControl
    Inherits JalnorexLabel

    ''' <summary>
    ''' Points the help control at the new parent before the base raises ParentChanged, so handlers
    ''' already see it; Parent may be Nothing here.
    ''' </summary>
    Protected Overrides Sub OnParentChanged(ByVal e As EventArgs)
        Me.SetHelpControl(Me.Parent)
        MyBase.OnParentChanged(e)
    End Sub
End Class

''' <summary>
''' ユーザーコントロール部品用のボタン (項目ヘルプは親のユーザーコントロールのもの)
''' </summary>
Public Class JalnorexButtonForUserControl
    Inherits JalnorexButton

    ''' <summary>
    ''' Same order as the label: help control first, then the base.
    ''' </summary>
    Protected Overrides Sub OnParentChanged(ByVal e As EventArgs)
        Me.SetHelpControl(Me.Parent)
        MyBase.OnParentChanged(e)
    End Sub
End Class

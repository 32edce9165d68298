Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' 画面サイズの変更
''' </summary>
Public Class SizeChangeController

    ''' <summary>画面が作られた大きさ (1024×768 の画面)</summary>
    Private Const DesignHeight As Integer = 768

    ''' <summary>コントロールを画面の作業領域の高さに合わせて拡大する (作業領域が設計時より小さければそのまま)</summary>
    ''' <param name="userContext">表示する利用者 (拡大率は利用者によらない)</param>
    Public Shared Sub FormExpansion(ByVal target As Control, ByVal userContext As UserContextData)
        ' Working-area height divided by 768; a 1050-pixel area gives about 1.367, used for both
        ' width and height.
        Dim rate As Single = CSng(Screen.FromControl(target).WorkingArea.Height / DesignHeight)
        ' Rates of 1 or less leave the control as it is; each call scales again, so two calls
        ' compound.
        If rate > 1 Then target.Scale(New SizeF(rate, rate))
    End Sub

End Class

Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' 画面の制御 (ログイン中のユーザーコンテキストを持つ)
''' </summary>
Public Class FormController

    Private Shared ReadOnly m_Instance As New FormController

    Public Shared ReadOnly Property Instance() As FormController
        Get
            Return m_Instance
        End Get
    End Property

    ''' <summary>ログイン中のユーザーコンテキスト</summary>
    Public Property UserContext As UserContextData

    ''' <summary>フォームをモーダルで開く (ユーザーコンテキストと受け渡しデータを渡し、開いている間は owner の HasModal を立てる)</summary>
    Public Function ShowDialog(ByVal form As Form, ByVal owner As IWin32Window, ByVal holder As DataHolder) As DialogResult
        Dim base As FormBase = TryCast(form, FormBase)
        If base IsNot Nothing Then
            If base.UserContext Is Nothing Then base.UserContext = Me.UserContext
            base.DataHolder = holder
        End If
        Dim ownerBase As FormBase = TryCast(owner, FormBase)
        If ownerBase IsNot Nothing Then ownerBase.HasModal = True
        Try
            Return form.ShowDialog(owner)
        Finally
            If ownerBase IsNot Nothing Then ownerBase.HasModal = False
        End Try
    End Function

End Class

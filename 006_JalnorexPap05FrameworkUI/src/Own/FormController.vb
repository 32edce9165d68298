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

End Class

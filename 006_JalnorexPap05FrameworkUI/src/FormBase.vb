Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' 画面の基底フォーム
''' </summary>
Public Class FormBase
    Inherits Form

    ''' <summary>
    ''' Empty means not set; FormID then falls back to the form's Name.
    ''' </summary>
    Private m_FormID As String = String.Empty
    ''' <summary>
    ''' Empty means not set, giving the chain HelpID, then FormID, then Name: with Name "frmA" and
    ''' neither ID set, HelpID is "frmA".
    ''' </summary>
    Private m_HelpID As String = String.Empty

    ''' <summary>ユーザーコンテキスト</summary>
    <System.ComponentModel.Browsable(False)>
    Public Property UserContext As UserContextData

    ''' <summary>開いた画面から渡された受け渡しデータ</summary>
    <System.ComponentModel.Browsable(False)>
    Public Property DataHolder As DataHolder

    ''' <summary>フォームID (未設定ならフォーム名)</summary>
    Public Property FormID As String
        Get
            Return If(m_FormID = String.Empty, Me.Name, m_FormID)
        End Get
        Set(ByVal value As String)
            ' Nothing is stored as empty, so assigning Nothing or "" restores the fallback to
            ' Name.
            m_FormID = If(value, String.Empty)
        End Set
    End Property

    ''' <summary>ヘルプID (未設定ならフォームID)</summary>
    Public Property HelpID As String
        Get
            Return If(m_HelpID = String.Empty, Me.FormID, m_HelpID)
        End Get
        Set(ByVal value As String)
            ' Same rule: assigning Nothing or "" makes HelpID follow FormID again.
            m_HelpID = If(value, String.Empty)
        End Set
    End Property

    ''' <summary>このフォームがモーダルダイアログを表示中か</summary>
    <System.ComponentModel.Browsable(False)>
    Public Property HasModal As Boolean

    ''' <summary>このフォーム自身がモーダルで表示されているか</summary>
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property IsModalDialog As Boolean
        Get
            ' Form.Modal is True only while the form is shown with ShowDialog.
            Return Me.Modal
        End Get
    End Property

    ''' <summary>タスクバーでグループ化するか</summary>
    Public Property IsTaskBerGrouping As Boolean

End Class

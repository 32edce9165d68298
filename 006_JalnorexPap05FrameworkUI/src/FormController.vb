Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' 画面の制御 (ログイン中のユーザーコンテキストを持つ)
''' </summary>
Public Class FormController

    ''' <summary>
    ''' Single shared instance; the UserContext set on it is the fallback for forms without their
    ''' own.
    ''' </summary>
    Private Shared ReadOnly m_Instance As New FormController

    Public Shared ReadOnly Property Instance() As FormController
        Get
            Return m_Instance
        End Get
    End Property

    ''' <summary>ログイン中のユーザーコンテキスト</summary>
    Public Property UserContext As UserContextData

    ''' <summary>メインメニュー (タスクバーアイコンの元になる)</summary>
    Public Property MainMenu As Form

    ''' <summary>
    ''' フォームIDの画面を、フォームのクラス情報 (FwkClassInfoLogicGW.GetClassInfoAboutForm) が示すアセンブリから生成して開く。
    ''' クラス情報に無ければエラーメッセージを出して False
    ''' </summary>
    Public Function Open(ByVal formID As String, ByVal owner As IWin32Window, ByVal holder As DataHolder) As Boolean
        Dim context As UserContextData = OwnerContext(owner)
        Dim info As ClassInfoData = Nothing
        ' If() turns a Nothing list into an empty array; the loop keeps the last entry whose
        ' ClassName equals formID and whose SubSystemVersion is at most the context's.
        For Each data As ClassInfoData In If(New ServiceGateway.FwkClassInfoLogicGW().GetClassInfoAboutForm(context).ClassInfoDatas, New ClassInfoData() {})
            If data.ClassName = formID AndAlso data.SubSystemVersion <= context.SubSystemVersion Then info = data
        Next
        Dim form As Form = Nothing
        If info IsNot Nothing Then
            ' A created object that is not a Form is treated like a missing entry.
            form = TryCast(Library.InstanceUtil.CreateInstance2(info.AssemblyFile, info.ClassName, Library.InstanceUtil.PathType.BusinessLogic, info.IsSystem, False), Form)
        End If
        If form Is Nothing Then
            UIUtil.ShowErrorMessage("画面が見つかりませんでした。フォームID : " & formID, MessageBoxButtons.OK, MessageBoxIcon.Hand, True)
            Return False
        End If
        ' Context and holder are set before Show, so the form's Load handlers can use them; plain
        ' Forms open without them.
        Dim base As FormBase = TryCast(form, FormBase)
        If base IsNot Nothing Then
            base.UserContext = context
            base.DataHolder = holder
        End If
        ' Modeless: Open returns right after Show, not when the form closes.
        form.Show(owner)
        Return True
    End Function

    ''' <summary>フォームをモーダルで開く (owner のユーザーコンテキストと受け渡しデータを渡し、開いている間は owner の HasModal を立てる)</summary>
    Public Function ShowDialog(ByVal form As Form, ByVal owner As IWin32Window, ByVal holder As DataHolder) As DialogResult
        Dim base As FormBase = TryCast(form, FormBase)
        If base IsNot Nothing Then
            ' A context already set on the form is kept; only the holder is always overwritten.
            If base.UserContext Is Nothing Then base.UserContext = OwnerContext(owner)
            base.DataHolder = holder
        End If
        Dim ownerBase As FormBase = TryCast(owner, FormBase)
        ' HasModal is reset in Finally, so it is cleared even if ShowDialog throws.
        If ownerBase IsNot Nothing Then ownerBase.HasModal = True
        Try
            Return form.ShowDialog(owner)
        Finally
            If ownerBase IsNot Nothing Then ownerBase.HasModal = False
        End Try
    End Function

    ''' <summary>owner (FormBase) のユーザーコンテキスト。無ければログイン中のもの</summary>
    Private Function OwnerContext(ByVal owner As IWin32Window) As UserContextData
        Dim ownerBase As FormBase = TryCast(owner, FormBase)
        ' Falls back when owner is not a FormBase, is Nothing, or has no context yet.
        Return If(ownerBase IsNot Nothing AndAlso ownerBase.UserContext IsNot Nothing, ownerBase.UserContext, Me.UserContext)
    End Function

End Class

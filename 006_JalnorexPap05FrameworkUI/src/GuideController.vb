''' <summary>
''' 入力ガイドの位置・大きさ・列幅を、ログイン中のユーザーのものとして覚える
''' </summary>
Public Class GuideController

    Private Shared ReadOnly m_Instance As New GuideController
    ''' <summary>
    ''' Kept in memory only, for the life of the process; nothing here saves it.
    ''' </summary>
    Private ReadOnly m_Infos As New Dictionary(Of String, GuideInfoData)

    Public Shared ReadOnly Property Instance() As GuideController
        Get
            Return m_Instance
        End Get
    End Property

    ''' <summary>覚えているガイド情報。無ければ Nothing</summary>
    Public Function GetGuideInfo(ByVal formID As String, ByVal helpID As String, ByVal control As String) As GuideInfoData
        Dim info As GuideInfoData = Nothing
        m_Infos.TryGetValue(GetKey(formID, helpID, control), info)
        Return info
    End Function

    Public Sub SetGuideInfo(ByVal info As GuideInfoData)
        ' Overwrites any earlier entry for the same key and stores the object itself, so later
        ' changes to it show through.
        m_Infos(GetKey(info.FormID, info.HelpID, info.Control)) = info
    End Sub

    Private Shared Function GetKey(ByVal formID As String, ByVal helpID As String, ByVal control As String) As String
        Dim context As Data.UserContextData = FormController.Instance.UserContext
        ' For office J1 and user U1 the prefix is "J1/U1", followed by tab-separated formID,
        ' helpID and control; with nobody logged in the prefix is empty.
        Dim user As String = If(context Is Nothing, "", context.JimushoID & "/" & context.User.UserID)
        Return String.Join(vbTab, user, formID, helpID, control)
    End Function

End Class

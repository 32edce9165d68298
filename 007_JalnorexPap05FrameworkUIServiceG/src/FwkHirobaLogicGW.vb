Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' [FwkHirobaLogicGW] Hiroba ID
''' </summary>
''' <remarks>HirobaID関連の処理を行う</remarks>
Public Class FwkHirobaLogicGW
    Inherits ServiceGatewayBase

    ''' <summary>
    ''' [GetLoginSetting] Hirobaデータを取得する
    ''' </summary>
    ''' <param name="userContext">ユーザーコンテキスト</param>
    ''' <param name="UserID">ログインしているユーザID</param>
    ''' <returns>Hirobaデータ</returns>
    Public Function GetLoginSetting(ByVal userContext As UserContextData, ByVal UserID As String) As HirobaLoginData

        ' DirectCast throws unless the reply is HirobaLoginData. Nothing passes through unchanged.
        Return DirectCast(Me.Invoke(userContext, "GetLoginSetting", UserID), HirobaLoginData)

    End Function

    ''' <summary>
    ''' [SetLoginSetting] Hirobaデータを設定する
    ''' </summary>
    ''' <param name="userContext">ユーザーコンテキスト</param>
    ''' <param name="UserID">ログインしているユーザID</param>
    ''' <param name="HirobaData">Hirobaデータ</param>
    Public Sub SetLoginSetting(ByVal userContext As UserContextData, ByVal UserID As String, ByVal HirobaData As HirobaLoginData)

        ' The data object goes after the user ID. Any reply is discarded, so failures show up only
        ' as exceptions.
        Me.Invoke(userContext, "SetLoginSetting", UserID, HirobaData)

    End Sub

    ''' <summary>
    ''' [GetKomonsakiBoxMember] 顧問先BOXに参加しているか否か
    ''' </summary>
    ''' <param name="userContext">ユーザーコンテキスト</param>
    ''' <param name="UserID">ログインしているユーザID</param>
    ''' <returns>顧問先BOXに参加しているか否か</returns>
    Public Function GetKomonsakiBoxMember(ByVal userContext As UserContextData, ByVal UserID As String) As Boolean

        ' CBool reads a Nothing reply as False, which is the same as not being a member.
        Return CBool(Me.Invoke(userContext, "GetKomonsakiBoxMember", UserID))

    End Function

    ''' <summary>
    ''' [SetKomonsakiBoxMember] 顧問先BOXへの参加を設定する
    ''' </summary>
    ''' <param name="userContext">ユーザーコンテキスト</param>
    ''' <param name="UserID">ログインしているユーザID</param>
    ''' <param name="KomonsakiBoxKbn">顧問先BOXに参加しているか否か True参加</param>
    Public Sub SetKomonsakiBoxMember(ByVal userContext As UserContextData, ByVal UserID As String, ByVal KomonsakiBoxKbn As Boolean)

        ' The flag is boxed and sent after the user ID. By the parameter doc, True means joining.
        Me.Invoke(userContext, "SetKomonsakiBoxMember", UserID, KomonsakiBoxKbn)

    End Sub

End Class

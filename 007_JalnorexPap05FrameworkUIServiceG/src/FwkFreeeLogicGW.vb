Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' [FwkFreeeLogicGW] freee ID
''' </summary>
''' <remarks>freeeID関連の処理を行う</remarks>
Public Class FwkFreeeLogicGW
    Inherits ServiceGatewayBase

    ''' <summary>
    ''' [GetLoginSetting] freeeデータを取得する
    ''' </summary>
    ''' <param name="userContext">ユーザーコンテキスト</param>
    ''' <param name="UserID">ログインしているユーザID</param>
    ''' <returns>freeeデータ</returns>
    Public Function GetLoginSetting(ByVal userContext As UserContextData, ByVal UserID As String) As FreeeLoginData

        ' The user ID is sent separately from the context. DirectCast throws unless the reply is
        ' FreeeLoginData.
        Return DirectCast(Me.Invoke(userContext, "GetLoginSetting", UserID), FreeeLoginData)

    End Function

    ''' <summary>
    ''' [SetLoginSetting] freeeデータを設定する
    ''' </summary>
    ''' <param name="userContext">ユーザーコンテキスト</param>
    ''' <param name="UserID">ログインしているユーザID</param>
    ''' <param name="FreeeData">freeeデータ</param>
    Public Sub SetLoginSetting(ByVal userContext As UserContextData, ByVal UserID As String, ByVal FreeeData As FreeeLoginData)

        ' The data object goes after the user ID. Any reply is discarded, so failures show up only
        ' as exceptions.
        Me.Invoke(userContext, "SetLoginSetting", UserID, FreeeData)

    End Sub

End Class

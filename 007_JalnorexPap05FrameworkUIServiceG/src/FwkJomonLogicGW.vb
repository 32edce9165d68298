' Forwards list, lookup, search and update requests for records keyed by JimushoID and UserID to
' the inherited Invoke, each with a fixed operation string. Replies are cast to DataSet.
' GetJomonInfo and SelectJomonInfo take the same two arguments but send different operation
' strings, so picking one over the other changes only which string is sent. SetJomonInfo discards
' whatever Invoke returns, and nothing is held between calls.
Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' [FwkJomonLogicGW] 静脈情報クラス
''' </summary>
Public Class FwkJomonLogicGW
    Inherits ServiceGatewayBase

    ''' <summary>
    ''' [GetJomonList] 静脈情報の一覧を取得する
    ''' </summary>
    ''' <param name="UserContext">ユーザーコンテキスト</param>
    ''' <returns>静脈情報</returns>
    Public Function GetJomonList(ByVal UserContext As UserContextData) As DataSet

        ' Only the context is sent, so the list is not narrowed by office or user here.
        Return DirectCast(Me.Invoke(UserContext, "GetJomonList"), DataSet)

    End Function

    ''' <summary>
    ''' [GetJomonInfo] 静脈情報の取得
    ''' </summary>
    ''' <param name="UserContext">ユーザーコンテキスト</param>
    ''' <param name="JimushoID">事務所ID</param>
    ''' <param name="UserID">ログインユーザー</param>
    ''' <returns>静脈情報</returns>
    Public Function GetJomonInfo(ByVal UserContext As UserContextData, _
                                 ByVal JimushoID As String, _
                                 ByVal UserID As String) As DataSet

        ' JimushoID goes before UserID. Both are strings, so swapping them at a call site still
        ' compiles but sends each value in the other's place.
        Return DirectCast(Me.Invoke(UserContext, "GetJomonInfo", JimushoID, UserID), DataSet)

    End Function

    ''' <summary>
    ''' [SelectJomonInfo] 静脈情報の検索
    ''' </summary>
    ''' <param name="UserContext">ユーザーコンテキスト</param>
    ''' <param name="JimushoID">事務所ID</param>
    ''' <param name="UserID">ログインユーザー</param>
    ''' <returns>静脈情報</returns>
    Public Function SelectJomonInfo(ByVal UserContext As UserContextData, _
                                 ByVal JimushoID As String, _
                                 ByVal UserID As String) As DataSet

        ' The arguments are identical to GetJomonInfo's; the operation string is the only
        ' difference.
        Return DirectCast(Me.Invoke(UserContext, "SelectJomonInfo", JimushoID, UserID), DataSet)

    End Function

    ''' <summary>
    ''' [SetJomonInfo] 静脈情報の設定
    ''' </summary>
    ''' <remarks>静脈情報の設定を行う</remarks>
    Public Sub SetJomonInfo(ByVal UserContext As UserContextData, _
                            ByVal JimushoID As String, _
                            ByVal UserID As String, _
                            ByVal Informationfingerveins As String, _
                            ByVal Informationfingerveins2 As String, _
                            ByVal Informationfingerveins3 As String, _
                            ByVal Informationfingerveins4 As String, _
                            ByVal Informationfingerveins5 As String, _
                            ByVal Informationfingerveins6 As String, _
                            ByVal Informationfingerveins7 As String, _
                            ByVal Informationfingerveins8 As String, _
                            ByVal Informationfingerveins9 As String, _
                            ByVal Informationfingerveins10 As String, _
                            ByVal Comments As String, _
                            ByVal Comments2 As String, _
                            ByVal Comments3 As String, _
                            ByVal Comments4 As String, _
                            ByVal Comments5 As String, _
                            ByVal Comments6 As String, _
                            ByVal Comments7 As String, _
                            ByVal Comments8 As String, _
                            ByVal Comments9 As String, _
                            ByVal Comments10 As String)

        ' Twenty-two values follow the context: JimushoID, UserID, Informationfingerveins 1 to 10
        ' in order, then Comments 1 to 10 in the same order. All are strings, so a swapped or
        ' shifted argument is not caught by the compiler. Any value Invoke returns is ignored.
        Me.Invoke(UserContext, "SetJomonInfo", JimushoID, UserID, Informationfingerveins, Informationfingerveins2, Informationfingerveins3, Informationfingerveins4, Informationfingerveins5, Informationfingerveins6, Informationfingerveins7, Informationfingerveins8, Informationfingerveins9, Informationfingerveins10, Comments, Comments2, Comments3, Comments4, Comments5, Comments6, Comments7, Comments8, Comments9, Comments10)

    End Sub


End Class

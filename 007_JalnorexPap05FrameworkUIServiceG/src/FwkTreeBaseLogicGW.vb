Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' The server class is FwkTreeBaseLogic. Check states are keyed by GamenID, and the context
''' picks the server version.
''' </summary>
Public Class FwkTreeBaseLogicGW
    Inherits ServiceGatewayBase

    ''' <summary>
    ''' チェック状態取得
    ''' </summary>
    ''' <param name="UserContext">ユーザーコンテキスト情報</param>
    ''' <param name="GamenID">画面ID</param>
    ''' <returns>処理結果情報</returns>
    ''' <remarks></remarks>
    Function GetCheckState(ByVal UserContext As Data.UserContextData, ByVal GamenID As String) As Data.TreeBaseData()
        ' A Nothing result stays Nothing, not an empty array.
        Return CType(Invoke(UserContext, "GetCheckState", GamenID), Data.TreeBaseData())
    End Function

    ''' <summary>
    ''' チェック状態更新
    ''' </summary>
    ''' <param name="UserContext">ユーザーコンテキスト情報</param>
    ''' <param name="GamenID">画面ID</param>
    ''' <param name="NodeData">ノード情報</param>
    ''' <remarks></remarks>
    Sub SetCheckState(ByVal UserContext As Data.UserContextData, ByVal GamenID As String, ByVal NodeData As Data.TreeBaseData())
        ' NodeData goes with GamenID, so the array is not spread across arguments.
        Invoke(UserContext, "SetCheckState", GamenID, NodeData)
    End Sub

End Class

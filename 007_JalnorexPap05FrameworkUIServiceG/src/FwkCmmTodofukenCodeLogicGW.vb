Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' [FwkCmmTodofukenCodeLogicGW] FwkCmmTodofukenCodeクラス
''' </summary>
''' <remarks>FwkCmmTodofukenCodeクラスのMaster Maintenance処理を行う</remarks>
Public Class FwkCmmTodofukenCodeLogicGW
    Inherits ServiceGatewayBase

    ''' <summary>
    ''' [GetData] 共通_都道府県コード取得処理
    ''' </summary>
    ''' <param name="userContext">ユーザーコンテキスト</param>
    ''' <returns>共通_都道府県コード</returns>
    ''' <remarks>共通_都道府県コードのDataを取得する</remarks>
    Public Function GetData(ByVal userContext As UserContextData) As FwkCmmTodofukenCodeData

        ' DirectCast throws InvalidCastException unless the reply is FwkCmmTodofukenCodeData. A
        ' Nothing reply passes through unchanged.
        Return DirectCast(Me.Invoke(userContext, "GetData"), FwkCmmTodofukenCodeData)

    End Function

End Class

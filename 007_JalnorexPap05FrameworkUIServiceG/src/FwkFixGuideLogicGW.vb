Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' [FwkFixGuideLogicGW] Fix画面用ガイドクラス
''' </summary>
''' <remarks>Fix画面用ガイドクラス取得処理を行う</remarks>
Public Class FwkFixGuideLogicGW
    Inherits ServiceGatewayBase


    ''' <summary>
    ''' [GetGuideData] ガイド情報を取得する
    ''' </summary>
    ''' <param name="Usercontext">ユーザーコンテキスト</param>
    ''' <param name="FormID">ガイド情報を抽出するフォームID</param>
    ''' <returns>ガイド情報</returns>
    Public Function GetGuideData(ByVal Usercontext As UserContextData, ByVal FormID As String) As FixGuideData

        ' The reply type FixGuideData differs from the GuideResultData returned by
        ' FwkGuideLogicGW, even though both send the name "GetGuideData".
        Return DirectCast(Me.Invoke(Usercontext, "GetGuideData", FormID), FixGuideData)

    End Function

End Class

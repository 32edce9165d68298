Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' [FwkGuideLogicGW] ガイドクラス
''' </summary>
''' <remarks>ガイドクラス取得処理を行う</remarks>
Public Class FwkGuideLogicGW
    Inherits ServiceGatewayBase


    ''' <summary>
    ''' [GetGuideData] ガイド情報を取得する
    ''' </summary>
    ''' <param name="userContext">ユーザーコンテキスト</param>
    ''' <param name="GuideViewName">抽出対象　ガイドビュー名</param>
    ''' <param name="IsNarrow">画面が縮小モードかTRUE:縮小,FALSE:通常</param>
    Public Function GetGuideData(ByVal userContext As UserContextData, ByVal GuideViewName As String, ByVal IsNarrow As Boolean) As GuideResultData

        ' IsNarrow is boxed and sent after the view name. The reply must be GuideResultData or
        ' DirectCast throws.
        Return DirectCast(Me.Invoke(userContext, "GetGuideData", GuideViewName, IsNarrow), GuideResultData)

    End Function

    ''' <summary>
    ''' [GetGuideDataSet] ガイド情報をDatasetで取得する
    ''' </summary>
    ''' <param name="userContext">ユーザーコンテキスト</param>
    ''' <param name="GuideViewName">抽出対象　ガイドビュー名</param>
    Public Function GetGuideDataSet(ByVal userContext As UserContextData, ByVal GuideViewName As String) As DataSet

        ' Unlike GetGuideData, no narrow flag is sent and the result is an untyped DataSet.
        Return DirectCast(Me.Invoke(userContext, "GetGuideDataSet", GuideViewName), DataSet)

    End Function

    ''' <summary>
    ''' [GetTeishutsuZeimokuZeijimushoAll] 提出税目税務署一覧を取得する
    ''' </summary>
    ''' <param name="userContext">ユーザーコンテキスト</param>
    Public Function GetTeishutsuZeimokuZeijimushoAll(ByVal userContext As UserContextData) As DataSet

        ' No value beyond the context is sent. A Nothing reply is returned as Nothing, and any
        ' non-DataSet reply throws.
        Return DirectCast(Me.Invoke(userContext, "GetTeishutsuZeimokuZeijimushoAll"), DataSet)

    End Function

    ''' <summary>
    ''' [GetEltaxChihoKokyoInfo] eLTax地方公共団体情報を取得する
    ''' </summary>
    ''' <param name="userContext">ユーザーコンテキスト</param>
    Public Function GetEltaxChihoKokyoInfo(ByVal userContext As UserContextData) As DataSet

        ' This call has the same shape as the other no-argument DataSet lookups; only the literal
        ' name tells them apart.
        Return DirectCast(Me.Invoke(userContext, "GetEltaxChihoKokyoInfo"), DataSet)

    End Function

    ''' <summary>
    ''' [GetKomonsakiInfo] 顧問先情報を取得する
    ''' </summary>
    ''' <param name="userContext">ユーザーコンテキスト</param>
    Public Function GetKomonsakiInfo(ByVal userContext As UserContextData) As DataSet

        Return DirectCast(Me.Invoke(userContext, "GetKomonsakiInfo"), DataSet)

    End Function

    ''' <summary>
    ''' [GetJimushoInfo] 事務所情報を取得する
    ''' </summary>
    ''' <param name="userContext">ユーザーコンテキスト</param>
    Public Function GetJimushoInfo(ByVal userContext As UserContextData) As DataSet

        Return DirectCast(Me.Invoke(userContext, "GetJimushoInfo"), DataSet)

    End Function

    ''' <summary>
    ''' [GetELTaxTeishutsusakiInitValue] eLTax提出先一覧を取得する
    ''' </summary>
    ''' <param name="userContext">ユーザーコンテキスト</param>
    ''' <param name="zeimokuKbn">税目区分</param>
    ''' <param name="chihoKokyoCode">地方公共団体コード</param>
    ''' <param name="teishutsusakiOnPaper">帳票上の提出先</param>
    Public Function GetELTaxTeishutsusakiInitValue(ByVal userContext As UserContextData, _
                                      ByVal zeimokuKbn As String, _
                                      ByVal chihoKokyoCode As String, _
                                      ByVal teishutsusakiOnPaper As String) As DataSet

        ' Three String values follow in this order: tax item, local authority code, then the
        ' submission target on paper. The compiler will not catch a swap.
        Return DirectCast(Me.Invoke(userContext, "GetELTaxTeishutsusakiInitValue", zeimokuKbn, chihoKokyoCode, teishutsusakiOnPaper), DataSet)

    End Function


End Class

Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' [FwkCmmZipCodeLogicGW] FwkCmmZipCodeクラス
''' </summary>
''' <remarks>FwkCmmZipCodeクラスのMaster Maintenance処理を行う</remarks>
Public Class FwkCmmZipCodeLogicGW
    Inherits ServiceGatewayBase


    ''' <summary>
    ''' [SearchData] 郵便番号検索
    ''' </summary>
    ''' <param name="userContext">ユーザーコンテキスト</param>
    ''' <param name="prefecture">都道府県</param>
    ''' <param name="searchWord">検索キーワード</param>
    ''' <returns>取得結果</returns>
    ''' <remarks>入力データを基に郵便番号マスタからデータを取得する</remarks>
    Public Function SearchData( _
                 ByVal userContext As UserContextData, _
                 ByVal prefecture As String, _
                 ByVal searchWord As String _
                 ) As FwkCmmZipCodeData

        ' The prefecture comes before the search word. Both are String, so swapping them would
        ' still compile.
        Return DirectCast(Me.Invoke(userContext, "SearchData", prefecture, searchWord), FwkCmmZipCodeData)

    End Function

    ''' <summary>
    '''  郵便番号から市区町村コードを取得する
    ''' </summary>
    ''' <param name="userContext">ユーザーコンテキスト</param>
    ''' <param name="zipCd">郵便番号</param>
    ''' <param name="shikuchosonKb">市区町村区分</param>
    ''' <returns>市区町村コード</returns>
    ''' <remarks>郵便番号と市区町村区分を条件に郵便番号マスタから市区町村コードを取得します。</remarks>
    Public Function GetZipCodeToShikuchosonCode(ByVal userContext As UserContextData, _
                                                ByVal zipCd As String, _
                                                ByVal shikuchosonKb As String) As String
        ' Both arguments are String, so the compiler does not check their order. CStr returns
        ' Nothing when the reply is Nothing.
        Return CStr(Me.Invoke(userContext, "GetZipCodeToShikuchosonCode", zipCd, shikuchosonKb))
    End Function


End Class

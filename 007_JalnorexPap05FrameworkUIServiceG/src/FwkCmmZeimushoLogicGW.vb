Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' [FwkCmmZeimushoLogicGW] Zeimushoクラス
''' </summary>
''' <remarks>共通_税務署の取得処理を行う</remarks>
Public Class FwkCmmZeimushoLogicGW
    Inherits ServiceGatewayBase


    ''' <summary>
    ''' [GetZeimushoNumber] 税務署名と税務署番号から税務署番号を取得する
    ''' </summary>
    ''' <param name="UserContext">ユーザーコンテキスト</param>
    ''' <param name="zeimushoName">検索税務署名</param>
    ''' <param name="zeimushoNumber">検索税務署番号</param>
    ''' <param name="isZeimushoNumberKbn">税務署番号の設定区分</param>
    ''' <param name="isNumberEditKbn">数字に変換するフラグ</param>
    ''' <returns>税務署番号</returns>
    ''' <remarks>FwkCmmZeimushoを基にデータを取得します。</remarks>
    Public Function GetZeimushoNumber(
    ByVal UserContext As UserContextData,
    ByVal zeimushoName As String,
    ByVal zeimushoNumber As String,
    ByVal isZeimushoNumberKbn As Boolean,
    Optional isNumberEditKbn As Boolean = False
    ) As String
        ' The optional flag is always forwarded, so the server gets an explicit False when a
        ' caller leaves it out. The values follow the name in parameter order.
        Return CStr(Me.Invoke(UserContext, "GetZeimushoNumber", zeimushoName, zeimushoNumber, isZeimushoNumberKbn, isNumberEditKbn))
    End Function

    ''' <summary>
    ''' [GetZeimushoNumberKbn] 税務署名と税務署番号から税務署番号区分を取得する
    ''' </summary>
    ''' <param name="UserContext">ユーザーコンテキスト</param>
    ''' <param name="zeimushoName">検索税務署名</param>
    ''' <param name="zeimushoNumber">検索税務署番号</param>
    ''' <param name="isZeimushoNameKbn">税務署名の設定区分</param>
    ''' <returns>税務署番号区分</returns>
    ''' <remarks>FwkCmmZeimushoを基にデータを取得します。</remarks>
    Public Function GetZeimushoNumberKbn(
    ByVal UserContext As UserContextData,
    ByVal zeimushoName As String,
    ByVal zeimushoNumber As String,
    ByVal isZeimushoNameKbn As Boolean
    ) As Boolean
        ' Only three values follow the name, with the name flag third. CBool turns a Nothing reply
        ' into False, which looks the same as a real False.
        Return CBool(Me.Invoke(UserContext, "GetZeimushoNumberKbn", zeimushoName, zeimushoNumber, isZeimushoNameKbn))
    End Function

End Class

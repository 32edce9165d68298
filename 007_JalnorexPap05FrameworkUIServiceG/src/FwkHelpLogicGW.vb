' Forwards help, version and display-management requests to the inherited Invoke. Each method
' passes the user context, a fixed operation string and its own arguments, then converts the
' returned object to its declared type. No state is kept between calls, so the methods can be
' called in any order. The two write methods return counts as Integer; the reads come back as
' HelpData or DataSet.
Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' [FwkHelpLogicGW] ヘルプクラス
''' </summary>
Public Class FwkHelpLogicGW
    Inherits ServiceGatewayBase

    ''' <summary>
    ''' [GetHelpContext] 指定されたIDのヘルプを取得する
    ''' </summary>
    ''' <param name="UserContext">ユーザーコンテキスト</param>
    ''' <param name="HelpID">フォーム名</param>
    ''' <param name="ControlID">コントロール名</param>
    ''' <returns>ヘルプデータ</returns>
    ''' <remarks>ヘルプデータの取得を行う</remarks>
    Public Function GetHelpContext(ByVal UserContext As UserContextData, ByVal HelpID As String, ByVal ControlID As String) As HelpData

        ' HelpID and ControlID are sent in that order. DirectCast needs the result to be a
        ' HelpData or a derived type, or it throws InvalidCastException; a Nothing result is
        ' returned as Nothing.
        Return DirectCast(Me.Invoke(UserContext, "GetHelpContext", HelpID, ControlID), HelpData)

    End Function

    ''' <summary>
    ''' [GetVersion] バージョン情報を取得する
    ''' </summary>
    ''' <param name="UserContext">ユーザーコンテキスト</param>
    ''' <returns>バージョン情報</returns>
    Public Function GetVersion(ByVal UserContext As UserContextData) As DataSet

        ' The operation string is a literal that matches the method name, so renaming this method
        ' does not change what is sent.
        Return DirectCast(Me.Invoke(UserContext, "GetVersion"), DataSet)

    End Function

    ''' <summary>
    ''' [GetKinoKyokaDispManageInfo] KinoKyokaDispManageの取得処理
    ''' </summary>
    ''' <param name="UserContext">ユーザーコンテキスト</param>
    ''' <returns>KinoKyokaDispManage</returns>
    ''' <remarks>KinoKyokaDispManageのデータを取得する</remarks>
    Public Function GetKinoKyokaDispManageInfo(ByVal UserContext As UserContextData) As System.Data.DataSet

        ' A Nothing result from Invoke passes through DirectCast unchanged, so callers must be
        ' ready for Nothing.
        Return DirectCast(Me.Invoke(UserContext, "GetKinoKyokaDispManageInfo"), System.Data.DataSet)

    End Function

    ''' <summary>
    ''' [SetKinoKyokaDispManageInfo] KinoKyokaDispManageInfoの設定処理
    ''' </summary>
    ''' <param name="UserContext">ユーザーコンテキスト</param>
    ''' <param name="SubSystemID">サブシステムID</param>
    ''' <param name="Revision1">Revision</param>
    ''' <param name="Revision2">Revision</param>
    ''' <param name="Revision3">Revision</param>
    ''' <param name="FormNodeID">フォームノードID</param>
    ''' <param name="ControlName">コントロールネーム</param>
    ''' <param name="IchijiHihyojiFlg">一時非表示フラグ</param>
    ''' <returns>処理件数(数値)</returns>
    ''' <remarks>KinoKyokaDispManageInfoの設定を行う</remarks>
    Public Function SetKinoKyokaDispManageInfo(ByVal UserContext As UserContextData, _
                                               ByVal SubSystemID As String, _
                                               ByVal Revision1 As Integer, _
                                               ByVal Revision2 As Integer, _
                                               ByVal Revision3 As Integer, _
                                               ByVal FormNodeID As String, _
                                               ByVal ControlName As String, _
                                               ByVal IchijiHihyojiFlg As Boolean) As Integer

        ' The seven values follow the parameter order. Swapping two of the Integer revisions still
        ' compiles but sends different values. CInt turns a Nothing result into 0 and rounds a
        ' fractional number, e.g. 2.5 becomes 2.
        Return CInt(Me.Invoke(UserContext, "SetKinoKyokaDispManageInfo", SubSystemID, Revision1, Revision2, Revision3, FormNodeID, ControlName, IchijiHihyojiFlg))

    End Function

    ''' <summary>
    ''' [DeleteKinoKyokaDispManageInfoByIchiji] KinoKyokaDispManageInfoの一時非表示削除処理
    ''' </summary>
    ''' <param name="UserContext">ユーザーコンテキスト</param>
    ''' <returns>処理件数(数値)</returns>
    ''' <remarks>一時非表示の設定を削除する</remarks>
    Public Function DeleteKinoKyokaDispManageInfoByIchiji(ByVal UserContext As UserContextData) As Integer

        ' Only the context is sent. Because CInt turns a Nothing result into 0, a 0 here cannot
        ' tell "no rows" apart from "no value returned".
        Return CInt(Me.Invoke(UserContext, "DeleteKinoKyokaDispManageInfoByIchiji"))

    End Function
End Class

Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' [FwkDwldNoticeControlLogicGW] ダウンロード通知制御クラス
''' </summary>
''' <remarks>ダウンロード通知制御クラスのMaster Maintenance処理を行う</remarks>
Public Class FwkDwldNoticeControlLogicGW
    Inherits ServiceGatewayBase

    ''' <summary>
    ''' [DwldNoticeControlInfo] ダウンロード通知制御情報の取得処理
    ''' </summary>
    ''' <param name="UserContext">ユーザーコンテキスト</param>
    ''' <param name="UseNoticeFlg">通知利用フラグ</param>
    ''' <param name="IsDownloadType2">ダウンロード種別</param>
    ''' <returns>ダウンロード通知制御情報</returns>
    ''' <remarks>ダウンロード通知制御情報の取得を行う</remarks>
    Public Function DwldNoticeControlInfo(ByVal UserContext As UserContextData, ByVal UseNoticeFlg As String, ByVal IsDownloadType2 As Boolean) As System.Data.DataSet
        ' After the method name, the notice flag goes as a String and the download type as a boxed
        ' Boolean, in that order.
        Return DirectCast(Me.Invoke(UserContext, "DwldNoticeControlInfo", UseNoticeFlg, IsDownloadType2), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' [GetePAPInfo] ダウンロード通知制御情報の取得処理
    ''' </summary>
    ''' <param name="UserContext">ユーザーコンテキスト</param>
    ''' <returns>ダウンロード通知制御情報</returns>
    ''' <remarks>ダウンロード通知制御情報の取得を行う</remarks>
    Public Function GetePAPInfo(ByVal UserContext As UserContextData) As DataSet

        ' The name sent is the literal "GetePAPInfo" with exactly this casing. A non-DataSet reply
        ' throws, and Nothing is returned as Nothing.
        Return DirectCast(Me.Invoke(UserContext, "GetePAPInfo"), DataSet)

    End Function

    ''' <summary>
    ''' [GetJuyoDispePAPInfo] 重要お知らせの取得処理
    ''' </summary>
    ''' <param name="UserContext">ユーザーコンテキスト</param>
    ''' <returns>重要お知らせ情報</returns>
    ''' <remarks>重要お知らせ情報の取得を行う</remarks>
    Public Function GetJuyoDispePAPInfo(ByVal UserContext As UserContextData) As DataSet

        ' The cast behaves as in GetePAPInfo; only the method name literal differs.
        Return DirectCast(Me.Invoke(UserContext, "GetJuyoDispePAPInfo"), DataSet)

    End Function

End Class

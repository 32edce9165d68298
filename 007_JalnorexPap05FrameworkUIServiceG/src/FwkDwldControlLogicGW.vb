Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.Library.Attribute

''' <summary>
''' [FwkDwldControlLogicGW] ダウンロード制御クラス
''' </summary>
''' <remarks>ダウンロード制御クラスのMaster Maintenance処理を行う</remarks>
<ClassVersionAttribute("4.0.0")> _
Public Class FwkDwldControlLogicGW
    Inherits ServiceGatewayBase

    ''' <summary>
    ''' [GetDwldControlInfo] ダウンロード制御情報の取得処理
    ''' </summary>
    ''' <param name="UserContext">ユーザーコンテキスト</param>
    ''' <returns>ダウンロード制御情報</returns>
    ''' <remarks>ダウンロード制御情報の取得を行う</remarks>
    Public Function GetDwldControlInfo(ByVal UserContext As UserContextData) As String
        ' The control information comes back as one string. CStr keeps Nothing as Nothing and
        ' turns other reply types into text.
        Return CStr(Me.Invoke(UserContext, "GetDwldControlInfo"))
    End Function

End Class

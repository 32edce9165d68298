Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' [FwkCoReportsKanriLogicGW] FwkCoReportsKanriクラス
''' </summary>
''' <remarks>CoReports管理クラスのMaster Maintenance処理を行う</remarks>
Public Class FwkCoReportsKanriLogicGW
    Inherits ServiceGatewayBase

    ''' <summary>
    ''' [GetCoReportsKanriData] CoReports管理情報を取得する
    ''' </summary>
    ''' <param name="userContext">ユーザーコンテキスト</param>
    ''' <returns>CoReports管理情報</returns>
    ''' <remarks>CoReports管理データを取得する</remarks>
    Public Function GetCoReportsKanriData(ByVal userContext As UserContextData) As FwkCoReportsKanriData

        ' DirectCast throws InvalidCastException for any other reply type. A Nothing reply reaches
        ' the caller as Nothing.
        Return DirectCast(Me.Invoke(userContext, "GetCoReportsKanriData"), FwkCoReportsKanriData)

    End Function

End Class

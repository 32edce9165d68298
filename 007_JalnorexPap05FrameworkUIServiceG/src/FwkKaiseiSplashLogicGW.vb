Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' [FwkKaiseiSplashLogicGW] FwkKaiseiSplashLogicロジック
''' </summary>
''' <remarks>FwkKaiseiSplashLogicロジックの制御データを取得する</remarks>
Public Class FwkKaiseiSplashLogicGW
    Inherits ServiceGatewayBase


    ''' <summary>
    ''' [IsDisplaySplash] スプラッシュ画面を表示するかどうかチェック
    ''' </summary>
    ''' <param name="userContext">ユーザーコンテキスト</param>
    ''' <param name="DataVersion">表示確認するデータバージョン</param>
    ''' <returns>チェック結果</returns>
    ''' <remarks>スプラッシュ画面の表示確認を行う</remarks>
    Public Function IsDisplaySplash(ByVal userContext As UserContextData, ByVal DataVersion As Integer) As Boolean

        ' CBool treats a Nothing reply as False, so in that case the splash is not shown.
        Return CBool(Me.Invoke(userContext, "IsDisplaySplash", DataVersion))

    End Function


    ''' <summary>
    ''' [SetNotDisplaySplash] スプラッシュ画面を今後表示しないよう設定する
    ''' </summary>
    ''' <param name="userContext">ユーザーコンテキスト</param>
    ''' <param name="DataVersion">今後表示しないデータバージョン</param>
    ''' <remarks>スプラッシュ画面の非表示設定を行う</remarks>
    Public Sub SetNotDisplaySplash(ByVal userContext As UserContextData, ByVal DataVersion As Integer)

        ' The version is sent as a boxed Integer. Any reply is discarded, so failures show up only
        ' as exceptions.
        Me.Invoke(userContext, "SetNotDisplaySplash", DataVersion)

    End Sub

    ''' <summary>
    ''' [GetSplashInfo] スプラッシュ画面表示対象データの取得
    ''' </summary>
    ''' <param name="userContext">ユーザーコンテキスト</param>
    ''' <param name="DataVersion">データバージョン</param>
    ''' <returns>対象データ</returns>
    ''' <remarks>スプラッシュ画面表示対象データの取得を行う</remarks>
    Public Function GetSplashInfo(ByVal userContext As UserContextData, ByVal DataVersion As Integer) As DataSet

        ' The version is passed the same way as in IsDisplaySplash. A non-DataSet reply throws,
        ' and Nothing is returned as Nothing.
        Return DirectCast(Me.Invoke(userContext, "GetSplashInfo", DataVersion), DataSet)

    End Function
End Class

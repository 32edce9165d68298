Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' [FwkCmmJimushoInfoLogicGW] FwkCmmJimushoInfoクラス
''' </summary>
Public Class FwkCmmJimushoInfoLogicGW
    Inherits ServiceGatewayBase

    ''' <summary>
    ''' [GetTodofuken] 課税地捕捉判定フラグ用の課税地捕捉事務所が関連する都道府県を取得する
    ''' </summary>
    ''' <param name="userContext">ユーザーコンテキスト</param>
    ''' <returns>課税地捕捉事務所が関連する都道府県</returns>
    Public Function GetTodofuken(ByVal userContext As UserContextData) As String

        ' CStr keeps a Nothing reply as Nothing and turns a reply of another type into its string
        ' form.
        Return CStr(Me.Invoke(userContext, "GetTodofuken"))

    End Function

End Class

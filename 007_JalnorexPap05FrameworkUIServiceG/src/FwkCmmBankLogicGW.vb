Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' [FwkCmmBankLogicGW] FwkCmmBankクラス
''' </summary>
''' <remarks>FwkCmmBankクラスのMaster Maintenance処理を行う</remarks>
Public Class FwkCmmBankLogicGW
    Inherits ServiceGatewayBase

    ''' <summary>
    ''' [GetData] 共通_金融機関取得処理
    ''' </summary>
    ''' <param name="userContext">ユーザーコンテキスト</param>
    ''' <returns>共通_金融機関</returns>
    ''' <remarks>共通_金融機関のDataを取得する</remarks>
    Public Function GetData(ByVal userContext As UserContextData) As FwkCmmBankData

        ' A reply of another type throws InvalidCastException here. A Nothing reply is returned
        ' unchanged.
        Return DirectCast(Me.Invoke(userContext, "GetData"), FwkCmmBankData)

    End Function

End Class

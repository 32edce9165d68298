Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' [FwkCmmBankCategoryLogicGW] FwkCmmBankCategoryクラス
''' </summary>
''' <remarks>FwkCmmBankCategoryクラスのMaster Maintenance処理を行う</remarks>
Public Class FwkCmmBankCategoryLogicGW
    Inherits ServiceGatewayBase

    ''' <summary>
    ''' [GetData] 共通_金融機関種類取得処理
    ''' </summary>
    ''' <param name="userContext">ユーザーコンテキスト</param>
    ''' <returns>共通_金融機関種類</returns>
    ''' <remarks>共通_金融機関種類のDataを取得する</remarks>
    Public Function GetData(ByVal userContext As UserContextData) As FwkCmmBankCategoryData

        ' DirectCast throws unless the reply is FwkCmmBankCategoryData. Nothing passes straight
        ' through, so callers must handle a missing result.
        Return DirectCast(Me.Invoke(userContext, "GetData"), FwkCmmBankCategoryData)

    End Function

    ''' <summary>
    ''' [GetCategoryAndBankData] 共通_非表示以外_金融機関種類取得処理
    ''' </summary>
    ''' <param name="userContext">ユーザーコンテキスト</param>
    ''' <returns>共通_金融機関種類_金融機関</returns>
    ''' <remarks>共通_非表示以外_金融機関種類のDataを取得する</remarks>
    Public Function GetCategoryAndBankData(ByVal userContext As UserContextData) As System.Data.DataSet

        ' The reply is a plain DataSet rather than a typed data class, so table and column names
        ' are not checked at compile time.
        Return DirectCast(Me.Invoke(userContext, "GetCategoryAndBankData"), System.Data.DataSet)

    End Function

End Class

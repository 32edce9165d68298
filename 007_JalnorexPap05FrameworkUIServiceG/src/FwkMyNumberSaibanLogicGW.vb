Imports System.Data.SqlClient
Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' Gateway for personal-number and log sequence numbering.
''' </summary>
Public Class FwkMyNumberSaibanLogicGW
    Inherits ServiceGatewayBase

    ''' <summary>
    ''' 個人番号採番の取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetNumber(userContext As UserContextData, con As SqlConnection, trans As SqlTransaction) As Integer
        ' The caller supplies and owns the connection and transaction. This gateway neither
        ' opens, commits nor closes them.
        Return Invoke(userContext, "GetNumber", con, trans)
    End Function

    ''' <summary>
    ''' ログ連番の取得
    ''' </summary>
    ''' <param name="userContext">操作UserContextData</param>
    ''' <param name="nendo">年度情報</param>
    ''' <param name="con">コネクション</param>
    ''' <param name="trans">トランザクション</param>
    ''' <returns>ログ連番の採番番号</returns>
    ''' <remarks></remarks>
    Public Function GetLogNumber(userContext As UserContextData, nendo As Integer, con As SqlConnection, trans As SqlTransaction) As Integer
        ' The same connection rule applies as for GetNumber. nendo selects the year whose log
        ' sequence is numbered.
        Return Invoke(userContext, "GetLogNumber", nendo, con, trans)
    End Function

    ''' <summary>
    ''' 個人番号採番の更新
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdateCurrentNumber(userContext As UserContextData)
        ' Unlike the two calls above, this takes no connection or transaction.
        Invoke(userContext, "UpdateCurrentNumber")
    End Sub

End Class

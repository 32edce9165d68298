Imports System.Data.SqlClient
Imports Jalnorex.Pap05.Framework.DataAccess
Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' 個人番号 ID とログ連番の採番 (事務所ごと、ログ連番は年度ごと)
''' </summary>
Public Class FwkMyNumberSaibanLogic
    Inherits BusinessLogicBase

    ''' <summary>
    ''' Runs on the caller's connection and transaction, so the counter increment commits or rolls
    ''' back together with the caller's work. Each call advances the office's counter.
    ''' </summary>
    Public Function GetNumber(ByVal userContext As UserContextData, ByVal con As SqlConnection, ByVal trans As SqlTransaction) As Integer
        Return New MyNumberSaibanDac().CountUpNumber(userContext.JimushoID, con, trans, 0)
    End Function

    Public Function GetLogNumber(ByVal userContext As UserContextData, ByVal nendo As Integer, ByVal con As SqlConnection, ByVal trans As SqlTransaction) As Integer
        ' The counter is keyed by office and nendo, so each year value has its own sequence.
        Return New MyNumberSaibanDac().CountUpLogNumber(userContext.JimushoID, nendo, con, trans, 0)
    End Function

    ''' <summary>
    ''' 現在の個人番号 ID を登録済みの個人番号 ID に合わせる (次の GetNumber が使用中の ID を返さないように)
    ''' </summary>
    Public Sub UpdateCurrentNumber(ByVal userContext As UserContextData)
        ' Runs with Nothing for the connection and transaction, outside any caller transaction.
        Call New MyNumberSaibanDac().UpdateCurrentNumber(userContext.JimushoID, Nothing, Nothing, 0)
    End Sub

End Class

Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess
Imports Jalnorex.Pap05.Framework.Library

''' <summary>
''' 顧問先のモバイルへのチェックアウトとチェックイン (T_FwkMobileControl)
''' </summary>
Public Class FwkMobileControlLogic
    Inherits BusinessLogicBase

    ''' <summary>
    ''' Any row for this office and client counts as checked out. The user is not filtered
    ''' (Nothing), so a checkout by any user makes this True.
    ''' </summary>
    Public Function IsCheckOut(ByVal UserContext As UserContextData, ByVal KomonsakiID As String) As Boolean
        Return New MobileControlDac().GetCheckOut(UserContext.JimushoID, KomonsakiID, Nothing, Nothing, Nothing, 0).Tables(0).Rows.Count > 0
    End Function

    ''' <summary>
    ''' 当年度のみでチェックアウトされているか
    ''' </summary>
    Public Function IsTounenOnly(ByVal userContext As UserContextData, ByVal komonsakiID As String) As Boolean
        ' Only the first row's IsTounen is read. A nonzero value means current-year only, and no
        ' rows gives False.
        Dim rows As DataRowCollection = New MobileControlDac().GetCheckOut(userContext.JimushoID, komonsakiID, Nothing, Nothing, Nothing, 0).Tables(0).Rows
        Return rows.Count > 0 AndAlso NullReplace.NInt(rows(0)("IsTounen")) <> 0
    End Function

    ''' <summary>
    ''' Filters by the checking-out user instead of the client, still within the caller's office.
    ''' </summary>
    Public Function GetCheckOutList(ByVal UserContext As UserContextData, ByVal CheckOutUserID As String) As DataSet
        Return New MobileControlDac().GetCheckOut(UserContext.JimushoID, Nothing, CheckOutUserID, Nothing, Nothing, 0)
    End Function

    Public Function GetCheckOutListAll(ByVal UserContext As UserContextData) As DataSet
        Return New MobileControlDac().GetCheckOut(UserContext.JimushoID, Nothing, Nothing, Nothing, Nothing, 0)
    End Function

    ''' <summary>
    ''' 顧問先がチェックアウトされていれば行を削除し、されていなければ挿入する
    ''' </summary>
    Public Sub CheckOut(ByVal UserContext As UserContextData, ByVal CheckOutUserID As String, ByVal KomonsakiID As String, ByVal isTounen As Boolean)
        Dim dac As New MobileControlDac
        ' Works as a toggle. DeleteCheckOut returns the number of rows removed, and a new row is
        ' inserted only when nothing was removed, so calling this twice restores the original
        ' state. The delete is not filtered by user, so any existing checkout of this client is
        ' removed whoever holds it.
        If dac.DeleteCheckOut(UserContext.JimushoID, KomonsakiID, Nothing, Nothing, Nothing, 0) = 0 Then
            dac.InsertCheckOut(UserContext.JimushoID, KomonsakiID, CheckOutUserID, isTounen, Nothing, Nothing, 0)
        End If
    End Sub

    ''' <summary>
    ''' ユーザーがチェックアウトした顧問先の行を削除する。無ければ Pap05InvalidOperationException
    ''' </summary>
    Public Sub CheckIn(ByVal UserContext As UserContextData, ByVal CheckOutUserID As String, ByVal KomonsakiID As String)
        ' Unlike CheckOut, the delete here is filtered by CheckOutUserID. A checkout held by a
        ' different user therefore removes zero rows and raises the exception.
        If New MobileControlDac().DeleteCheckOut(UserContext.JimushoID, KomonsakiID, CheckOutUserID, Nothing, Nothing, 0) = 0 Then
            Throw New Pap05InvalidOperationException("顧問先 " & KomonsakiID & " は " & CheckOutUserID & " にチェックアウトされていません。")
        End If
    End Sub

    ''' <summary>
    ''' Uses the JimushoID argument rather than the office in UserContext.
    ''' </summary>
    Public Function IsMobileUser(ByVal UserContext As UserContextData, ByVal JimushoID As String, ByVal UserID As String) As Boolean
        Return New MobileControlDac().IsMobileUser(JimushoID, UserID, Nothing, Nothing, 0)
    End Function

    Public Function IsExcludeMyNumber(ByVal userContext As UserContextData, ByVal komonsakiID As String) As Boolean
        Return New MobileControlDac().IsExcludeMyNumber(userContext.JimushoID, komonsakiID, Nothing, Nothing, 0)
    End Function

End Class

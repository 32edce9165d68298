Imports System.Data.SqlClient
Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess
Imports Jalnorex.Pap05.Framework.Library

''' <summary>
''' 掲示板
''' </summary>
Public Class FwkMessageBoardLogic
    Inherits BusinessLogicBase

    ''' <summary>
    ''' 事務所の掲示 (新しい順) とログインユーザーの既読 (ReadFlg)
    ''' </summary>
    Public Function GetData(ByVal userContext As UserContextData) As DataSet
        ' GetDataForStatusBar relies on the row order this returns.
        Return New MessageBoardDac().GetData(userContext.JimushoID, userContext.User.UserID, Nothing, Nothing, 0)
    End Function

    ''' <summary>
    ''' ステータスバーに出す、まだ読んでいない最新の掲示の題名。無ければ空文字
    ''' </summary>
    Public Function GetDataForStatusBar(ByVal userContext As UserContextData) As String
        ' Because the rows come newest first, the first row with ReadFlg 0 is the newest unread
        ' notice; each call reads the whole board again.
        For Each row As DataRow In GetData(userContext).Tables(0).Rows
            If NullReplace.NInt(row("ReadFlg")) = 0 Then
                Return NullReplace.NStr(row("Title"))
            End If
        Next
        Return String.Empty
    End Function

    ''' <summary>
    ''' 掲示を登録し、その MessageBoardGUID を返す
    ''' </summary>
    Public Function InsertBoard(ByVal userContext As UserContextData, ByVal title As String, ByVal contents As String, ByVal jimushoNameAddKbn As Boolean) As String
        ' The GUID is created here rather than read back, so the caller gets the key of the new
        ' notice directly.
        Dim messageBoardGUID As String = Guid.NewGuid().ToString()
        Call New MessageBoardDac().InsertBoard(userContext.JimushoID, messageBoardGUID, title, contents, jimushoNameAddKbn, userContext.User.UserID, Nothing, Nothing, 0)
        Return messageBoardGUID
    End Function

    Public Function UpdateBoard(ByVal userContext As UserContextData, ByVal MessageBoardGUID As String, ByVal title As String, ByVal contents As String, ByVal jimushoNameAddKbn As Boolean) As Integer
        ' The DAC's count is returned unchanged, so the caller can tell from 0 that no notice
        ' matched the GUID.
        Return New MessageBoardDac().UpdateBoard(userContext.JimushoID, MessageBoardGUID, title, contents, jimushoNameAddKbn, userContext.User.UserID, Nothing, Nothing, 0)
    End Function

    ''' <summary>
    ''' ds の最初のテーブルの行 (MessageBoardGUID, ReadFlg) をログインユーザーの既読として書く
    ''' </summary>
    Public Function UpdateUser(ByVal userContext As UserContextData, ByVal ds As DataSet) As Integer
        Dim dac As New MessageBoardDac
        Dim count As Integer = 0
        For Each row As DataRow In ds.Tables(0).Rows
            ' Any nonzero ReadFlg counts as read, so 1 and -1 both set it to True; the read state
            ' is keyed by GUID and user only, without the office.
            count += dac.SetReadFlg(NullReplace.NStr(row("MessageBoardGUID")), userContext.User.UserID, NullReplace.NInt(row("ReadFlg")) <> 0, Nothing, Nothing, 0)
        Next
        Return count
    End Function

    Public Function DeleteData(ByVal userContext As UserContextData, ByVal MessageBoardGUIDList As ArrayList) As Integer
        Dim dac As New MessageBoardDac
        Dim count As Integer = 0
        ' Each GUID is deleted on its own and the counts are summed, so an empty list returns 0.
        For Each messageBoardGUID As String In MessageBoardGUIDList
            count += dac.DeleteBoard(userContext.JimushoID, messageBoardGUID, Nothing, Nothing, 0)
        Next
        Return count
    End Function

    ''' <summary>
    ''' ユーザーの既読を削除する (呼び出し元の接続とトランザクションで)
    ''' </summary>
    Public Function DeleteUser(ByVal userContext As UserContextData, ByVal currentUserID As String, ByVal con As SqlConnection, ByVal trans As SqlTransaction) As Integer
        ' The caller's connection and transaction are passed through, so this delete commits or
        ' rolls back together with the caller's wider change to the user.
        Return New MessageBoardDac().DeleteUser(userContext.JimushoID, currentUserID, con, trans, 0)
    End Function

    Public Function RenameUser(ByVal userContext As UserContextData, ByVal currentUserID As String, ByVal afterUserID As String, ByVal con As SqlConnection, ByVal trans As SqlTransaction) As Integer
        ' Renaming runs in the caller's transaction as well, so read records move to afterUserID
        ' only if the caller commits.
        Return New MessageBoardDac().RenameUser(userContext.JimushoID, currentUserID, afterUserID, con, trans, 0)
    End Function

End Class

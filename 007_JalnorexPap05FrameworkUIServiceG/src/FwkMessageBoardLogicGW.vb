' Forwards message-board reads, posts, edits and user maintenance to the service layer by
' operation name through the inherited Invoke. Whatever that call yields is returned as each
' method's declared type. Board entries are addressed by GUID strings for update, and by a list of
' them for delete.
Imports System.Data.SqlClient
Imports Jalnorex.Pap05.Framework.Data

Public Class FwkMessageBoardLogicGW
    Inherits ServiceGatewayBase

    Public Function GetData(userContext As UserContextData) As DataSet
        Return Invoke(userContext, "GetData")
    End Function

    Public Function GetDataForStatusBar(userContext As UserContextData) As String
        Return Invoke(userContext, "GetDataForStatusBar")
    End Function

    Public Function InsertBoard(userContext As UserContextData, title As String, contents As String, jimushoNameAddKbn As Boolean) As String
        Return Invoke(userContext, "InsertBoard", title, contents, jimushoNameAddKbn)
    End Function

    Public Function UpdateBoard(userContext As UserContextData, MessageBoardGUID As String, title As String, contents As String, jimushoNameAddKbn As Boolean) As Integer
        Return Invoke(userContext, "UpdateBoard", MessageBoardGUID, title, contents, jimushoNameAddKbn)
    End Function

    Public Function UpdateUser(userContext As UserContextData, ds As DataSet) As Integer
        Return Invoke(userContext, "UpdateUser", ds)
    End Function

    Public Function DeleteData(userContext As UserContextData, MessageBoardGUIDList As ArrayList) As Integer
        Return Invoke(userContext, "DeleteData", MessageBoardGUIDList)
    End Function


    ''' <summary>
    ''' Passes the caller's SqlConnection and SqlTransaction along as ordinary arguments. This
    ''' method neither commits, rolls back nor closes them, so they stay under the caller's control.
    ''' </summary>
    Public Function DeleteUser(userContext As UserContextData, currentUserID As String, con As SqlConnection, trans As SqlTransaction) As Integer
        Return Invoke(userContext, "DeleteUser", currentUserID, con, trans)
    End Function


    ''' <summary>
    ''' Passes the connection and transaction the same way as DeleteUser, with the current ID placed
    ''' before the new one.
    ''' </summary>
    Public Function RenameUser(userContext As UserContextData, currentUserID As String, afterUserID As String, con As SqlConnection, trans As SqlTransaction) As Integer
        Return Invoke(userContext, "RenameUser", currentUserID, afterUserID, con, trans)
    End Function

End Class

Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' Uses ReuseInvoke, so one server instance serves every call made on the same gateway object.
''' Conditions set by SetBaseCondition or SqlConnection stay on that instance. A new gateway or
''' Dispose starts over with a fresh instance.
''' </summary>
Public Class FwkQueryNotificationLogicGW
    Inherits ServiceGatewayBase

    ''' <summary>
    ''' 現在、QueryNotificationが有効かを取得します。
    ''' </summary>
    ''' <param name="usercontext"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsEnabled(ByVal usercontext As Data.UserContextData) As Boolean

        Return CBool(ReuseInvoke(usercontext, "IsEnabled"))

    End Function

    ''' <summary>
    ''' RDBMS送信完了時に指定したメソッドを実行します。
    ''' </summary>
    ''' <param name="usercontext"></param>
    ''' <param name="instanceObject">メソッドのインスタンス</param>
    ''' <param name="methodName">メソッド名</param>
    ''' <remarks></remarks>
    Public Sub SqlDependencyRestart(ByVal usercontext As Data.UserContextData, ByVal instanceObject As Object, ByVal methodName As String)


        ' The instance and method name go to the server as plain arguments. The server
        ' resolves methodName against instanceObject.
        ReuseInvoke(usercontext, "SqlDependencyRestart", instanceObject, methodName)

    End Sub

    ''' <summary>
    ''' クエリ通知スレッドの停止、再開を行います。
    ''' </summary>
    ''' <param name="usercontext"></param>
    ''' <param name="isNoConnect">True=停止、False=再開</param>
    ''' <remarks></remarks>
    Public Sub SqlConnection(ByVal usercontext As Data.UserContextData, ByVal isNoConnect As Boolean)

        ' True stops the query notification thread and False resumes it, per the parameter
        ' comment.
        ReuseInvoke(usercontext, "SqlConnection", isNoConnect)

    End Sub

    ''' <summary>
    ''' ブローカーへのディスコネクトを行います
    ''' </summary>
    ''' <param name="usercontext"></param>
    ''' <remarks></remarks>
    Public Sub BrokerDisconnect(ByVal usercontext As Data.UserContextData)

        ReuseInvoke(usercontext, "BrokerDisconnect")

    End Sub

    ''' <summary>
    ''' 検索画面で最低限必要な条件を設定します。
    ''' </summary>
    ''' <param name="usercontext"></param>
    ''' <param name="jimushoIDList"></param>
    ''' <param name="naibuIDList"></param>
    ''' <remarks></remarks>
    Public Sub SetBaseCondition(ByVal usercontext As Data.UserContextData, ByVal jimushoIDList As String, ByVal naibuIDList As String)

        ' Both lists are single strings. The condition lives in the reused instance until this
        ' gateway is disposed.
        ReuseInvoke(usercontext, "SetBaseCondition", jimushoIDList, naibuIDList)

    End Sub

End Class

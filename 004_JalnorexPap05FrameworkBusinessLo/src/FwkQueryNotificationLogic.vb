Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess
Imports Jalnorex.Pap05.Framework.Library

''' <summary>
''' クエリ通知。SQL Server の Service Broker を SqlDependency で使い、SetBaseCondition の顧問先が変わると
''' SqlDependencyRestart で渡されたメソッドを呼ぶ。ゲートウェイが同じインスタンスを使い続ける (ReuseInvoke)
''' </summary>
Public Class FwkQueryNotificationLogic
    Inherits BusinessLogicBase

    ''' <summary>
    ''' m_IsStarted means StartBroker was attempted, m_IsEnabled means it succeeded, and
    ''' m_IsNoConnect means the caller suspended notification.
    ''' </summary>
    Private ReadOnly m_Dac As New QueryNotificationDac
    Private m_IsStarted As Boolean
    Private m_IsEnabled As Boolean
    Private m_IsNoConnect As Boolean
    ''' <summary>
    ''' The office and internal-ID lists are the watch condition passed to every registration. An
    ''' empty office list blocks registration.
    ''' </summary>
    Private m_JimushoIDList As String
    Private m_NaibuIDList As String
    ''' <summary>
    ''' The callback target and method name are stored so that each re-registration after a
    ''' notification can invoke them again.
    ''' </summary>
    Private m_CallbackTarget As Object
    Private m_MethodName As String
    ''' <summary>
    ''' Holds the current registration. OnChange compares the sender against it to ignore
    ''' notifications from replaced registrations.
    ''' </summary>
    Private m_Dependency As SqlDependency

    ''' <summary>
    ''' SqlDependency.Start が通ったか (まだなら試す)
    ''' </summary>
    Public Function IsEnabled(ByVal usercontext As UserContextData) As Boolean
        ' The start is attempted at most once until BrokerDisconnect clears m_IsStarted. A failure
        ' is remembered rather than retried on every call.
        If Not m_IsStarted AndAlso Not m_IsNoConnect Then StartBroker()
        Return m_IsEnabled
    End Function

    Public Sub SqlDependencyRestart(ByVal usercontext As UserContextData, ByVal instanceObject As Object, ByVal methodName As String)
        ' After storing the target, Register subscribes immediately when the condition is set and
        ' the broker is usable. Otherwise it does nothing until a later Register call.
        m_CallbackTarget = instanceObject
        m_MethodName = methodName
        Register()
    End Sub

    ''' <summary>
    ''' isNoConnect が True なら通知を止め、False なら再開する
    ''' </summary>
    Public Sub SqlConnection(ByVal usercontext As UserContextData, ByVal isNoConnect As Boolean)
        m_IsNoConnect = isNoConnect
        If isNoConnect Then
            ' Suspension both stops the broker and clears the current registration.
            BrokerDisconnect(usercontext)
        Else
            ' Resuming only re-registers. Register calls IsEnabled, which restarts the broker if
            ' it was stopped.
            Register()
        End If
    End Sub

    Public Sub BrokerDisconnect(ByVal usercontext As UserContextData)
        ' The registration is cleared first, so a notification still arriving from it fails the
        ' sender check in OnChange.
        m_Dependency = Nothing
        ' Stops only a broker that actually started, then resets both flags so the next IsEnabled
        ' tries again.
        If m_IsEnabled Then m_Dac.StopDependency()
        m_IsEnabled = False
        m_IsStarted = False
    End Sub

    ''' <summary>
    ''' Does not re-register by itself. The new condition takes effect at the next Register call.
    ''' </summary>
    Public Sub SetBaseCondition(ByVal usercontext As UserContextData, ByVal jimushoIDList As String, ByVal naibuIDList As String)
        m_JimushoIDList = jimushoIDList
        m_NaibuIDList = naibuIDList
    End Sub

    Private Sub StartBroker()
        ' Marked as started before the attempt, so a failed start is not retried until
        ' BrokerDisconnect.
        m_IsStarted = True
        Try
            ' False は同じ接続文字列で既に開いているということ
            m_Dac.StartDependency()
            m_IsEnabled = True
        Catch ex As Exception
            Logger.Instance.WriteLine(LogLevel.Warning, "クエリ通知を開始できません: " & ex.Message)
            m_IsEnabled = False
        End Try
    End Sub

    ''' <summary>
    ''' 条件と通知先がそろっていて、ブローカーが使えれば監視を (再) 登録する
    ''' </summary>
    Private Sub Register()
        ' Returns without registering when notification is suspended, no callback is set, or the
        ' office list is empty.
        If m_IsNoConnect OrElse m_CallbackTarget Is Nothing OrElse String.IsNullOrEmpty(m_JimushoIDList) Then Return
        If Not IsEnabled(Nothing) Then Return
        ' The returned dependency is kept so OnChange can tell the current registration from stale
        ' ones.
        m_Dependency = m_Dac.RegisterDependency(m_JimushoIDList, m_NaibuIDList, AddressOf OnChange, 0)
    End Sub

    ''' <summary>
    ''' 通知は一度きりなので登録し直してから、通知先のメソッドを呼ぶ。引数は Object には送り元 (Me)、
    ''' EventArgs にはこの通知 (型が合わなければその型の新しいもの)
    ''' </summary>
    Private Sub OnChange(ByVal sender As Object, ByVal e As SqlNotificationEventArgs)
        ' Only Change notifications from the current registration are handled. Any other
        ' notification type is dropped.
        If sender IsNot m_Dependency OrElse e.Type <> SqlNotificationType.Change Then Return
        ' Re-registers before invoking the callback, so a change made during the callback still
        ' produces a new notification.
        Register()
        ' The method is found by name among public and non-public instance methods of the target's
        ' runtime type.
        Dim mi As Reflection.MethodInfo = m_CallbackTarget.GetType().GetMethod(m_MethodName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic)
        Dim args As New List(Of Object)
        For Each p As Reflection.ParameterInfo In mi.GetParameters()
            ' Example: a callback Foo(sender As Object, e As EventArgs) receives (Me, e). An
            ' Integer parameter would receive 0 from Activator.CreateInstance.
            If p.ParameterType Is GetType(Object) Then
                args.Add(Me)
            ElseIf p.ParameterType.IsInstanceOfType(e) Then
                args.Add(e)
            Else
                args.Add(Activator.CreateInstance(p.ParameterType))
            End If
        Next
        mi.Invoke(m_CallbackTarget, args.ToArray())
    End Sub

End Class

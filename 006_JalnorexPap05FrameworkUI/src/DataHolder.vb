''' <summary>
''' 画面間でパラメーターを受け渡す入れ物の基底
''' </summary>
Public Class DataHolder
End Class

''' <summary>
''' NewWindow3 イベントの引数 (新しいウィンドウの受け渡しと取り消し)
''' </summary>
Public Class WebBrowserNewWindow3EventArgs
    Inherits System.ComponentModel.CancelEventArgs

    ''' <summary>
    ''' Left writable so a handler can replace it; UrlContext and Url are fixed at construction.
    ''' </summary>
    Public ppDisp As Object
    Public ReadOnly UrlContext As String
    Public ReadOnly Url As String

    ''' <summary>
    ''' Stores the three values as given, without checking for Nothing; Cancel comes from
    ''' CancelEventArgs and starts False.
    ''' </summary>
    Public Sub New(ByVal ppDisp As Object, ByVal urlContext As String, ByVal url As String)
        Me.ppDisp = ppDisp
        Me.UrlContext = urlContext
        Me.Url = url
    End Sub
End Class

''' <summary>
''' 通知イベントの引数
''' </summary>
Public Class QueryNotificationEventArgs
    Inherits EventArgs
End Class

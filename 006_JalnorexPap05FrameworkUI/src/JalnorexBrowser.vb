Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports Jalnorex.Pap05.Framework.Library.Attribute

<ClassVersionAttribute("10.0.0")> _
Public Class JalnorexBrowser
    Inherits System.Windows.Forms.WebBrowser
#Region "WM_APPCOMMAND API定数"
    ''' <summary>
    ''' These are WM_APPCOMMAND command values. The implicit increments give BROWSER_FORWARD 2,
    ''' up to BROWSER_HOME 7.
    ''' </summary>
    Public Enum APPCOMMAND As Integer
        BROWSER_BACKWARD = 1
        BROWSER_FORWARD
        BROWSER_REFRESH
        BROWSER_STOP
        BROWSER_SEARCH
        BROWSER_FAVORITES
        BROWSER_HOME
    End Enum
#End Region
    Public Event WindowClosing As EventHandler


    Protected Overridable Sub OnWindowClosing(ByVal e As EventArgs)
        RaiseEvent WindowClosing(Me, e)
    End Sub


    Private Declare Function GetWindow Lib "user32.dll" _
        (ByVal hWnd As IntPtr, ByVal uCmd As GETWINDOWCMD) As IntPtr

#Region "GetWindow API定数"
    Public Enum GETWINDOWCMD As Integer
        GW_HWNDFIRST = 0
        GW_HWNDLAST = 1
        GW_HWNDNEXT = 2
        GW_HWNDPREV = 3
        GW_OWNER = 4
        GW_CHILD = 5
        GW_ENABLEDPOPUP = 6
    End Enum
#End Region


    ''' <summary>
    ''' The command sits in the high word of lParam, below the device bits. With VB precedence,
    ''' &gt;&gt; binds before And. For example, lParam &amp;H00010000 gives 1, which is
    ''' BROWSER_BACKWARD. If ToInt32 overflows, the function returns 0, which matches no
    ''' command.
    ''' </summary>
    Private Function GET_APPCOMMAND_LPARAM(ByVal lParam As IntPtr) As Short
        Try
            Return CShort((lParam.ToInt32() And &HFFFF0000) >> 16 And &HFFF)
        Catch ex As Exception

        End Try
    End Function
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' Closingメッセージにキャッチし、ブラウザを閉じようとしていることを検知。
        If m.Msg = &H210 Then
            ' 0x210 is WM_PARENTNOTIFY and wParam 2 is WM_DESTROY. When the browser's own
            ' child window is destroyed, WindowClosing is raised and the message does not
            ' reach the base.
            If m.WParam.ToInt32() = 2 AndAlso m.LParam = GetWindow(Handle, GETWINDOWCMD.GW_CHILD) Then
                'OnWindowClosing(New System.EventArgs)を呼び出し
                OnWindowClosing(New System.EventArgs)
                Return
            End If
        End If

        ' 0x319 is WM_APPCOMMAND. Only back and forward are handled here; every other command
        ' falls through to the base.
        If m.Msg = &H319 Then
            Select Case GET_APPCOMMAND_LPARAM(m.LParam)
                Case APPCOMMAND.BROWSER_BACKWARD
                    GoBack()
                    Return
                Case APPCOMMAND.BROWSER_FORWARD
                    GoForward()
                    Return
            End Select
        End If

        MyBase.WndProc(m)
    End Sub
    ''' <summary>
    ''' Pass through the NewWindow3 event to make it availible for external consumption.
    ''' </summary>
    Public Event NewWindow3 As WebBrowserNewWindow3EventHandler
    ''' <summary>
    ''' Override CreateSink which is an event called before the ActiveX control
    ''' is created. This allows us to create a custom sink for NewWindow3.
    ''' </summary>
    <PermissionSet(SecurityAction.LinkDemand, Name:="FullTrust")>
    Protected Overrides Sub CreateSink()
        ' The base sink is created first. The extra connection point then adds NewWindow3,
        ' which the standard WebBrowser events do not expose.
        MyBase.CreateSink()
        ' Make active X Sink for NewWindow3
        helper = New WebBrowser2EventHelper(Me)
        cookie = New AxHost.ConnectionPointCookie(Me.ActiveXInstance, helper, GetType(DWebBrowserEvents2))
    End Sub
    ''' <summary>
    ''' Override DetachSink which is an event called when the control should free
    ''' its event sink. Free our NewWindow3 event sink.
    ''' </summary>
    <PermissionSet(SecurityAction.LinkDemand, Name:="FullTrust")>
    Protected Overrides Sub DetachSink()
        ' The extra sink is disconnected before the base detaches. Clearing cookie makes a
        ' second call a no-op.
        If cookie IsNot Nothing Then
            ' Free our sink from the connected point
            cookie.Disconnect()
            cookie = Nothing
        End If
        MyBase.DetachSink()
    End Sub
    ''' <summary>
    ''' Fire our custom NewWindow3 event.
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' This method fires our event using our custom arguments.
    ''' <paramref name="WebBrowserNewWindow3EventArgs"></paramref>
    ''' </remarks>
    Protected Overridable Sub OnNewWindow3(ByVal e As WebBrowserNewWindow3EventArgs)
        RaiseEvent NewWindow3(Me, e)
    End Sub
    ''' <summary>
    ''' Our extenedd event sink for NewWindow3.
    ''' </summary>
    Private Class WebBrowser2EventHelper
        Inherits StandardOleMarshalObject
        Implements DWebBrowserEvents2
        Private parent As JalnorexBrowser

        Public Sub New(ByVal obj As JalnorexBrowser)
            parent = obj
        End Sub

        Public Sub NewWindow3(ByRef ppDisp As Object, ByRef cancel As Boolean, ByVal dwFlags As UInteger, ByVal bstrUrlContext As String, ByVal bstrUrl As String) Implements DWebBrowserEvents2.NewWindow3

            Dim NewWindow3Args As New WebBrowserNewWindow3EventArgs(ppDisp, bstrUrlContext, bstrUrl)
            parent.OnNewWindow3(NewWindow3Args)

            ' The values are copied back through ByRef, so a NewWindow3 handler can supply the
            ' new window object or cancel the navigation.
            ppDisp = NewWindow3Args.ppDisp
            cancel = NewWindow3Args.Cancel

        End Sub


    End Class

    ' Our instance of the event sink.
    Private helper As WebBrowser2EventHelper
    ' Our connected point.
    Private cookie As AxHost.ConnectionPointCookie
End Class

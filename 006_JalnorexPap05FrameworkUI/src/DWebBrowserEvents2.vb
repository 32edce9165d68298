' Exposes a COM dispatch event interface so managed code can sink the browser's NewWindow3 event.
Imports System.Runtime.InteropServices

<ComImport(), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), Guid("34A715A0-6587-11D0-924A-0020AFC7AC4D"), TypeLibType(TypeLibTypeFlags.FHidden)>
Public Interface DWebBrowserEvents2

    ''' <summary>
    ''' DispId must match the source's dispatch id or the handler is never called; ByRef cancel lets
    ''' the sink cancel the new window.
    ''' </summary>
    <DispId(273)>
    Sub NewWindow3(<[In](), Out(), MarshalAs(UnmanagedType.IDispatch)> ByRef pDisp As Object, <[In](), Out()> ByRef cancel As Boolean, <[In]()> ByVal dwFlags As UInt32, <[In]()> ByVal bstrUrlContext As String, <[In]()> ByVal bstrUrl As String)
End Interface

' Forwards process-log requests to FwkProcessLoggingLogic through ServiceGatewayBase.Invoke, which
' creates a fresh logic instance per call. Only GetStartLogInfo returns data; the Subs discard the
' logic method's result.
Imports Jalnorex.Pap05.Framework.Data


Public Class FwkProcessLoggingLogicGW
    Inherits ServiceGatewayBase

    Public Function GetStartLogInfo(ByVal userContext As UserContextData, ByVal CallLogData As ProcessLoggingData) As ProcessLoggingData

        Return CType(Invoke(userContext, "GetStartLogInfo", CallLogData), ProcessLoggingData)

    End Function

    Public Sub EntryLog(ByVal userContext As UserContextData, ByVal LoggingData As ProcessLoggingData, ByVal ClassName As String)
        Invoke(userContext, "EntryLog", LoggingData, ClassName)
    End Sub

    ''' <summary>
    ''' The three arrays travel as three separate arguments after userContext, in this order, and
    ''' this gateway does not check that their lengths agree.
    ''' </summary>
    Public Sub EntryLogArray(ByVal userContext As UserContextData, ByVal Context As UserContextData(), ByVal LoggingData As ProcessLoggingData(), ByVal ClassName As String())
        Invoke(userContext, "EntryLogArray", Context, LoggingData, ClassName)

    End Sub

    Public Sub EntryLogArray2(ByVal userContext As UserContextData, ByVal Context As UserContextData(), ByVal ClassName As String())
        Invoke(userContext, "EntryLogArray2", Context, ClassName)
    End Sub

    Public Sub DeleteOldLog(ByVal userContext As UserContextData, ByVal DeleteDay As Integer)
        Invoke(userContext, "DeleteOldLog", DeleteDay)
    End Sub

End Class

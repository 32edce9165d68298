Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess

''' <summary>
''' 処理ログ (T_FwkProcessLog)。番号はログの採番 (キー ProcessLog) から
''' </summary>
Public Class FwkProcessLoggingLogic
    Inherits BusinessLogicBase

    ''' <summary>
    ''' 処理の開始時刻を入れたログ情報
    ''' </summary>
    Public Function GetStartLogInfo(ByVal userContext As UserContextData, ByVal CallLogData As ProcessLoggingData) As ProcessLoggingData
        ' Returns a new object and leaves CallLogData untouched. Only ProcessName is carried over,
        ' and a Nothing argument gives no name. The start time is the moment this runs.
        Return New ProcessLoggingData With {.ProcessName = If(CallLogData Is Nothing, Nothing, CallLogData.ProcessName), .StartDateTime = DateTime.Now}
    End Function

    ''' <summary>
    ''' 開始から今までの処理を記録する
    ''' </summary>
    Public Sub EntryLog(ByVal userContext As UserContextData, ByVal LoggingData As ProcessLoggingData, ByVal ClassName As String)
        ' Every entry takes a fresh number from the FwkSaibanLogic counter keyed "ProcessLog".
        Dim logNumber As Integer = New FwkSaibanLogic().GetLogNumber(userContext, "ProcessLog")
        Call New ProcessLoggingDac().InsertLog(logNumber, userContext, LoggingData, ClassName, Nothing, Nothing, 0)
    End Sub

    Public Sub EntryLogArray(ByVal userContext As UserContextData, ByVal Context As UserContextData(), ByVal LoggingData As ProcessLoggingData(), ByVal ClassName As String())
        ' The three arrays are parallel, so index i of each belongs to the same entry, and
        ' LoggingData and ClassName must be at least as long as Context. Each entry is logged with
        ' its own context, and the outer userContext is not used.
        For i As Integer = 0 To Context.Length - 1
            EntryLog(Context(i), LoggingData(i), ClassName(i))
        Next
    End Sub

    ''' <summary>
    ''' ログ情報なしで、今の時刻の処理として記録する
    ''' </summary>
    Public Sub EntryLogArray2(ByVal userContext As UserContextData, ByVal Context As UserContextData(), ByVal ClassName As String())
        For i As Integer = 0 To Context.Length - 1
            ' The start time is set just before the insert, so these entries record a near-zero
            ' span.
            EntryLog(Context(i), GetStartLogInfo(Context(i), Nothing), ClassName(i))
        Next
    End Sub

    ''' <summary>
    ''' DeleteDay 日より前のログを削除する
    ''' </summary>
    Public Sub DeleteOldLog(ByVal userContext As UserContextData, ByVal DeleteDay As Integer)
        ' The cutoff is midnight today minus DeleteDay days. DeleteDay 0 cuts at today's midnight,
        ' and DeleteDay 7 cuts at midnight seven days back.
        Call New ProcessLoggingDac().DeleteOldLog(userContext.JimushoID, DateTime.Today.AddDays(-DeleteDay), Nothing, Nothing, 0)
    End Sub

End Class

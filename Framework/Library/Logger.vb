Imports System.IO

Namespace Library

    Public Enum LogLevel
        Fatal
        Warning
        Info
        Info1
    End Enum

    ''' <summary>
    ''' プログラムのフォルダの Pap05.log にログを書く
    ''' </summary>
    Public Class Logger

        ''' <summary>
        ''' Single shared instance; callers write through Logger.Instance.
        ''' </summary>
        Private Shared ReadOnly m_Instance As New Logger

        Public Shared ReadOnly Property Instance() As Logger
            Get
                Return m_Instance
            End Get
        End Property

        Public Sub WriteLine(ByVal level As LogLevel, ByVal message As String)
            ' Locking the shared instance keeps concurrent callers in this process from
            ' interleaving lines. Each call opens the file, appends one tab-separated line (time,
            ' level name, message) and closes it.
            SyncLock Me
                File.AppendAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Pap05.log"),
                                   Now.ToString("yyyy/MM/dd HH:mm:ss") & vbTab & level.ToString() & vbTab & message & Environment.NewLine)
            End SyncLock
        End Sub

    End Class

End Namespace

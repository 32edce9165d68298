Partial Public Class HirobaWebFtpClient

    ''' <summary>新しいコンポーネントのイベントを受け取る (ログは Exception.txt があるときだけ)</summary>
    Private Sub BindBEvents()
        ' Progress and completion are always forwarded; OnBLog is attached only when m_outLog is
        ' set.
        AddHandler m_BFup.OnProgress, AddressOf OnBProgress
        AddHandler m_BFup.OnComplete, AddressOf OnBComplete
        If m_outLog Then
            AddHandler m_BFup.OnLog, AddressOf OnBLog
        End If
    End Sub

    Private Sub OnBLog(ByVal s As String)
        ' Each message is appended as one CRLF-terminated line to the shared Exception.txt, after
        ' which the log event is raised.
        IO.File.AppendAllText(New HirobaWebFileControl().GetCommonAppDataPath(m_userInfo) & "\Exception.txt", s & vbCrLf)
        RaiseEvent OnLogEventHandler(Me, New FtpEventArgs())
    End Sub

End Class

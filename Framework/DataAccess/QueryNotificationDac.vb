Namespace DataAccess

    ''' <summary>
    ''' クエリ通知 (SQL Server の Service Broker を SqlDependency で使う)。監視するのは顧問先 (M_CmmKomonsakiInfo)
    ''' </summary>
    Public Class QueryNotificationDac
        Inherits DacBase

        ''' <summary>
        ''' 通知の受け口を開く。Service Broker が使えなければ例外
        ''' </summary>
        Public Function StartDependency() As Boolean
            ' SqlDependency.Start must run for this connection string before RegisterDependency
            ' can receive notifications. StopDependency uses the same GetConnectionString value,
            ' so the two calls pair up.
            Return SqlDependency.Start(GetConnectionString())
        End Function

        Public Function StopDependency() As Boolean
            Return SqlDependency.Stop(GetConnectionString())
        End Function

        ''' <summary>
        ''' 事務所 ID (カンマ区切り) と内部 ID (カンマ区切り、空なら全部) の顧問先を読み、その結果が変われば onChange を一度呼ぶ
        ''' </summary>
        Public Function RegisterDependency(ByVal jimushoIDList As String, ByVal naibuIDList As String, ByVal onChange As OnChangeEventHandler, ByVal timeout As Integer) As SqlDependency
            Dim pc As New ParameterCollection
            ' InList adds @J0, @J1, … to pc and returns those names, so the office IDs stay
            ' parameters. For "A, 'B'" the clause becomes IN (@J0, @J1), with the values A and B.
            Dim sql As String = "SELECT JimushoID, NaibuID, KomonsakiID FROM dbo.M_CmmKomonsakiInfo WHERE JimushoID IN (" & InList(pc, "@J", jimushoIDList) & ")"
            ' When naibuIDList is Nothing or empty, no NaibuID filter is added, so every NaibuID
            ' of the listed offices is watched.
            If Not String.IsNullOrEmpty(naibuIDList) Then sql &= " AND NaibuID IN (" & InList(pc, "@N", naibuIDList) & ")"
            Using con As New SqlConnection(GetConnectionString())
                con.Open()
                Using cmd As New SqlCommand(sql, con)
                    ' A timeout of zero or less falls back to the base CommandTimeout.
                    cmd.CommandTimeout = If(timeout > 0, timeout, CommandTimeout)
                    For Each p As SqlParameter In pc
                        cmd.Parameters.AddWithValue(p.ParameterName, p.Value)
                    Next
                    ' The SqlDependency must be attached to the command before it executes.
                    ' Running the reader registers the query, and closing it at once is enough
                    ' because only the subscription is wanted, not the rows.
                    Dim dependency As New SqlDependency(cmd)
                    AddHandler dependency.OnChange, onChange
                    cmd.ExecuteReader().Close()
                    Return dependency
                End Using
            End Using
        End Function

        Private Shared Function InList(ByVal pc As ParameterCollection, ByVal prefix As String, ByVal list As String) As String
            Dim names As New List(Of String)
            ' Each comma-separated piece becomes its own parameter, named prefix plus the number
            ' of names so far. Spaces are trimmed first and then single quotes, so an empty piece
            ' still produces a parameter holding an empty string.
            For Each value As String In list.Split(","c)
                names.Add(prefix & names.Count)
                pc.Add(names(names.Count - 1), value.Trim().Trim("'"c))
            Next
            Return String.Join(", ", names)
        End Function

    End Class

End Namespace

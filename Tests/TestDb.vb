''' <summary>Test data put straight into the SQL Server stand-in's databases.</summary>
Friend Module TestDb

    ''' <summary>Runs text on database db with @p0, @p1, ... (Nothing as NULL) and returns its rows.</summary>
    Friend Function SqlOn(ByVal db As String, ByVal text As String, ByVal ParamArray values() As Object) As DataTable
        Using con As New SqlConnection("Server=(local)\Pap05;Trusted_Connection=True;Database=" & db), cmd As New SqlCommand(text, con)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, If(values(i), DBNull.Value))
            Next
            con.Open()
            Dim rows As New DataTable
            rows.Load(cmd.ExecuteReader())
            Return rows
        End Using
    End Function

    ''' <summary>SqlOn on Pap05DB.</summary>
    Friend Function Sql(ByVal text As String, ByVal ParamArray values() As Object) As DataTable
        Return SqlOn("Pap05DB", text, values)
    End Function

End Module

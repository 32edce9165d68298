Namespace DataAccess

    ''' <summary>
    ''' ダウンロード制御 (T_FwkDwldControl)
    ''' </summary>
    Public Class DwldControlDac
        Inherits DacBase

        ''' <summary>
        ''' The query is scoped to one office. If con is Nothing, it runs on a separate connection
        ''' outside tran.
        ''' </summary>
        Public Function GetDwldControlInfo(ByVal jimushoID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            ' All matching rows are returned unprocessed. An empty table means the office has no
            ' download-control row.
            Return ExecSelect(con, tran, "SELECT DwldControlInfo FROM T_FwkDwldControl WHERE JimushoID = @JimushoID", pc, Function() NewDataSet("DwldControl"), timeout)
        End Function

    End Class

End Namespace

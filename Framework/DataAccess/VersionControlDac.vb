Namespace DataAccess

    ''' <summary>
    ''' サブシステムのバージョン (T_FwkVersionControl)
    ''' </summary>
    Public Class VersionControlDac
        Inherits DacBase

        ''' <summary>
        ''' 事務所の全サブシステムのリビジョン
        ''' </summary>
        Public Function GetSubSystemRevisionAll(ByVal jimushoID As String) As DataSet
            Dim pc As New ParameterCollection
            Dim sql As String = "SELECT SubSystemID, Revision FROM T_FwkVersionControl WHERE JimushoID = @JimushoID ORDER BY SubSystemID"
            pc.Add("@JimushoID", jimushoID)
            Return ExecSelect(sql, pc, Function() NewDataSet("Version"), 0)
        End Function

    End Class

End Namespace

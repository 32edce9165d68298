Namespace Data

    ''' <summary>
    ''' 処理ログ
    ''' </summary>
    Public Class ProcessLoggingData
        Public ProcessName As String
        ''' <summary>
        ''' DateTime is a structure, so an unset StartDateTime is DateTime.MinValue rather than
        ''' Nothing.
        ''' </summary>
        Public StartDateTime As DateTime

    End Class

End Namespace

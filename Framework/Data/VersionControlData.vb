Namespace Data

    ''' <summary>
    ''' サブシステムのバージョン
    ''' </summary>
    Public Class VersionControlData
        ''' <summary>
        ''' Revision is held as a String rather than a number, and it starts as Nothing.
        ''' </summary>
        Public Revision As String
    End Class

End Namespace

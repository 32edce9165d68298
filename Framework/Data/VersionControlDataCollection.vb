Namespace Data

    ''' <summary>
    ''' サブシステムのバージョン履歴
    ''' </summary>
    Public Class VersionControlDataCollection
        Public MaxVersionData As VersionControlData
    End Class

End Namespace

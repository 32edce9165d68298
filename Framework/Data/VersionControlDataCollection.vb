Namespace Data

    ''' <summary>
    ''' サブシステムのバージョン履歴
    ''' </summary>
    Public Class VersionControlDataCollection
        Inherits List(Of VersionControlData)
        ''' <summary>
        ''' This is separate from the list items. Nothing here keeps it in step with the entries, so
        ''' whoever fills the list must also set it.
        ''' </summary>
        Public MaxVersionData As VersionControlData
    End Class

End Namespace

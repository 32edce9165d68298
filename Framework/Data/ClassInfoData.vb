Namespace Data

    ''' <summary>
    ''' クラス情報 (クラス名、アセンブリ、対象年度)
    ''' </summary>
    Public Class ClassInfoData
        Public ClassName As String
        Public AssemblyFile As String
        ''' <summary>
        ''' SubSystemVersion is 0 and IsSystem is False unless they are set.
        ''' </summary>
        Public SubSystemVersion As Integer
        Public IsSystem As Boolean
    End Class

End Namespace

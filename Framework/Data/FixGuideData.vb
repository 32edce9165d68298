Namespace Data

    ''' <summary>
    ''' 固定ガイドのデータ
    ''' </summary>
    Public Class FixGuideData

    End Class

End Namespace

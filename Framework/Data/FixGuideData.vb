Namespace Data

    ''' <summary>
    ''' 固定ガイドのデータ
    ''' </summary>
    Public Class FixGuideData
        ''' <summary>テーブル M_FwkFixGuide (FormID, Code, Name)</summary>
        Public FixGuideDs As DataSet
    End Class

End Namespace

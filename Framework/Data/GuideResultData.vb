Namespace Data

    ''' <summary>
    ''' 入力ガイドのデータ
    ''' </summary>
    Public Class GuideResultData
        ''' <summary>ガイドビューの行 (NarrowCode, NarrowName, Code, Name)</summary>
        Public GuideView As DataSet
        ''' <summary>絞込みリスト (テーブル Narrow: NarrowCode, NarrowName)</summary>
        Public NarrowList As DataSet
    End Class

End Namespace

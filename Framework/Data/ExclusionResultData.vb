Namespace Data

    ''' <summary>
    ''' 排他制御の結果
    ''' </summary>
    Public Class ExclusionResultData

        ''' <summary>排他の対象</summary>
        Public Class ExclusionParameters
        End Class

        ''' <summary>排他のレベル</summary>
        Public Enum ExclusionLevel
            None
        End Enum

    End Class

End Namespace

Namespace Data

    ''' <summary>
    ''' ツリーのチェック状態
    ''' </summary>
    Public Class TreeBaseData

    End Class

End Namespace

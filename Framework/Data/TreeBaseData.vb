Namespace Data

    ''' <summary>
    ''' ツリーのチェック状態
    ''' </summary>
    Public Class TreeBaseData
        Public NodeKey As String
        ''' <summary>
        ''' This is False until set, so a new instance describes an unchecked node.
        ''' </summary>
        Public Checked As Boolean
    End Class

End Namespace

Namespace Data

    ''' <summary>
    ''' 印刷指示
    ''' </summary>
    Public Class PrintShijiResultData

    End Class

End Namespace

Namespace Data

    ''' <summary>
    ''' 個人番号の複写
    ''' </summary>
    Public Class FwkNumberCopyData

    End Class

End Namespace

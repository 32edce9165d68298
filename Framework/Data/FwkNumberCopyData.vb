Namespace Data

    ''' <summary>
    ''' 個人番号の複写
    ''' </summary>
    Public Class FwkNumberCopyData
        ''' <summary>
        ''' This is a plain Integer, so it stays 0 until a caller sets it.
        ''' </summary>
        Public NumberID As Integer
    End Class

End Namespace

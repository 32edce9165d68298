Namespace Data

    ''' <summary>
    ''' 処理区分
    ''' </summary>
    Public Class ShoriKbnCollection
        Inherits List(Of ShoriKbnData)
        ''' <summary>
        ''' One NaibuID applies to the whole list, while each ShoriKbnData item carries its own
        ''' SubSystemID.
        ''' </summary>
        Public NaibuID As Integer
    End Class

    ''' <summary>
    ''' サブシステムごとの処理区分
    ''' </summary>
    Public Class ShoriKbnData
        Public SubSystemID As String
        Public ShoriKbn As Integer
        ''' <summary>
        ''' The type is Object, so it can hold Nothing or DBNull.Value as well as any other value.
        ''' </summary>
        Public LastUpdateTime As Object
    End Class

End Namespace

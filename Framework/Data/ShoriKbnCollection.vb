Namespace Data

    ''' <summary>
    ''' 処理区分
    ''' </summary>
    Public Class ShoriKbnCollection

    End Class

End Namespace

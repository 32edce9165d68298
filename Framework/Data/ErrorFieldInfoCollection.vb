Namespace Data

    ''' <summary>
    ''' 入力エラーの項目と内容の一覧
    ''' </summary>
    Public Class ErrorFieldInfoCollection
        Inherits List(Of ErrorFieldInfoData)

        ''' <summary>
        ''' Returns the entry at index; an out-of-range index throws like List(Of T).
        ''' </summary>
        Public Function GetErrorFieldInfoData(ByVal index As Integer) As ErrorFieldInfoData
            Return Me(index)
        End Function
    End Class

    ''' <summary>
    ''' 入力エラー 1 件 (項目のコントロール名とメッセージ)
    ''' </summary>
    Public Class ErrorFieldInfoData
        ''' <summary>
        ''' ErrorField holds the control's name as text, not a reference to the control.
        ''' </summary>
        Public ErrorField As String
        Public ErrorMessageCaption As String
        Public ErrorMessageText As String
    End Class

End Namespace

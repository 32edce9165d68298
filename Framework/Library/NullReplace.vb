Imports System.Runtime.CompilerServices

Namespace Library

    ''' <summary>
    ''' Null (Nothing / DBNull) を既定値に置き換える
    ''' </summary>
    Public Module NullReplace

        Public Function NStr(ByVal value As Object) As String
            If value Is Nothing OrElse IsDBNull(value) Then
                Return String.Empty
            End If
            Return value.ToString()
        End Function

        Public Function NInt(ByVal value As Object) As Integer
            If value Is Nothing OrElse IsDBNull(value) OrElse Not IsNumeric(value) Then
                Return 0
            End If
            Return CInt(value)
        End Function

        ' Extension forms only for the types callers write them on (value.NStr, text.NInt): an extension on Object
        ' would be taken for Me.NStr inside any class, and an unqualified NStr(x) there would then index its result.
        <Extension()>
        Public Function NStr(ByVal value As Integer) As String
            Return value.ToString()
        End Function

        <Extension()>
        Public Function NInt(ByVal value As String) As Integer
            Return NInt(CObj(value))
        End Function

        Public Function NDec(ByVal value As Object) As Decimal
            If value Is Nothing OrElse IsDBNull(value) OrElse Not IsNumeric(value) Then
                Return 0D
            End If
            Return CDec(value)
        End Function

    End Module

End Namespace

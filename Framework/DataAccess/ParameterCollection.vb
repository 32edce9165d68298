Imports System.Data.SqlClient

Namespace DataAccess

    ''' <summary>
    ''' SQL のパラメータ
    ''' </summary>
    Public Class ParameterCollection
        Inherits List(Of SqlParameter)

        ''' <summary>
        ''' 名前と値を加える。Nothing は DBNull
        ''' </summary>
        Public Overloads Sub Add(ByVal name As String, ByVal value As Object)
            MyBase.Add(New SqlParameter(name, If(value, DBNull.Value)))
        End Sub

    End Class

End Namespace

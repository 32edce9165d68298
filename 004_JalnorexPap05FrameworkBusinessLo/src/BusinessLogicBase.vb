Imports Jalnorex.Pap05.Framework.Library

''' <summary>
''' ビジネスロジックの基底
''' </summary>
Public Class BusinessLogicBase

    ''' <summary>
    ''' condition が偽なら message で Pap05ArgumentException を投げる
    ''' </summary>
    Protected Sub Assert(ByVal condition As Boolean, ByVal message As String)
        If Not condition Then
            Throw New Pap05ArgumentException(message)
        End If
    End Sub

End Class

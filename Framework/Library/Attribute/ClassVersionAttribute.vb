Namespace Library.Attribute

    ''' <summary>
    ''' クラスのバージョン
    ''' </summary>
    <AttributeUsage(AttributeTargets.Class)>
    Public Class ClassVersionAttribute
        Inherits System.Attribute

        ''' <summary>
        ''' Applied as &lt;ClassVersion(...)&gt; on a class declaration; AttributeUsage allows no
        ''' other target.
        ''' </summary>
        Public Sub New(ByVal version As String)
        End Sub

    End Class

End Namespace

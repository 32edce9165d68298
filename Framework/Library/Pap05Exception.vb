Namespace Library

    ''' <summary>
    ''' フレームワークの例外
    ''' </summary>
    Public Class Pap05Exception
        Inherits ApplicationException

        ''' <summary>
        ''' Common base type, so a single Catch of Pap05Exception also catches
        ''' Pap05InvalidOperationException and Pap05ArgumentException.
        ''' </summary>
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal innerException As Exception)
            MyBase.New(message, innerException)
        End Sub

    End Class

    ''' <summary>
    ''' 不正な操作
    ''' </summary>
    Public Class Pap05InvalidOperationException
        Inherits Pap05Exception

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        ''' <summary>
        ''' InstanceUtil.CreateInstance2 throws this type when a class cannot be created and
        ''' throwOnError is True.
        ''' </summary>
        Public Sub New(ByVal message As String, ByVal innerException As Exception)
            MyBase.New(message, innerException)
        End Sub

    End Class

    ''' <summary>
    ''' 不正な引数
    ''' </summary>
    Public Class Pap05ArgumentException
        Inherits Pap05Exception

        ''' <summary>
        ''' Unlike the other two types, this one has only the message constructor, so no inner
        ''' exception can be attached.
        ''' </summary>
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

    End Class

End Namespace

Option Strict Off
Option Explicit On

' The completion arguments of the Hiroba web service's asynchronous calls (generated-proxy style).
Namespace HirobaWebService

    ''' <summary>
    ''' Carries the outcome of an asynchronous Login_L call: the raw result array, any error, the
    ''' cancel flag and the caller's state. A handler should check Error and Cancelled before it
    ''' reads Result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class Login_LCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Holds the array reference exactly as received. Result reads only element 0.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Friend, so only code in this assembly creates these arguments. The base constructor
        ''' keeps the exception, cancel flag and user state.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Account
            Get
                ' Throws before any cast when the call failed or was cancelled. A stored Error is
                ' rethrown wrapped in TargetInvocationException, and cancellation raises
                ' InvalidOperationException.
                Me.RaiseExceptionIfNecessary
                ' Casts element 0 to Account. A Nothing element gives Nothing, an element of
                ' another type throws InvalidCastException, and an empty array throws
                ' IndexOutOfRangeException.
                Return CType(Me.results(0),Account)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Same shape as Login_LCompletedEventArgs, but the result of GetInformation_L is typed to
    ''' Information.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetInformation_LCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' No value is cached: every read repeats the error check and the cast.
        ''' </summary>
        Public ReadOnly Property Result() As Information
            Get
                Me.RaiseExceptionIfNecessary
                ' A failed call never gets here, so a caller never sees a partial Information.
                Return CType(Me.results(0),Information)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion of GetUsedSpace_L. Its result is the Capacity class declared at the end of this
    ''' namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetUsedSpace_LCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Capacity adds no members to ResponseBase, so this result carries only the base response
        ''' data.
        ''' </summary>
        Public ReadOnly Property Result() As Capacity
            Get
                Me.RaiseExceptionIfNecessary
                ' A Nothing results array throws NullReferenceException here rather than returning
                ' Nothing.
                Return CType(Me.results(0),Capacity)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion of GetFileList_L. The whole list arrives as a single FileList object in slot 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetFileList_LCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Reading Result on a cancelled call throws even if the results array was filled.
        ''' </summary>
        Public ReadOnly Property Result() As FileList
            Get
                Me.RaiseExceptionIfNecessary
                ' The cast throws if slot 0 holds anything other than a FileList or Nothing.
                Return CType(Me.results(0),FileList)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion of GetFolderList_L, typed to FolderList. GetFolderList_V2_L uses FolderListEx
    ''' instead.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetFolderList_LCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Private to this class, so only the Result property reaches the raw array.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As FolderList
            Get
                ' Error is checked before Cancelled. A call that both failed and was cancelled
                ' therefore surfaces the wrapped error.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),FolderList)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion of DeleteFile_L. DeleteFile_V2_L returns the same DeleteFileResponse type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DeleteFile_LCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' userState is passed through unchanged so a handler can match this completion to its
        ''' request when calls overlap.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DeleteFileResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' Only slot 0 is read; any further elements in the array are ignored.
                Return CType(Me.results(0),DeleteFileResponse)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion of DeleteFileFTP_L, typed to DeleteFTPFileResponse. DeleteFileFTP_V2_L returns
    ''' the same type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DeleteFileFTP_LCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DeleteFTPFileResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' The cast is by reference, so the handler receives the same response object
                ' stored in the array.
                Return CType(Me.results(0),DeleteFTPFileResponse)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion of Register_L, typed to FileRegistResponse. Register_V2_L returns
    ''' FileRegistResponseEx instead.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class Register_LCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Reading this property in a handler without checking Error first can throw
        ''' TargetInvocationException.
        ''' </summary>
        Public ReadOnly Property Result() As FileRegistResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),FileRegistResponse)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion of Restore_L. Restore_V2_L returns the same FileDownloadResponse type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class Restore_LCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As FileDownloadResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' A Nothing slot 0 on a successful call gives Nothing, so callers test for it
                ' before use.
                Return CType(Me.results(0),FileDownloadResponse)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion of Login_V2_L, typed to AccountEx, where Login_L uses Account.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class Login_V2_LCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As AccountEx
            Get
                Me.RaiseExceptionIfNecessary
                ' Element 0 must be an AccountEx, or Nothing, or the cast throws
                ' InvalidCastException.
                Return CType(Me.results(0),AccountEx)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion of GetUsedSpace_V2_L, typed to CapacityEx rather than the Capacity used by
    ''' GetUsedSpace_L.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetUsedSpace_V2_LCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As CapacityEx
            Get
                Me.RaiseExceptionIfNecessary
                ' Failure and cancellation are raised before this cast, so a CapacityEx is read
                ' only from a completed call.
                Return CType(Me.results(0),CapacityEx)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion of GetFolderList_V2_L, typed to FolderListEx.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetFolderList_V2_LCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As FolderListEx
            Get
                Me.RaiseExceptionIfNecessary
                ' Casts slot 0. An empty array throws IndexOutOfRangeException rather than
                ' returning an empty list.
                Return CType(Me.results(0),FolderListEx)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion of GetFileList_V2_L, typed to FileListEx.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetFileList_V2_LCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As FileListEx
            Get
                Me.RaiseExceptionIfNecessary
                ' Each access re-runs the check and the cast, so handlers that read Result often
                ' should keep it in a local.
                Return CType(Me.results(0),FileListEx)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion of DeleteFileFTP_V2_L. Its result type is the same DeleteFTPFileResponse as
    ''' DeleteFileFTP_L.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DeleteFileFTP_V2_LCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DeleteFTPFileResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' One handler shape can serve both FTP delete calls, because both expose a
                ' DeleteFTPFileResponse.
                Return CType(Me.results(0),DeleteFTPFileResponse)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion of DeleteFile_V2_L, returning the same DeleteFileResponse as DeleteFile_L.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DeleteFile_V2_LCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DeleteFileResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DeleteFileResponse)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion of Register_V2_L, typed to FileRegistResponseEx.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class Register_V2_LCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As FileRegistResponseEx
            Get
                Me.RaiseExceptionIfNecessary
                ' A FileRegistResponse that is not a FileRegistResponseEx in slot 0 would throw
                ' InvalidCastException here.
                Return CType(Me.results(0),FileRegistResponseEx)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion of Restore_V2_L. Its result type is the same FileDownloadResponse as Restore_L.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class Restore_V2_LCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As FileDownloadResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),FileDownloadResponse)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion of CheckFileForPublishUrl_V2_L, typed to FileDetailEx.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CheckFileForPublishUrl_V2_LCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As FileDetailEx
            Get
                Me.RaiseExceptionIfNecessary
                ' Throws for a failed or cancelled check before the FileDetailEx cast.
                Return CType(Me.results(0),FileDetailEx)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion of GetCustomer_V2_L, typed to Customer.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetCustomer_V2_LCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Customer
            Get
                Me.RaiseExceptionIfNecessary
                ' A successful call with a Nothing slot 0 yields Nothing, not an exception.
                Return CType(Me.results(0),Customer)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Response type for GetUsedSpace_L. It is serializable, and the XmlType attribute binds it to
    ''' the service's schema namespace for XML (de)serialization. It adds nothing to ResponseBase.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/oazukariwebservice")>  _
    Public Class Capacity
        Inherits ResponseBase
    End Class

End Namespace

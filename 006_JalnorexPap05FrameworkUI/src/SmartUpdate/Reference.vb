' Defines the data shapes exchanged with an XML web service, and the argument objects handed to
' handlers when an asynchronous call to that service finishes. ContextData bundles a ResultData
' status with login fields and the LocalData, WebData and FTPData settings. ResultDataSet and
' ResultDataSetCloud each pair a status with a DataSet. XmlSerializer builds and reads these
' objects through their public read/write properties, so the property names and types define the
' wire format. Each completion class keeps the raw results array of one call and exposes its first
' element, typed, through Result, but only after checking that the call neither failed nor was
' cancelled.
Option Strict Off
Option Explicit On

Imports System
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace SmartUpdate
    
    ''' <summary>
    ''' ContextData is the type that LoginCompletedEventArgs.Result yields. Every member is a String
    ''' or a class reference and starts as Nothing, and XmlSerializer fills only those whose
    ''' elements appear in the message. Callers must therefore check ResultData, Local, Web and FTP
    ''' for Nothing before reading through them.
    ''' </summary>
    <GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     SerializableAttribute(),  _
     DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code"),  _
     XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class ContextData
        Inherits Object
        
        ''' <summary>
        ''' With SerializableAttribute, binary formatters copy these private fields by name.
        ''' XmlSerializer ignores the fields and goes through the public properties instead, so a
        ''' field rename affects only the binary form.
        ''' </summary>
        Private resultDataField As ResultData
        
        Private loginIDField As String
        
        Private officeNameField As String
        
        Private passwordField As String
        
        Private localField As LocalData
        
        Private webField As WebData
        
        Private fTPField As FTPData
        
        ''' <summary>
        ''' Each property name becomes an element name in the type's XML namespace, so renaming
        ''' ResultData, LoginID, OfficeName and the rest changes which element is written and which
        ''' incoming element is matched.
        ''' </summary>
        Public Property ResultData() As ResultData
            Get
                Return Me.resultDataField
            End Get
            Set
                Me.resultDataField = value
            End Set
        End Property
        
        Public Property LoginID() As String
            Get
                Return Me.loginIDField
            End Get
            Set
                Me.loginIDField = value
            End Set
        End Property
        
        Public Property OfficeName() As String
            Get
                Return Me.officeNameField
            End Get
            Set
                Me.officeNameField = value
            End Set
        End Property
        
        Public Property Password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Local, Web and FTP serialize as child elements that hold their own properties; an absent
        ''' child leaves the property Nothing rather than an empty object.
        ''' </summary>
        Public Property Local() As LocalData
            Get
                Return Me.localField
            End Get
            Set
                Me.localField = value
            End Set
        End Property
        
        Public Property Web() As WebData
            Get
                Return Me.webField
            End Get
            Set
                Me.webField = value
            End Set
        End Property
        
        Public Property FTP() As FTPData
            Get
                Return Me.fTPField
            End Get
            Set
                Me.fTPField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Status block shared by ContextData and both data-set results. It is also the direct Result
    ''' of the IsConnect, Logout, ChangePassword, SuccessDownload and SetDownloadLog completions.
    ''' </summary>
    <GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     SerializableAttribute(),  _
     DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code"),  _
     XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class ResultData
        Inherits Object
        
        ''' <summary>
        ''' A Boolean whose element is missing from the XML stays at its default of False, so a
        ''' response without this element reads as a failure rather than a success.
        ''' </summary>
        Private isSuccessField As Boolean
        
        ''' <summary>
        ''' ErrCode and ErrMessage are free strings: nothing here ties a code to a message or
        ''' requires either one to be empty when IsSuccess is True.
        ''' </summary>
        Private errCodeField As String
        
        Private errMessageField As String
        
        Public Property IsSuccess() As Boolean
            Get
                Return Me.isSuccessField
            End Get
            Set
                Me.isSuccessField = value
            End Set
        End Property
        
        Public Property ErrCode() As String
            Get
                Return Me.errCodeField
            End Get
            Set
                Me.errCodeField = value
            End Set
        End Property
        
        Public Property ErrMessage() As String
            Get
                Return Me.errMessageField
            End Get
            Set
                Me.errMessageField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Same shape as ResultDataSet plus HTMLPath. Among the completions below it is the Result of
    ''' GetNewsInfoCloud only; GetWindowContextCloud still yields the plain ResultDataSet.
    ''' </summary>
    <GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     SerializableAttribute(),  _
     DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code"),  _
     XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class ResultDataSetCloud
        Inherits Object
        
        Private resultDataField As ResultData
        
        Private dsField As System.Data.DataSet
        
        Private hTMLPathField As String
        
        Public Property ResultData() As ResultData
            Get
                Return Me.resultDataField
            End Get
            Set
                Me.resultDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' DataSet implements IXmlSerializable, so XmlSerializer lets it write and read its own
        ''' schema and rows inside this element instead of walking it property by property.
        ''' </summary>
        Public Property Ds() As System.Data.DataSet
            Get
                Return Me.dsField
            End Get
            Set
                Me.dsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shares its element name with WebData.HTMLPath but is a separate value; nothing here
        ''' copies one into the other.
        ''' </summary>
        Public Property HTMLPath() As String
            Get
                Return Me.hTMLPathField
            End Get
            Set
                Me.hTMLPathField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Result type of the GetWindowContext, GetWindowContextCloud, HasUpdate, GetNewsInfo and
    ''' GetDownloadInfo completions. Ds is Nothing when the response carries no data-set element.
    ''' </summary>
    <GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     SerializableAttribute(),  _
     DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code"),  _
     XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class ResultDataSet
        Inherits Object
        
        Private resultDataField As ResultData
        
        Private dsField As System.Data.DataSet
        
        Public Property ResultData() As ResultData
            Get
                Return Me.resultDataField
            End Get
            Set
                Me.resultDataField = value
            End Set
        End Property
        
        Public Property Ds() As System.Data.DataSet
            Get
                Return Me.dsField
            End Get
            Set
                Me.dsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' File-transfer settings carried in ContextData.FTP. The Integer members fall back to 0 when
    ''' their elements are absent, so a caller cannot tell a missing value from an explicit 0.
    ''' </summary>
    <GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     SerializableAttribute(),  _
     DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code"),  _
     XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class FTPData
        Inherits Object
        
        Private fTPPathField As String
        
        Private userIDField As String
        
        Private passwordField As String
        
        Private bufferField As Integer
        
        Private autoDownloadSleepTimeField As Integer
        
        Public Property FTPPath() As String
            Get
                Return Me.fTPPathField
            End Get
            Set
                Me.fTPPathField = value
            End Set
        End Property
        
        Public Property UserID() As String
            Get
                Return Me.userIDField
            End Get
            Set
                Me.userIDField = value
            End Set
        End Property
        
        Public Property Password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The lowercase name sets the XML element name buffer. Changing its case changes the
        ''' element the serializer writes and matches, because XML names are case-sensitive.
        ''' </summary>
        Public Property buffer() As Integer
            Get
                Return Me.bufferField
            End Get
            Set
                Me.bufferField = value
            End Set
        End Property
        
        ''' <summary>
        ''' No unit or range is enforced here; any Integer the XML supplies is stored as given.
        ''' </summary>
        Public Property AutoDownloadSleepTime() As Integer
            Get
                Return Me.autoDownloadSleepTimeField
            End Get
            Set
                Me.autoDownloadSleepTimeField = value
            End Set
        End Property
    End Class
    
    <GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     SerializableAttribute(),  _
     DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code"),  _
     XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class WebData
        Inherits Object
        
        ''' <summary>
        ''' HTMLPath and AuthTicket are plain strings that stay Nothing when their elements are
        ''' missing.
        ''' </summary>
        Private hTMLPathField As String
        
        Private authTicketField As String
        
        Public Property HTMLPath() As String
            Get
                Return Me.hTMLPathField
            End Get
            Set
                Me.hTMLPathField = value
            End Set
        End Property
        
        Public Property AuthTicket() As String
            Get
                Return Me.authTicketField
            End Get
            Set
                Me.authTicketField = value
            End Set
        End Property
    End Class
    
    <GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     SerializableAttribute(),  _
     DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code"),  _
     XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class LocalData
        Inherits Object
        
        ''' <summary>
        ''' Defaults to False when the element is absent from the message.
        ''' </summary>
        Private testModeField As Boolean
        
        Public Property TestMode() As Boolean
            Get
                Return Me.testModeField
            End Get
            Set
                Me.testModeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Completion argument for the IsConnect call. Each completion class below follows the same
    ''' pattern and differs only in the type that Result casts to.
    ''' </summary>
    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>  _
    <DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code")>  _
    Public Class IsConnectCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Index 0 holds the operation's return value. The array is stored as given by the
        ''' constructor.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly constructs it. The base constructor records the
        ''' error, the cancel flag and the user state that RaiseExceptionIfNecessary checks later.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ResultData
            Get
                ' RaiseExceptionIfNecessary throws a TargetInvocationException wrapping Error when
                ' the call failed, or an InvalidOperationException when it was cancelled. Handlers
                ' should check Error and Cancelled before touching Result.
                Me.RaiseExceptionIfNecessary
                ' If element 0 is Nothing, Result is Nothing; if it holds another type, the cast
                ' throws InvalidCastException.
                Return CType(Me.results(0),ResultData)
            End Get
        End Property
    End Class
    
    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>  _
    <DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code")>  _
    Public Class LoginCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' The only completion here whose Result is the full ContextData rather than a bare status
        ''' or data set.
        ''' </summary>
        Public ReadOnly Property Result() As ContextData
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ContextData)
            End Get
        End Property
    End Class
    
    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>  _
    <DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code")>  _
    Public Class LogoutCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ResultData
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ResultData)
            End Get
        End Property
    End Class
    
    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>  _
    <DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code")>  _
    Public Class ChangePasswordCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ResultData
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ResultData)
            End Get
        End Property
    End Class
    
    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>  _
    <DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code")>  _
    Public Class SuccessDownloadCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ResultData
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ResultData)
            End Get
        End Property
    End Class
    
    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>  _
    <DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code")>  _
    Public Class SetDownloadLogCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ResultData
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ResultData)
            End Get
        End Property
    End Class
    
    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>  _
    <DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code")>  _
    Public Class GetWindowContextCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' The results array holds a single ResultDataSet; its status and its DataSet arrive
        ''' together.
        ''' </summary>
        Public ReadOnly Property Result() As ResultDataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ResultDataSet)
            End Get
        End Property
    End Class
    
    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>  _
    <DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code")>  _
    Public Class GetWindowContextCloudCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Shares ResultDataSet with the non-cloud variant, so there is no HTMLPath in this result.
        ''' </summary>
        Public ReadOnly Property Result() As ResultDataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ResultDataSet)
            End Get
        End Property
    End Class
    
    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>  _
    <DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code")>  _
    Public Class HasUpdateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ResultDataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ResultDataSet)
            End Get
        End Property
    End Class
    
    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>  _
    <DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code")>  _
    Public Class GetNewsInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ResultDataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ResultDataSet)
            End Get
        End Property
    End Class
    
    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>  _
    <DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code")>  _
    Public Class GetNewsInfoCloudCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Returns ResultDataSetCloud, so handlers get HTMLPath alongside the status and the
        ''' DataSet.
        ''' </summary>
        Public ReadOnly Property Result() As ResultDataSetCloud
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ResultDataSetCloud)
            End Get
        End Property
    End Class
    
    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>  _
    <DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code")>  _
    Public Class GetDownloadInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ResultDataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ResultDataSet)
            End Get
        End Property
    End Class
    
    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>  _
    <DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code")>  _
    Public Class getMaxByteCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' A value type result: CType(Nothing, Long) yields 0 in Visual Basic, so an empty element
        ''' 0 reads as 0 rather than throwing.
        ''' </summary>
        Public ReadOnly Property Result() As Long
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Long)
            End Get
        End Property
    End Class
    
End Namespace

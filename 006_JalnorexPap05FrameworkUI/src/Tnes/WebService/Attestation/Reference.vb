' Client proxy for a SOAP service with two operations, getAttestationKey and checkAttestationKey.
' Each operation is offered as a blocking call, as a Begin/End pair and as an event-based Async
' method whose completion is raised as an event. All forms go through the SoapHttpClientProtocol
' base (Invoke, BeginInvoke/EndInvoke, InvokeAsync), which serializes the arguments in order and
' returns the response values as an Object array whose first element is the typed result. The
' class also tracks whether UseDefaultCredentials was set by a caller, so that moving Url away
' from a local address turns default credentials off only when nobody chose them explicitly.
Option Strict Off
Option Explicit On

Imports System
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Tnes.WebService.Attestation
    
    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="attestationSoap", [Namespace]:="http://tempuri.org/login/attestation")>  _
    Public Class attestation
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each delegate is created on the first Async call for its operation and reused
        ''' afterwards; InvokeAsync later runs it through the synchronization context captured when
        ''' the call started.
        ''' </summary>
        Private getAttestationKeyOperationCompleted As System.Threading.SendOrPostCallback
        
        Private checkAttestationKeyOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while default credentials were switched on automatically for a local address;
        ''' any write through the UseDefaultCredentials property sets it to True.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' This assignment goes through the shadowing Url setter. At that point MyBase.Url is
            ' still unset, IsLocalFileSystemWebService returns False for it, and the credentials
            ' are left alone.
            Me.Url = "http://service-host.example/webservice/login/attestation.asmx"
            ' For the address just assigned the host is not localhost, so the Else branch runs and
            ' the flag becomes True. Later Url changes then leave the credentials untouched.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' The property setter marks the choice as explicit, so the next line must follow
                ' it to record that this choice was automatic.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Checks the old MyBase.Url before it is replaced. Example: old host localhost at
                ' port 8080, flag False, new host remote gives all three conditions True, so
                ' default credentials are turned off. Any other combination keeps the current
                ' setting.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so that the flag stays False.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        Public Event getAttestationKeyCompleted As getAttestationKeyCompletedEventHandler
        
        Public Event checkAttestationKeyCompleted As checkAttestationKeyCompletedEventHandler
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/login/attestation/getAttestationKey", RequestNamespace:="http://tempuri.org/login/attestation", ResponseNamespace:="http://tempuri.org/login/attestation", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getAttestationKey(ByVal memberId As String, ByVal password As String) As Account
            ' Invoke finds the SoapDocumentMethodAttribute on the method with this name. In
            ' wrapped literal style, memberId and password go out as child elements of the request
            ' wrapper in this order. A SOAP fault from the server surfaces as a SoapException.
            Dim results() As Object = Me.Invoke("getAttestationKey", New Object() {memberId, password})
            Return CType(results(0),Account)
        End Function
        
        ''' <summary>
        ''' Pass the IAsyncResult returned here to EndgetAttestationKey, whose EndInvoke blocks
        ''' until the call finishes and rethrows any failure.
        ''' </summary>
        Public Function BegingetAttestationKey(ByVal memberId As String, ByVal password As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getAttestationKey", New Object() {memberId, password}, callback, asyncState)
        End Function
        
        Public Function EndgetAttestationKey(ByVal asyncResult As System.IAsyncResult) As Account
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Account)
        End Function
        
        Public Overloads Sub getAttestationKeyAsync(ByVal memberId As String, ByVal password As String)
            Me.getAttestationKeyAsync(memberId, password, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState is the key CancelAsync uses to find this call, so overlapping calls that must
        ''' be cancelled separately need distinct state objects.
        ''' </summary>
        Public Overloads Sub getAttestationKeyAsync(ByVal memberId As String, ByVal password As String, ByVal userState As Object)
            If (Me.getAttestationKeyOperationCompleted Is Nothing) Then
                Me.getAttestationKeyOperationCompleted = AddressOf Me.OngetAttestationKeyOperationCompleted
            End If
            Me.InvokeAsync("getAttestationKey", New Object() {memberId, password}, Me.getAttestationKeyOperationCompleted, userState)
        End Sub
        
        Private Sub OngetAttestationKeyOperationCompleted(ByVal arg As Object)
            ' Reads the hidden backing field of the event. With no handler attached, the result
            ' and any error of the call are dropped without being observed.
            If (Not (Me.getAttestationKeyCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passing Results, Error, Cancelled and UserState into the event args defers any
                ' failure until a handler reads Result.
                RaiseEvent getAttestationKeyCompleted(Me, New getAttestationKeyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/login/attestation/checkAttestationKey", RequestNamespace:="http://tempuri.org/login/attestation", ResponseNamespace:="http://tempuri.org/login/attestation", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function checkAttestationKey(ByVal attestationKey As String) As String
            ' A single string comes back at index 0; it is Nothing if the response element is
            ' absent.
            Dim results() As Object = Me.Invoke("checkAttestationKey", New Object() {attestationKey})
            Return CType(results(0),String)
        End Function
        
        Public Function BegincheckAttestationKey(ByVal attestationKey As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("checkAttestationKey", New Object() {attestationKey}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must receive the IAsyncResult from BegincheckAttestationKey; it blocks until completion
        ''' and rethrows the call's failure.
        ''' </summary>
        Public Function EndcheckAttestationKey(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub checkAttestationKeyAsync(ByVal attestationKey As String)
            Me.checkAttestationKeyAsync(attestationKey, Nothing)
        End Sub
        
        Public Overloads Sub checkAttestationKeyAsync(ByVal attestationKey As String, ByVal userState As Object)
            If (Me.checkAttestationKeyOperationCompleted Is Nothing) Then
                Me.checkAttestationKeyOperationCompleted = AddressOf Me.OncheckAttestationKeyOperationCompleted
            End If
            Me.InvokeAsync("checkAttestationKey", New Object() {attestationKey}, Me.checkAttestationKeyOperationCompleted, userState)
        End Sub
        
        Private Sub OncheckAttestationKeyOperationCompleted(ByVal arg As Object)
            If (Not (Me.checkAttestationKeyCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent checkAttestationKeyCompleted(Me, New checkAttestationKeyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending asynchronous call registered with the same userState. Its completion
        ''' then reports Cancelled as True, and reading Result throws.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    <GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     SerializableAttribute(),  _
     DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code"),  _
     XmlTypeAttribute([Namespace]:="http://tempuri.org/login/attestation")>  _
    Public Class Account
        Inherits Object
        
        ''' <summary>
        ''' Both strings stay Nothing when their elements are missing; nothing here links an empty
        ''' key to a particular error code.
        ''' </summary>
        Private attestationKeyField As String
        
        Private errorCodeField As String
        
        Public Property AttestationKey() As String
            Get
                Return Me.attestationKeyField
            End Get
            Set
                Me.attestationKeyField = value
            End Set
        End Property
        
        Public Property ErrorCode() As String
            Get
                Return Me.errorCodeField
            End Get
            Set
                Me.errorCodeField = value
            End Set
        End Property
    End Class
    
    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>  _
    <DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code")>  _
    Public Class getAttestationKeyCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Throws instead of returning when the call failed or was cancelled; otherwise it returns
        ''' the Account, or Nothing if element 0 was empty.
        ''' </summary>
        Public ReadOnly Property Result() As Account
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Account)
            End Get
        End Property
    End Class
    
    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>  _
    <DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code")>  _
    Public Class checkAttestationKeyCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Same guard as above; the string is returned exactly as the response delivered it.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
End Namespace

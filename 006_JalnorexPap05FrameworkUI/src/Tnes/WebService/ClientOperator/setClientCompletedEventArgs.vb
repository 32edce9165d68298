' Carries the outcome of an asynchronous setClient call to its completion handlers. The
' constructor keeps the raw result array with the error, cancellation flag and caller state, and
' Result returns element 0 as a Client.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


Namespace Tnes.WebService.ClientOperator
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class setClientCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw values passed to the constructor; only element 0 is read.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Client
            Get
                ' Throws first if the call failed or was cancelled, so no partial result is
                ' returned.
                Me.RaiseExceptionIfNecessary
                ' An empty array or a non-Client element 0 makes this throw at run time.
                Return CType(Me.results(0),Client)
            End Get
        End Property
    End Class
    
End Namespace

' Declares the callback signatures for completion events of several web service client groups,
' kept in separate namespaces so each group's names stay apart. Every delegate takes the raising
' object and an event-args type named after the same operation, so a handler is tied to one
' operation by type and the compiler rejects a handler whose e parameter belongs to a different
' call. The delegates hold no state and impose no call order; they only fix what subscribers must
' look like.
#Region "HirobaWebService"
Imports System.CodeDom.Compiler

Namespace HirobaWebService

    ''' <summary>
    ''' GeneratedCodeAttribute, resolved through the System.CodeDom.Compiler import, records a tool
    ''' name and version string as metadata only; it changes nothing about how the delegate is
    ''' invoked.
    ''' </summary>
    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub Login_LCompletedEventHandler(ByVal sender As Object, ByVal e As Login_LCompletedEventArgs)

    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub GetInformation_LCompletedEventHandler(ByVal sender As Object, ByVal e As GetInformation_LCompletedEventArgs)

    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub GetUsedSpace_LCompletedEventHandler(ByVal sender As Object, ByVal e As GetUsedSpace_LCompletedEventArgs)

    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub GetFileList_LCompletedEventHandler(ByVal sender As Object, ByVal e As GetFileList_LCompletedEventArgs)

    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub GetFolderList_LCompletedEventHandler(ByVal sender As Object, ByVal e As GetFolderList_LCompletedEventArgs)

    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub DeleteFile_LCompletedEventHandler(ByVal sender As Object, ByVal e As DeleteFile_LCompletedEventArgs)

    ''' <summary>
    ''' DeleteFileFTP_L and DeleteFile_L are separate delegate types with separate args types, so a
    ''' handler written for one does not bind to the other's event.
    ''' </summary>
    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub DeleteFileFTP_LCompletedEventHandler(ByVal sender As Object, ByVal e As DeleteFileFTP_LCompletedEventArgs)

    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub Register_LCompletedEventHandler(ByVal sender As Object, ByVal e As Register_LCompletedEventArgs)

    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub Restore_LCompletedEventHandler(ByVal sender As Object, ByVal e As Restore_LCompletedEventArgs)

    ''' <summary>
    ''' The V2 delegates are distinct types from their counterparts above, and two delegate types
    ''' are never assignment-compatible in .NET, so a Login_LCompletedEventHandler instance cannot
    ''' be stored as a Login_V2_LCompletedEventHandler; moving subscribers between the sets means
    ''' creating new delegates from the handler method.
    ''' </summary>
    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub Login_V2_LCompletedEventHandler(ByVal sender As Object, ByVal e As Login_V2_LCompletedEventArgs)

    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub GetUsedSpace_V2_LCompletedEventHandler(ByVal sender As Object, ByVal e As GetUsedSpace_V2_LCompletedEventArgs)

    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub GetFolderList_V2_LCompletedEventHandler(ByVal sender As Object, ByVal e As GetFolderList_V2_LCompletedEventArgs)

    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub GetFileList_V2_LCompletedEventHandler(ByVal sender As Object, ByVal e As GetFileList_V2_LCompletedEventArgs)

    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub DeleteFileFTP_V2_LCompletedEventHandler(ByVal sender As Object, ByVal e As DeleteFileFTP_V2_LCompletedEventArgs)

    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub DeleteFile_V2_LCompletedEventHandler(ByVal sender As Object, ByVal e As DeleteFile_V2_LCompletedEventArgs)

    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub Register_V2_LCompletedEventHandler(ByVal sender As Object, ByVal e As Register_V2_LCompletedEventArgs)

    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub Restore_V2_LCompletedEventHandler(ByVal sender As Object, ByVal e As Restore_V2_LCompletedEventArgs)

    ''' <summary>
    ''' CheckFileForPublishUrl_V2_L and GetCustomer_V2_L have no non-V2 counterpart here, so their
    ''' handlers exist only in the V2 form.
    ''' </summary>
    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub CheckFileForPublishUrl_V2_LCompletedEventHandler(ByVal sender As Object, ByVal e As CheckFileForPublishUrl_V2_LCompletedEventArgs)

    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub GetCustomer_V2_LCompletedEventHandler(ByVal sender As Object, ByVal e As GetCustomer_V2_LCompletedEventArgs)
End Namespace

#End Region


#Region "SmartUpdate"
Namespace SmartUpdate

    ''' <summary>
    ''' SmartUpdate is a sibling of HirobaWebService, both declared relative to the project's root
    ''' namespace, so LoginCompletedEventHandler here and Login_LCompletedEventHandler above never
    ''' clash, and callers qualify by namespace when both are imported.
    ''' </summary>
    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub getMaxByteCompletedEventHandler(ByVal sender As Object, ByVal e As getMaxByteCompletedEventArgs)

    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub GetNewsInfoCloudCompletedEventHandler(ByVal sender As Object, ByVal e As GetNewsInfoCloudCompletedEventArgs)

    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub GetWindowContextCloudCompletedEventHandler(ByVal sender As Object, ByVal e As GetWindowContextCloudCompletedEventArgs)

    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub GetDownloadInfoCompletedEventHandler(ByVal sender As Object, ByVal e As GetDownloadInfoCompletedEventArgs)

    ''' <summary>
    ''' GetNewsInfo and GetNewsInfoCloud, like the two WindowContext delegates, are separate types
    ''' with separate args types, so each event needs its own handler binding.
    ''' </summary>
    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub GetNewsInfoCompletedEventHandler(ByVal sender As Object, ByVal e As GetNewsInfoCompletedEventArgs)

    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub GetWindowContextCompletedEventHandler(ByVal sender As Object, ByVal e As GetWindowContextCompletedEventArgs)

    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub SetDownloadLogCompletedEventHandler(ByVal sender As Object, ByVal e As SetDownloadLogCompletedEventArgs)

    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub ChangePasswordCompletedEventHandler(ByVal sender As Object, ByVal e As ChangePasswordCompletedEventArgs)

    ''' <summary>
    ''' HasUpdate and IsConnect handlers, like all here, receive the outcome only through e; each
    ''' delegate is a Sub, so a handler cannot pass a value back to the raiser.
    ''' </summary>
    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub HasUpdateCompletedEventHandler(ByVal sender As Object, ByVal e As HasUpdateCompletedEventArgs)

    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub IsConnectCompletedEventHandler(ByVal sender As Object, ByVal e As IsConnectCompletedEventArgs)

    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub LoginCompletedEventHandler(ByVal sender As Object, ByVal e As LoginCompletedEventArgs)

    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub LogoutCompletedEventHandler(ByVal sender As Object, ByVal e As LogoutCompletedEventArgs)

    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub SuccessDownloadCompletedEventHandler(ByVal sender As Object, ByVal e As SuccessDownloadCompletedEventArgs)

End Namespace

#End Region


#Region "WebServiceTNES"

Namespace Tnes.WebService.Attestation
    ''' <summary>
    ''' The dotted Namespace statement declares Tnes and Tnes.WebService implicitly, so Attestation,
    ''' ChargeProvider and ClientOperator become siblings under one Tnes.WebService namespace.
    ''' </summary>
    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub getAttestationKeyCompletedEventHandler(ByVal sender As Object, ByVal e As getAttestationKeyCompletedEventArgs)

    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub checkAttestationKeyCompletedEventHandler(ByVal sender As Object, ByVal e As checkAttestationKeyCompletedEventArgs)

End Namespace

Namespace Tnes.WebService.ChargeProvider
    ''' <summary>
    ''' Delegate names in the Tnes groups keep the lower-case first letter of their operations;
    ''' renaming one requires renaming its paired args type and every AddHandler or Handles site
    ''' that names it.
    ''' </summary>
    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub getContractCompletedEventHandler(ByVal sender As Object, ByVal e As getContractCompletedEventArgs)

    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub getServiceProductCompletedEventHandler(ByVal sender As Object, ByVal e As getServiceProductCompletedEventArgs)

    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub getChargeListCompletedEventHandler(ByVal sender As Object, ByVal e As getChargeListCompletedEventArgs)

End Namespace

Namespace Tnes.WebService.ClientOperator
    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub setClientCompletedEventHandler(ByVal sender As Object, ByVal e As setClientCompletedEventArgs)

    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub linkageOfficeCompletedEventHandler(ByVal sender As Object, ByVal e As linkageOfficeCompletedEventArgs)

    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub getClientCountCompletedEventHandler(ByVal sender As Object, ByVal e As getClientCountCompletedEventArgs)

    ''' <summary>
    ''' Public access lets code in other assemblies declare handlers and events of these types;
    ''' reducing it to Friend would break any such subscriber.
    ''' </summary>
    <GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>
    Public Delegate Sub getClientListCompletedEventHandler(ByVal sender As Object, ByVal e As getClientListCompletedEventArgs)

End Namespace
#End Region

' Defines the XML data objects sent to and received from a SOAP web service that deals in
' accounts, customers, folders, files, storage capacity and information items. The caller fills in
' the request classes (FileRegistRequest, FileSearchRequest and their Ex forms), which
' XmlSerializer writes out. Every reply class derives from ResponseBase, which holds the shared
' message status, and the XmlInclude list on ResponseBase tells XmlSerializer which concrete
' subclass to build from a reply. Each class only stores values in private fields behind get/set
' properties, so every value, including the upper-case code members, comes from the service as
' data and is not fixed here. List replies wrap arrays of the matching detail type, and each Ex
' type is a wider, separately declared variant of the type with the plain name.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace HirobaWebService

    ''' <summary>
    ''' Reply carrying account data: a Ticket string, a member name, an FTP information string, an
    ''' internal id and a timeout. SerializableAttribute allows runtime serialization of instances,
    ''' DebuggerStepThrough makes the debugger step over the accessors, and XmlTypeAttribute puts
    ''' the type in the service's XML namespace. That namespace has to match the service schema, or
    ''' XmlSerializer will not recognise the elements and will leave the properties at their
    ''' defaults.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/oazukariwebservice")>  _
    Public Class Account
        Inherits ResponseBase

        ''' <summary>
        ''' Same String shape as the Ticket member on every request class in this document. Nothing
        ''' here checks its format, so Nothing or an empty string is stored and passed on exactly as
        ''' received.
        ''' </summary>
        Private ticketField As String

        Private memberNameField As String

        ''' <summary>
        ''' FtpInfo is one opaque string. Any structure inside it is decided by the service, and
        ''' this class does not parse or split it.
        ''' </summary>
        Private ftpInfoField As String

        ''' <summary>
        ''' InternalId is text, not a number, so keep it as a String when comparing or storing it;
        ''' leading zeros or letters would be lost by numeric conversion.
        ''' </summary>
        Private internalIdField As String

        ''' <summary>
        ''' An Int32 field defaults to 0 when the reply has no Timeout element, so 0 can mean either
        ''' "absent" or a real zero. No unit for the value appears in this code.
        ''' </summary>
        Private timeoutField As System.Int32

        Public Property Ticket() As String
            Get
                ' Each accessor in these classes only reads or writes its backing field, with no
                ' validation or conversion. XmlSerializer reads and fills objects through these
                ' public get/set pairs, and the element name is taken from the property name, so
                ' renaming a property changes the XML it expects.
                Return Me.ticketField
            End Get
            Set
                ' The setter must stay public. XmlSerializer ignores read-only scalar properties,
                ' so without a setter the value would never be filled from a reply.
                Me.ticketField = value
            End Set
        End Property

        Public Property MemberName() As String
            Get
                Return Me.memberNameField
            End Get
            Set
                Me.memberNameField = value
            End Set
        End Property

        Public Property FtpInfo() As String
            Get
                Return Me.ftpInfoField
            End Get
            Set
                Me.ftpInfoField = value
            End Set
        End Property

        Public Property InternalId() As String
            Get
                Return Me.internalIdField
            End Get
            Set
                Me.internalIdField = value
            End Set
        End Property

        Public Property Timeout() As System.Int32
            Get
                Return Me.timeoutField
            End Get
            Set
                Me.timeoutField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' MustInherit, so XmlSerializer can never create a ResponseBase itself. When a member is typed
    ''' as ResponseBase, it reads the xsi:type attribute and builds one of the subclasses named in
    ''' the XmlInclude list below. A new reply subclass must be added to this list, or serializing
    ''' it through a ResponseBase-typed member raises an InvalidOperationException.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/oazukariwebservice"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(FolderDetail)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Account)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Capacity)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(FolderList)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Customer)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(FileList)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(FileDetail)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(FileRegistResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(FileDownloadResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DeleteFileResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DeleteFTPFileResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Information)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AccountEx)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CapacityEx)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(FolderListEx)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(FolderDetailEx)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(FileListEx)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(FileDetailEx)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(FileRegistResponseEx))>  _
    Public MustInherit Class ResponseBase

        ''' <summary>
        ''' The three MESSAGE_TYPE_* members are ordinary serialized Int32 fields, not constants. On
        ''' a newly created object all three are 0 and so equal to each other. They only hold
        ''' distinct codes after a reply has filled them, so any comparison must use the values
        ''' carried by the same deserialized instance.
        ''' </summary>
        Private mESSAGE_TYPE_NORMALField As System.Int32

        ''' <summary>
        ''' Note that MessageType can be tested only against these received values. For example, if
        ''' a reply carries MESSAGE_TYPE_ERROR = 1 and MessageType = 1, it is an error reply,
        ''' whatever literal a caller might have assumed.
        ''' </summary>
        Private mESSAGE_TYPE_ERRORField As System.Int32

        ''' <summary>
        ''' There is a third status apart from ERROR. A check that looks only at MESSAGE_TYPE_ERROR
        ''' will treat a reply whose MessageType equals MESSAGE_TYPE_EXCEPTION as not being an
        ''' error.
        ''' </summary>
        Private mESSAGE_TYPE_EXCEPTIONField As System.Int32

        ''' <summary>
        ''' Method is a plain string with no link to any member of this code. Whatever the reply
        ''' carries is stored unchanged and is Nothing when the element is absent.
        ''' </summary>
        Private methodField As String

        ''' <summary>
        ''' Holds the status of this particular reply. Nested detail objects in list replies each
        ''' carry their own copy, separate from the list's own status.
        ''' </summary>
        Private messageTypeField As System.Int32

        ''' <summary>
        ''' MessageCode is text kept apart from the integer MessageType. It can be Nothing even when
        ''' MessageType is set, so test it for Nothing before using string methods on it.
        ''' </summary>
        Private messageCodeField As String

        ''' <summary>
        ''' Message is free text for display. No formatting or length limit is applied here.
        ''' </summary>
        Private messageField As String

        ''' <summary>
        ''' MessageDate is a String, not a DateTime, so its format is whatever the service sent.
        ''' Parse it with an explicit format and culture before ordering. As text, "10" sorts before
        ''' "9", so a string comparison can put later times first.
        ''' </summary>
        Private messageDateField As String

        Public Property MESSAGE_TYPE_NORMAL() As System.Int32
            Get
                ' Reading this on an object the caller built rather than received returns 0, which
                ' is also what the other two MESSAGE_TYPE_* members return.
                Return Me.mESSAGE_TYPE_NORMALField
            End Get
            Set
                ' The setter exists so that XmlSerializer can transfer the value. A read-only or
                ' Const member would not be filled from the reply.
                Me.mESSAGE_TYPE_NORMALField = value
            End Set
        End Property

        Public Property MESSAGE_TYPE_ERROR() As System.Int32
            Get
                Return Me.mESSAGE_TYPE_ERRORField
            End Get
            Set
                Me.mESSAGE_TYPE_ERRORField = value
            End Set
        End Property

        Public Property MESSAGE_TYPE_EXCEPTION() As System.Int32
            Get
                ' Returns whatever code the service assigned to the exception case for this reply.
                ' Nothing in this class keeps it different from the NORMAL or ERROR code.
                Return Me.mESSAGE_TYPE_EXCEPTIONField
            End Get
            Set
                Me.mESSAGE_TYPE_EXCEPTIONField = value
            End Set
        End Property

        Public Property Method() As String
            Get
                Return Me.methodField
            End Get
            Set
                Me.methodField = value
            End Set
        End Property

        Public Property MessageType() As System.Int32
            Get
                ' A Select Case on MessageType can use Case r.MESSAGE_TYPE_NORMAL and similar
                ' lines, because VB accepts non-constant Case expressions. If two codes ever
                ' arrived equal, only the first matching Case would run.
                Return Me.messageTypeField
            End Get
            Set
                Me.messageTypeField = value
            End Set
        End Property

        Public Property MessageCode() As String
            Get
                ' May return Nothing for replies whose XML has no MessageCode element, because a
                ' String field starts as Nothing.
                Return Me.messageCodeField
            End Get
            Set
                Me.messageCodeField = value
            End Set
        End Property

        Public Property Message() As String
            Get
                Return Me.messageField
            End Get
            Set
                Me.messageField = value
            End Set
        End Property

        Public Property MessageDate() As String
            Get
                ' Returned untouched. Any time zone or format handling is left to the caller.
                Return Me.messageDateField
            End Get
            Set
                Me.messageDateField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Request for registering a file. It is not a ResponseBase subclass, so it has no message
    ''' status fields. Its members match FileRegistRequest exactly, but it is a separate XML type:
    ''' an instance of one cannot be passed where the other is declared, and converting means
    ''' copying each property.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/oazukariwebservice")>  _
    Public Class FileRegistRequestEx

        ''' <summary>
        ''' The REGIST_MODE_* members are serialized fields, not constants. On a new request all
        ''' three are 0, so writing RegistMode = req.REGIST_MODE_OVERWRITE on a freshly built object
        ''' sends 0, the same value as CANCEL and COEXIST.
        ''' </summary>
        Private rEGIST_MODE_CANCELField As System.Int32

        ''' <summary>
        ''' The caller fills this field too. With default XmlSerializer settings it is written out
        ''' in the request XML alongside RegistMode, because value-type members are not omitted.
        ''' </summary>
        Private rEGIST_MODE_OVERWRITEField As System.Int32

        Private rEGIST_MODE_COEXISTField As System.Int32

        ''' <summary>
        ''' Sent exactly as set. A Nothing string is normally left out of the XML by XmlSerializer,
        ''' while an empty string is written as an empty element.
        ''' </summary>
        Private ticketField As String

        ''' <summary>
        ''' RegistMode is the value the service acts on. It should equal one of the three
        ''' REGIST_MODE_* values the service recognises, and no check here enforces that.
        ''' </summary>
        Private registModeField As System.Int32

        ''' <summary>
        ''' FolderID is text. A caller taking it from a FolderDetail or FolderDetailEx reply can
        ''' pass it straight through, since both are Strings.
        ''' </summary>
        Private folderIDField As String

        ''' <summary>
        ''' FileTitle is kept separate from FileName, so the two can differ. Nothing here derives
        ''' one from the other.
        ''' </summary>
        Private fileTitleField As String

        Private commentField As String

        ''' <summary>
        ''' FileName and FileNameFTP are two independent strings. This class neither builds nor
        ''' checks either one, so the caller must set both as needed.
        ''' </summary>
        Private fileNameField As String

        Private fileNameFTPField As String

        ''' <summary>
        ''' RegisterName is passed on unchanged and is separate from any name held in Account.
        ''' </summary>
        Private registerNameField As String

        ''' <summary>
        ''' TimeStamp is a String, so the caller decides its format. Nothing here converts a
        ''' DateTime, so the text has to be produced in whatever format the service expects.
        ''' </summary>
        Private timeStampField As String

        Public Property REGIST_MODE_CANCEL() As System.Int32
            Get
                Return Me.rEGIST_MODE_CANCELField
            End Get
            Set
                ' Like the other code fields, this setter lets the serializer transfer the value
                ' in both directions.
                Me.rEGIST_MODE_CANCELField = value
            End Set
        End Property

        Public Property REGIST_MODE_OVERWRITE() As System.Int32
            Get
                Return Me.rEGIST_MODE_OVERWRITEField
            End Get
            Set
                Me.rEGIST_MODE_OVERWRITEField = value
            End Set
        End Property

        Public Property REGIST_MODE_COEXIST() As System.Int32
            Get
                Return Me.rEGIST_MODE_COEXISTField
            End Get
            Set
                Me.rEGIST_MODE_COEXISTField = value
            End Set
        End Property

        Public Property Ticket() As String
            Get
                Return Me.ticketField
            End Get
            Set
                Me.ticketField = value
            End Set
        End Property

        Public Property RegistMode() As System.Int32
            Get
                Return Me.registModeField
            End Get
            Set
                ' Any Int32 is accepted, including values matching none of the REGIST_MODE_*
                ' members.
                Me.registModeField = value
            End Set
        End Property

        Public Property FolderID() As String
            Get
                Return Me.folderIDField
            End Get
            Set
                Me.folderIDField = value
            End Set
        End Property

        Public Property FileTitle() As String
            Get
                Return Me.fileTitleField
            End Get
            Set
                Me.fileTitleField = value
            End Set
        End Property

        Public Property Comment() As String
            Get
                Return Me.commentField
            End Get
            Set
                Me.commentField = value
            End Set
        End Property

        Public Property FileName() As String
            Get
                Return Me.fileNameField
            End Get
            Set
                ' Stored without any path or character checks. Separators or spaces reach the XML
                ' as given.
                Me.fileNameField = value
            End Set
        End Property

        Public Property FileNameFTP() As String
            Get
                Return Me.fileNameFTPField
            End Get
            Set
                Me.fileNameFTPField = value
            End Set
        End Property

        Public Property RegisterName() As String
            Get
                Return Me.registerNameField
            End Get
            Set
                Me.registerNameField = value
            End Set
        End Property

        Public Property TimeStamp() As String
            Get
                Return Me.timeStampField
            End Get
            Set
                Me.timeStampField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Folder search request with the same Ticket and FolderID as FileSearchRequest, plus
    ''' FolderKbn. Here FolderKbn is a String, whereas the folder detail classes hold it as Int32. A
    ''' value taken from a folder reply therefore has to be converted, e.g. an Int32 of 2 becomes
    ''' "2" through ToString.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/oazukariwebservice")>  _
    Public Class FileSearchRequestEx

        Private ticketField As String

        Private folderIDField As String

        ''' <summary>
        ''' A Nothing FolderKbn is normally omitted from the request XML. The service then receives
        ''' no kind value at all, which is not the same as sending "0".
        ''' </summary>
        Private folderKbnField As String

        Public Property Ticket() As String
            Get
                Return Me.ticketField
            End Get
            Set
                ' No link is kept between this Ticket and any earlier reply. Each request object
                ' must have it assigned on its own.
                Me.ticketField = value
            End Set
        End Property

        Public Property FolderID() As String
            Get
                Return Me.folderIDField
            End Get
            Set
                ' Any string is accepted here. An unknown or empty folder id is only detected by
                ' the service's reply.
                Me.folderIDField = value
            End Set
        End Property

        Public Property FolderKbn() As String
            Get
                Return Me.folderKbnField
            End Get
            Set
                ' Stores the text as given. No check confirms it is a number or one of the
                ' FOLDER_KBN_* codes.
                Me.folderKbnField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' File registration request with the same members as FileRegistRequestEx. It is a separate
    ''' type with its own XML type name, so code that builds one cannot pass it where the Ex form is
    ''' expected.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/oazukariwebservice")>  _
    Public Class FileRegistRequest

        ''' <summary>
        ''' These REGIST_MODE_* fields behave as in the Ex form: 0 on a new instance and meaningful
        ''' only once set from service-supplied values.
        ''' </summary>
        Private rEGIST_MODE_CANCELField As System.Int32

        Private rEGIST_MODE_OVERWRITEField As System.Int32

        Private rEGIST_MODE_COEXISTField As System.Int32

        Private ticketField As String

        ''' <summary>
        ''' RegistMode should hold one of the three mode codes above. An Int32 default of 0 is sent
        ''' if it is never assigned.
        ''' </summary>
        Private registModeField As System.Int32

        Private folderIDField As String

        Private fileTitleField As String

        Private commentField As String

        Private fileNameField As String

        ''' <summary>
        ''' FileNameFTP is kept alongside FileName so that both names travel in one request. Neither
        ''' is computed from the other here.
        ''' </summary>
        Private fileNameFTPField As String

        Private registerNameField As String

        ''' <summary>
        ''' TimeStamp is sent as text in whatever form the caller supplied.
        ''' </summary>
        Private timeStampField As String

        Public Property REGIST_MODE_CANCEL() As System.Int32
            Get
                Return Me.rEGIST_MODE_CANCELField
            End Get
            Set
                Me.rEGIST_MODE_CANCELField = value
            End Set
        End Property

        Public Property REGIST_MODE_OVERWRITE() As System.Int32
            Get
                Return Me.rEGIST_MODE_OVERWRITEField
            End Get
            Set
                Me.rEGIST_MODE_OVERWRITEField = value
            End Set
        End Property

        Public Property REGIST_MODE_COEXIST() As System.Int32
            Get
                Return Me.rEGIST_MODE_COEXISTField
            End Get
            Set
                Me.rEGIST_MODE_COEXISTField = value
            End Set
        End Property

        Public Property Ticket() As String
            Get
                Return Me.ticketField
            End Get
            Set
                Me.ticketField = value
            End Set
        End Property

        Public Property RegistMode() As System.Int32
            Get
                Return Me.registModeField
            End Get
            Set
                ' Accepts any Int32, since this class has no list of allowed modes.
                Me.registModeField = value
            End Set
        End Property

        Public Property FolderID() As String
            Get
                Return Me.folderIDField
            End Get
            Set
                Me.folderIDField = value
            End Set
        End Property

        Public Property FileTitle() As String
            Get
                Return Me.fileTitleField
            End Get
            Set
                Me.fileTitleField = value
            End Set
        End Property

        Public Property Comment() As String
            Get
                Return Me.commentField
            End Get
            Set
                Me.commentField = value
            End Set
        End Property

        Public Property FileName() As String
            Get
                Return Me.fileNameField
            End Get
            Set
                Me.fileNameField = value
            End Set
        End Property

        Public Property FileNameFTP() As String
            Get
                Return Me.fileNameFTPField
            End Get
            Set
                Me.fileNameFTPField = value
            End Set
        End Property

        Public Property RegisterName() As String
            Get
                Return Me.registerNameField
            End Get
            Set
                Me.registerNameField = value
            End Set
        End Property

        Public Property TimeStamp() As String
            Get
                Return Me.timeStampField
            End Get
            Set
                Me.timeStampField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Minimal search request holding only Ticket and FolderID. It has no folder kind, unlike
    ''' FileSearchRequestEx.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/oazukariwebservice")>  _
    Public Class FileSearchRequest

        ''' <summary>
        ''' Sent as set. A Nothing value is normally left out of the XML, leaving the service with
        ''' no ticket.
        ''' </summary>
        Private ticketField As String

        ''' <summary>
        ''' FolderID is a String and can be copied directly from FolderDetail.FolderID.
        ''' </summary>
        Private folderIDField As String

        Public Property Ticket() As String
            Get
                Return Me.ticketField
            End Get
            Set
                Me.ticketField = value
            End Set
        End Property

        Public Property FolderID() As String
            Get
                Return Me.folderIDField
            End Get
            Set
                Me.folderIDField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Reply with a customer name and the id of a customer library folder. Both are Strings and are
    ''' Nothing if the reply lacks them; the message status comes from ResponseBase.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/oazukariwebservice")>  _
    Public Class Customer
        Inherits ResponseBase

        Private customerNameField As String

        ''' <summary>
        ''' Shares the String type of the FolderID members, so it can be compared with them using
        ''' ordinary string comparison.
        ''' </summary>
        Private customerLibFolderIdField As String

        Public Property CustomerName() As String
            Get
                Return Me.customerNameField
            End Get
            Set
                Me.customerNameField = value
            End Set
        End Property

        Public Property CustomerLibFolderId() As String
            Get
                Return Me.customerLibFolderIdField
            End Get
            Set
                Me.customerLibFolderIdField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Result of a file registration in its wider form. It adds CustomerId and FoldKbn to the
    ''' members of FileRegistResponse, but it does not inherit from that class; both derive from
    ''' ResponseBase separately.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/oazukariwebservice")>  _
    Public Class FileRegistResponseEx
        Inherits ResponseBase

        ''' <summary>
        ''' Six RESULT_* codes arrive as data and are all 0 on a new instance. Compare Result only
        ''' against the values of the same deserialized reply, e.g. Select Case r.Result with Case
        ''' r.RESULT_NOFILE, which VB allows because Case accepts non-constant expressions.
        ''' </summary>
        Private rESULT_CANCELField As System.Int32

        Private rESULT_OVERWRITEField As System.Int32

        Private rESULT_COEXISTField As System.Int32

        ''' <summary>
        ''' This and RESULT_COEXIST_THEN_DELETED are results separate from the three plain ones. A
        ''' caller matching only CANCEL, OVERWRITE and COEXIST needs a Case Else so that these
        ''' outcomes are not silently skipped.
        ''' </summary>
        Private rESULT_OVERWRITE_THEN_COEXISTField As System.Int32

        Private rESULT_NOFILEField As System.Int32

        Private rESULT_COEXIST_THEN_DELETEDField As System.Int32

        ''' <summary>
        ''' Result is the one value that says what happened. It is 0 when the element is absent,
        ''' which may coincide with any code that also happens to be 0.
        ''' </summary>
        Private resultField As System.Int32

        ''' <summary>
        ''' FileID is a String and is Nothing if the reply does not carry one, so test it before
        ''' use.
        ''' </summary>
        Private fileIDField As String

        Private customerIdField As String

        ''' <summary>
        ''' The name FoldKbn differs from FolderKbn elsewhere, and the element name follows the
        ''' property name, so the spelling must stay as it is. This one is a String, while
        ''' FolderDetail.FolderKbn is Int32.
        ''' </summary>
        Private foldKbnField As String

        Public Property RESULT_CANCEL() As System.Int32
            Get
                Return Me.rESULT_CANCELField
            End Get
            Set
                Me.rESULT_CANCELField = value
            End Set
        End Property

        Public Property RESULT_OVERWRITE() As System.Int32
            Get
                Return Me.rESULT_OVERWRITEField
            End Get
            Set
                Me.rESULT_OVERWRITEField = value
            End Set
        End Property

        Public Property RESULT_COEXIST() As System.Int32
            Get
                Return Me.rESULT_COEXISTField
            End Get
            Set
                Me.rESULT_COEXISTField = value
            End Set
        End Property

        Public Property RESULT_OVERWRITE_THEN_COEXIST() As System.Int32
            Get
                Return Me.rESULT_OVERWRITE_THEN_COEXISTField
            End Get
            Set
                Me.rESULT_OVERWRITE_THEN_COEXISTField = value
            End Set
        End Property

        Public Property RESULT_NOFILE() As System.Int32
            Get
                Return Me.rESULT_NOFILEField
            End Get
            Set
                Me.rESULT_NOFILEField = value
            End Set
        End Property

        Public Property RESULT_COEXIST_THEN_DELETED() As System.Int32
            Get
                Return Me.rESULT_COEXIST_THEN_DELETEDField
            End Get
            Set
                Me.rESULT_COEXIST_THEN_DELETEDField = value
            End Set
        End Property

        Public Property Result() As System.Int32
            Get
                Return Me.resultField
            End Get
            Set
                ' The setter lets XmlSerializer fill the result from the reply. Nothing checks
                ' that the value matches one of the six codes.
                Me.resultField = value
            End Set
        End Property

        Public Property FileID() As String
            Get
                Return Me.fileIDField
            End Get
            Set
                Me.fileIDField = value
            End Set
        End Property

        Public Property CustomerId() As String
            Get
                Return Me.customerIdField
            End Get
            Set
                Me.customerIdField = value
            End Set
        End Property

        Public Property FoldKbn() As String
            Get
                Return Me.foldKbnField
            End Get
            Set
                Me.foldKbnField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Detailed file data in its wider form: FileDetail's members plus two CustomerBox ids and
    ''' PublishUrlFlg. It derives from ResponseBase directly rather than from FileDetail, so a
    ''' FileDetailEx cannot be used where a FileDetail is declared.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/oazukariwebservice")>  _
    Public Class FileDetailEx
        Inherits ResponseBase

        ''' <summary>
        ''' PUBLIC_KBN_PRIVATE and PUBLIC_KBN_PUBLIC are received codes for comparison with
        ''' PublicKbn. Both are 0 on a new object, so they tell nothing until filled.
        ''' </summary>
        Private pUBLIC_KBN_PRIVATEField As System.Int32

        Private pUBLIC_KBN_PUBLICField As System.Int32

        Private fileIDField As String

        Private fileTitleField As String

        Private fileNameField As String

        ''' <summary>
        ''' PublicKbn is Int32. If the reply omits it, it reads 0, which may equal one of the
        ''' PUBLIC_KBN_* codes.
        ''' </summary>
        Private publicKbnField As System.Int32

        Private commentField As String

        Private registerNameField As String

        ''' <summary>
        ''' FileSize is a Long, so totals should also be Long. Summing sizes into an Integer
        ''' overflows past 2,147,483,647, e.g. two files of 1,500,000,000 each.
        ''' </summary>
        Private fileSizeField As Long

        ''' <summary>
        ''' Date_Update is text, not a DateTime, so parse it with a known format before sorting
        ''' files by date.
        ''' </summary>
        Private date_UpdateField As String

        ''' <summary>
        ''' These two ids are Strings and are Nothing when the file has no CustomerBox data in the
        ''' reply.
        ''' </summary>
        Private customerBoxOfficeIdField As String

        Private customerBoxCustomerIdField As String

        ''' <summary>
        ''' A Boolean defaults to False, so a reply without this element reads the same as an
        ''' explicit False.
        ''' </summary>
        Private publishUrlFlgField As Boolean

        Public Property PUBLIC_KBN_PRIVATE() As System.Int32
            Get
                Return Me.pUBLIC_KBN_PRIVATEField
            End Get
            Set
                Me.pUBLIC_KBN_PRIVATEField = value
            End Set
        End Property

        Public Property PUBLIC_KBN_PUBLIC() As System.Int32
            Get
                Return Me.pUBLIC_KBN_PUBLICField
            End Get
            Set
                Me.pUBLIC_KBN_PUBLICField = value
            End Set
        End Property

        Public Property FileID() As String
            Get
                Return Me.fileIDField
            End Get
            Set
                Me.fileIDField = value
            End Set
        End Property

        Public Property FileTitle() As String
            Get
                Return Me.fileTitleField
            End Get
            Set
                Me.fileTitleField = value
            End Set
        End Property

        Public Property FileName() As String
            Get
                Return Me.fileNameField
            End Get
            Set
                Me.fileNameField = value
            End Set
        End Property

        Public Property PublicKbn() As System.Int32
            Get
                Return Me.publicKbnField
            End Get
            Set
                Me.publicKbnField = value
            End Set
        End Property

        Public Property Comment() As String
            Get
                Return Me.commentField
            End Get
            Set
                Me.commentField = value
            End Set
        End Property

        Public Property RegisterName() As String
            Get
                Return Me.registerNameField
            End Get
            Set
                Me.registerNameField = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the stored Long as is. No unit conversion takes place here.
        ''' </summary>
        Public Property FileSize() As Long
            Get
                Return Me.fileSizeField
            End Get
            Set
                Me.fileSizeField = value
            End Set
        End Property

        Public Property Date_Update() As String
            Get
                Return Me.date_UpdateField
            End Get
            Set
                Me.date_UpdateField = value
            End Set
        End Property

        Public Property CustomerBoxOfficeId() As String
            Get
                Return Me.customerBoxOfficeIdField
            End Get
            Set
                Me.customerBoxOfficeIdField = value
            End Set
        End Property

        Public Property CustomerBoxCustomerId() As String
            Get
                Return Me.customerBoxCustomerIdField
            End Get
            Set
                Me.customerBoxCustomerIdField = value
            End Set
        End Property

        Public Property PublishUrlFlg() As Boolean
            Get
                Return Me.publishUrlFlgField
            End Get
            Set
                Me.publishUrlFlgField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' List reply wrapping an array of FileDetailEx. The list has its own message status, and
    ''' because each element also derives from ResponseBase, each entry carries a separate status of
    ''' its own.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/oazukariwebservice")>  _
    Public Class FileListEx
        Inherits ResponseBase

        ''' <summary>
        ''' The array field is Nothing on a new instance and stays Nothing unless the serializer
        ''' assigns it. Test for Nothing before a For Each, and expect Length 0 as a separate case.
        ''' </summary>
        Private fileDetailsField() As FileDetailEx

        Public Property FileDetails() As FileDetailEx()
            Get
                Return Me.fileDetailsField
            End Get
            Set
                ' Assigning stores the caller's array reference itself, not a copy.
                Me.fileDetailsField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Folder data in its wider form, with the same members as FolderDetail, declared separately.
    ''' It carries three FOLDER_KBN_* codes and an Int32 FolderKbn to compare against them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/oazukariwebservice")>  _
    Public Class FolderDetailEx
        Inherits ResponseBase

        ''' <summary>
        ''' The FOLDER_KBN_* members are received codes and are all 0 on a new instance. Compare
        ''' FolderKbn with the values from the same reply, not with literals.
        ''' </summary>
        Private fOLDER_KBN_OFFICEField As System.Int32

        Private fOLDER_KBN_PAPWINField As System.Int32

        Private fOLDER_KBN_PUBLICField As System.Int32

        Private folderIDField As String

        Private folderNameField As String

        ''' <summary>
        ''' FolderKbn is Int32 here, but FileSearchRequestEx.FolderKbn is a String. Pass it on with
        ''' ToString, e.g. 1 becomes "1".
        ''' </summary>
        Private folderKbnField As System.Int32

        Public Property FOLDER_KBN_OFFICE() As System.Int32
            Get
                Return Me.fOLDER_KBN_OFFICEField
            End Get
            Set
                Me.fOLDER_KBN_OFFICEField = value
            End Set
        End Property

        Public Property FOLDER_KBN_PAPWIN() As System.Int32
            Get
                Return Me.fOLDER_KBN_PAPWINField
            End Get
            Set
                Me.fOLDER_KBN_PAPWINField = value
            End Set
        End Property

        Public Property FOLDER_KBN_PUBLIC() As System.Int32
            Get
                Return Me.fOLDER_KBN_PUBLICField
            End Get
            Set
                Me.fOLDER_KBN_PUBLICField = value
            End Set
        End Property

        Public Property FolderID() As String
            Get
                Return Me.folderIDField
            End Get
            Set
                Me.folderIDField = value
            End Set
        End Property

        Public Property FolderName() As String
            Get
                Return Me.folderNameField
            End Get
            Set
                Me.folderNameField = value
            End Set
        End Property

        Public Property FolderKbn() As System.Int32
            Get
                Return Me.folderKbnField
            End Get
            Set
                Me.folderKbnField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' List reply wrapping an array of FolderDetailEx, each element with its own message status.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/oazukariwebservice")>  _
    Public Class FolderListEx
        Inherits ResponseBase

        ''' <summary>
        ''' The field is Nothing until assigned, so check it before iterating over the folders.
        ''' </summary>
        Private folderDetailsField() As FolderDetailEx

        Public Property FolderDetails() As FolderDetailEx()
            Get
                Return Me.folderDetailsField
            End Get
            Set
                Me.folderDetailsField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Storage figures in Long: a total and used pair, plus a second pair for CustomerBox.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/oazukariwebservice")>  _
    Public Class CapacityEx
        Inherits ResponseBase

        ''' <summary>
        ''' The free space is Max_Size - Used_Size, e.g. 1000 - 250 = 750. The two values are not
        ''' checked against each other, so the difference can be negative if the service reports
        ''' more used than the maximum. Units are not stated in this code.
        ''' </summary>
        Private max_SizeField As Long

        ''' <summary>
        ''' To get a ratio, divide with / in VB, which returns Double for Long operands. 250 / 0
        ''' gives Infinity and 0 / 0 gives NaN, so test for a zero Max_Size first.
        ''' </summary>
        Private used_SizeField As Long

        ''' <summary>
        ''' The CustomerBox pair is independent of the pair above. Compute its free space from its
        ''' own two values only.
        ''' </summary>
        Private customerBox_Max_SizeField As Long

        Private customerBox_Used_SizeField As Long

        Public Property Max_Size() As Long
            Get
                Return Me.max_SizeField
            End Get
            Set
                Me.max_SizeField = value
            End Set
        End Property

        Public Property Used_Size() As Long
            Get
                Return Me.used_SizeField
            End Get
            Set
                Me.used_SizeField = value
            End Set
        End Property

        Public Property CustomerBox_Max_Size() As Long
            Get
                Return Me.customerBox_Max_SizeField
            End Get
            Set
                Me.customerBox_Max_SizeField = value
            End Set
        End Property

        Public Property CustomerBox_Used_Size() As Long
            Get
                Return Me.customerBox_Used_SizeField
            End Get
            Set
                Me.customerBox_Used_SizeField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Account reply in its wider form: Account's five members plus GroupKbn, GroupId and
    ''' MemberAuthFlg. It is declared separately rather than deriving from Account, so the two
    ''' cannot stand in for each other.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/oazukariwebservice")>  _
    Public Class AccountEx
        Inherits ResponseBase

        Private ticketField As String

        Private memberNameField As String

        Private ftpInfoField As String

        Private internalIdField As String

        ''' <summary>
        ''' Int32 default of 0 when the element is missing, as in Account.
        ''' </summary>
        Private timeoutField As System.Int32

        ''' <summary>
        ''' GroupKbn is a String here, so compare it as text. No conversion to a number is made.
        ''' </summary>
        Private groupKbnField As String

        Private groupIdField As String

        ''' <summary>
        ''' MemberAuthFlg is a String, not a Boolean like PublishUrlFlg. Test its text as received;
        ''' a missing element leaves Nothing rather than False.
        ''' </summary>
        Private memberAuthFlgField As String

        Public Property Ticket() As String
            Get
                Return Me.ticketField
            End Get
            Set
                Me.ticketField = value
            End Set
        End Property

        Public Property MemberName() As String
            Get
                Return Me.memberNameField
            End Get
            Set
                Me.memberNameField = value
            End Set
        End Property

        Public Property FtpInfo() As String
            Get
                Return Me.ftpInfoField
            End Get
            Set
                Me.ftpInfoField = value
            End Set
        End Property

        Public Property InternalId() As String
            Get
                Return Me.internalIdField
            End Get
            Set
                Me.internalIdField = value
            End Set
        End Property

        Public Property Timeout() As System.Int32
            Get
                Return Me.timeoutField
            End Get
            Set
                Me.timeoutField = value
            End Set
        End Property

        Public Property GroupKbn() As String
            Get
                Return Me.groupKbnField
            End Get
            Set
                Me.groupKbnField = value
            End Set
        End Property

        Public Property GroupId() As String
            Get
                Return Me.groupIdField
            End Get
            Set
                Me.groupIdField = value
            End Set
        End Property

        Public Property MemberAuthFlg() As String
            Get
                Return Me.memberAuthFlgField
            End Get
            Set
                Me.memberAuthFlgField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Reply holding one information item with an issue date, title, body text and URL, all Strings
    ''' that may be Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/oazukariwebservice")>  _
    Public Class Information
        Inherits ResponseBase

        ''' <summary>
        ''' IssueDate is text in the service's format and needs explicit parsing before any date
        ''' comparison.
        ''' </summary>
        Private issueDateField As String

        Private titleField As String

        Private textField As String

        ''' <summary>
        ''' Url is an unchecked string. Converting it with Uri.TryCreate before use reports a
        ''' malformed value through a False result instead of an exception.
        ''' </summary>
        Private urlField As String

        Public Property IssueDate() As String
            Get
                Return Me.issueDateField
            End Get
            Set
                Me.issueDateField = value
            End Set
        End Property

        Public Property Title() As String
            Get
                Return Me.titleField
            End Get
            Set
                Me.titleField = value
            End Set
        End Property

        Public Property Text() As String
            Get
                Return Me.textField
            End Get
            Set
                Me.textField = value
            End Set
        End Property

        Public Property Url() As String
            Get
                Return Me.urlField
            End Get
            Set
                Me.urlField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Reply to an FTP-side deletion, carrying only the file name. Whether the deletion worked is
    ''' read from the inherited MessageType.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/oazukariwebservice")>  _
    Public Class DeleteFTPFileResponse
        Inherits ResponseBase

        ''' <summary>
        ''' FileName holds the name as the reply gives it, and is Nothing if the reply omits it.
        ''' </summary>
        Private fileNameField As String

        Public Property FileName() As String
            Get
                Return Me.fileNameField
            End Get
            Set
                Me.fileNameField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Same shape as DeleteFTPFileResponse but a separate XML type. XmlSerializer tells the two
    ''' apart by xsi:type using the XmlInclude entries on ResponseBase.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/oazukariwebservice")>  _
    Public Class DeleteFileResponse
        Inherits ResponseBase

        Private fileNameField As String

        Public Property FileName() As String
            Get
                Return Me.fileNameField
            End Get
            Set
                Me.fileNameField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Reply for a download, giving FileName, FileNameFTP and Date_Update as Strings. Nothing here
    ''' fetches any file; the names are only reported.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/oazukariwebservice")>  _
    Public Class FileDownloadResponse
        Inherits ResponseBase

        Private fileNameField As String

        ''' <summary>
        ''' FileNameFTP is kept separate from FileName, so a caller needing both must read both.
        ''' </summary>
        Private fileNameFTPField As String

        ''' <summary>
        ''' Date_Update is text and is not converted, as in the detail classes.
        ''' </summary>
        Private date_UpdateField As String

        Public Property FileName() As String
            Get
                Return Me.fileNameField
            End Get
            Set
                Me.fileNameField = value
            End Set
        End Property

        Public Property FileNameFTP() As String
            Get
                Return Me.fileNameFTPField
            End Get
            Set
                Me.fileNameFTPField = value
            End Set
        End Property

        Public Property Date_Update() As String
            Get
                Return Me.date_UpdateField
            End Get
            Set
                Me.date_UpdateField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Registration result in its plain form: the six RESULT_* codes, Result and FileID, without
    ''' the CustomerId and FoldKbn of the Ex form.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/oazukariwebservice")>  _
    Public Class FileRegistResponse
        Inherits ResponseBase

        ''' <summary>
        ''' These codes are 0 on a new instance. Compare Result only with the values of the same
        ''' reply, using Case Else for any result not listed.
        ''' </summary>
        Private rESULT_CANCELField As System.Int32

        Private rESULT_OVERWRITEField As System.Int32

        Private rESULT_COEXISTField As System.Int32

        Private rESULT_OVERWRITE_THEN_COEXISTField As System.Int32

        Private rESULT_NOFILEField As System.Int32

        Private rESULT_COEXIST_THEN_DELETEDField As System.Int32

        ''' <summary>
        ''' Result reads 0 if the reply omits it, which can match a code that is also 0.
        ''' </summary>
        Private resultField As System.Int32

        ''' <summary>
        ''' FileID is Nothing when absent, so test it before building further requests from it.
        ''' </summary>
        Private fileIDField As String

        Public Property RESULT_CANCEL() As System.Int32
            Get
                Return Me.rESULT_CANCELField
            End Get
            Set
                Me.rESULT_CANCELField = value
            End Set
        End Property

        Public Property RESULT_OVERWRITE() As System.Int32
            Get
                Return Me.rESULT_OVERWRITEField
            End Get
            Set
                Me.rESULT_OVERWRITEField = value
            End Set
        End Property

        Public Property RESULT_COEXIST() As System.Int32
            Get
                Return Me.rESULT_COEXISTField
            End Get
            Set
                Me.rESULT_COEXISTField = value
            End Set
        End Property

        Public Property RESULT_OVERWRITE_THEN_COEXIST() As System.Int32
            Get
                Return Me.rESULT_OVERWRITE_THEN_COEXISTField
            End Get
            Set
                Me.rESULT_OVERWRITE_THEN_COEXISTField = value
            End Set
        End Property

        Public Property RESULT_NOFILE() As System.Int32
            Get
                Return Me.rESULT_NOFILEField
            End Get
            Set
                Me.rESULT_NOFILEField = value
            End Set
        End Property

        Public Property RESULT_COEXIST_THEN_DELETED() As System.Int32
            Get
                Return Me.rESULT_COEXIST_THEN_DELETEDField
            End Get
            Set
                Me.rESULT_COEXIST_THEN_DELETEDField = value
            End Set
        End Property

        Public Property Result() As System.Int32
            Get
                Return Me.resultField
            End Get
            Set
                Me.resultField = value
            End Set
        End Property

        Public Property FileID() As String
            Get
                Return Me.fileIDField
            End Get
            Set
                Me.fileIDField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' File data in its plain form: visibility codes, id, title, name, comment, register name, size
    ''' and update date.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/oazukariwebservice")>  _
    Public Class FileDetail
        Inherits ResponseBase

        ''' <summary>
        ''' PUBLIC_KBN_* values arrive with the reply and serve only for comparison with PublicKbn
        ''' on the same object.
        ''' </summary>
        Private pUBLIC_KBN_PRIVATEField As System.Int32

        Private pUBLIC_KBN_PUBLICField As System.Int32

        Private fileIDField As String

        Private fileTitleField As String

        Private fileNameField As String

        Private publicKbnField As System.Int32

        Private commentField As String

        Private registerNameField As String

        ''' <summary>
        ''' Keep totals of FileSize in Long; an Integer sum overflows above 2,147,483,647.
        ''' </summary>
        Private fileSizeField As Long

        ''' <summary>
        ''' Date_Update is a String, so sorting by it is textual unless it is parsed first.
        ''' </summary>
        Private date_UpdateField As String

        Public Property PUBLIC_KBN_PRIVATE() As System.Int32
            Get
                Return Me.pUBLIC_KBN_PRIVATEField
            End Get
            Set
                Me.pUBLIC_KBN_PRIVATEField = value
            End Set
        End Property

        Public Property PUBLIC_KBN_PUBLIC() As System.Int32
            Get
                Return Me.pUBLIC_KBN_PUBLICField
            End Get
            Set
                Me.pUBLIC_KBN_PUBLICField = value
            End Set
        End Property

        Public Property FileID() As String
            Get
                Return Me.fileIDField
            End Get
            Set
                Me.fileIDField = value
            End Set
        End Property

        Public Property FileTitle() As String
            Get
                Return Me.fileTitleField
            End Get
            Set
                Me.fileTitleField = value
            End Set
        End Property

        Public Property FileName() As String
            Get
                Return Me.fileNameField
            End Get
            Set
                Me.fileNameField = value
            End Set
        End Property

        Public Property PublicKbn() As System.Int32
            Get
                Return Me.publicKbnField
            End Get
            Set
                Me.publicKbnField = value
            End Set
        End Property

        Public Property Comment() As String
            Get
                Return Me.commentField
            End Get
            Set
                Me.commentField = value
            End Set
        End Property

        Public Property RegisterName() As String
            Get
                Return Me.registerNameField
            End Get
            Set
                Me.registerNameField = value
            End Set
        End Property

        Public Property FileSize() As Long
            Get
                Return Me.fileSizeField
            End Get
            Set
                Me.fileSizeField = value
            End Set
        End Property

        Public Property Date_Update() As String
            Get
                Return Me.date_UpdateField
            End Get
            Set
                Me.date_UpdateField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' List reply wrapping an array of FileDetail, with its own message status and a separate
    ''' status per entry.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/oazukariwebservice")>  _
    Public Class FileList
        Inherits ResponseBase

        ''' <summary>
        ''' Nothing on a new instance and possibly empty. Check both cases before indexing, since
        ''' Length 0 makes FileDetails(0) throw.
        ''' </summary>
        Private fileDetailsField() As FileDetail

        Public Property FileDetails() As FileDetail()
            Get
                Return Me.fileDetailsField
            End Get
            Set
                Me.fileDetailsField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Folder data in its plain form: three FOLDER_KBN_* codes, id, name and an Int32 FolderKbn.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/oazukariwebservice")>  _
    Public Class FolderDetail
        Inherits ResponseBase

        ''' <summary>
        ''' FOLDER_KBN_OFFICE, FOLDER_KBN_PAPWIN and FOLDER_KBN_PUBLIC are 0 until filled from a
        ''' reply, so compare FolderKbn only against values carried by this same object.
        ''' </summary>
        Private fOLDER_KBN_OFFICEField As System.Int32

        Private fOLDER_KBN_PAPWINField As System.Int32

        Private fOLDER_KBN_PUBLICField As System.Int32

        Private folderIDField As String

        Private folderNameField As String

        ''' <summary>
        ''' FolderKbn is Int32 here. Converting it to a String is needed before it can go into
        ''' FileSearchRequestEx.FolderKbn.
        ''' </summary>
        Private folderKbnField As System.Int32

        Public Property FOLDER_KBN_OFFICE() As System.Int32
            Get
                Return Me.fOLDER_KBN_OFFICEField
            End Get
            Set
                Me.fOLDER_KBN_OFFICEField = value
            End Set
        End Property

        Public Property FOLDER_KBN_PAPWIN() As System.Int32
            Get
                Return Me.fOLDER_KBN_PAPWINField
            End Get
            Set
                Me.fOLDER_KBN_PAPWINField = value
            End Set
        End Property

        Public Property FOLDER_KBN_PUBLIC() As System.Int32
            Get
                Return Me.fOLDER_KBN_PUBLICField
            End Get
            Set
                Me.fOLDER_KBN_PUBLICField = value
            End Set
        End Property

        Public Property FolderID() As String
            Get
                Return Me.folderIDField
            End Get
            Set
                Me.folderIDField = value
            End Set
        End Property

        Public Property FolderName() As String
            Get
                Return Me.folderNameField
            End Get
            Set
                Me.folderNameField = value
            End Set
        End Property

        Public Property FolderKbn() As System.Int32
            Get
                Return Me.folderKbnField
            End Get
            Set
                Me.folderKbnField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' List reply wrapping an array of FolderDetail, each element also carrying its own
    ''' ResponseBase status.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/oazukariwebservice")>  _
    Public Class FolderList
        Inherits ResponseBase

        ''' <summary>
        ''' The array is Nothing until assigned, so check it for Nothing and for Length 0 before
        ''' reading FolderDetails(0).
        ''' </summary>
        Private folderDetailsField() As FolderDetail

        Public Property FolderDetails() As FolderDetail()
            Get
                Return Me.folderDetailsField
            End Get
            Set
                ' Stores the given array reference directly. Changing that array afterwards
                ' changes what this object reports.
                Me.folderDetailsField = value
            End Set
        End Property
    End Class
End Namespace

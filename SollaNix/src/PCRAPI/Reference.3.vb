' Defines the wrapped request messages that a WCF client proxy sends to the PCRAPI service, with
' one class per operation. Each class has a MessageContractAttribute, so its public fields become
' the child elements of a single wrapper element. That element is named after the operation and
' sits in an empty namespace. The Order values set the element sequence on the wire, and
' Credentials is at Order 0 in all nine classes. Each class has a parameterless constructor for
' the serializer and a positional constructor that copies its arguments into the fields of the
' same names.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.ServiceModel

Namespace PCRAPI
    
    ''' <summary>
    ''' Message for the GetResumeRoutingTemplate operation, sent as a GetResumeRoutingTemplate
    ''' element holding Credentials, TemplateId and IdSet in that order. DebuggerStepThrough makes
    ''' the debugger step over this code. EditorBrowsable Advanced hides the class from IntelliSense
    ''' under default editor settings.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetResumeRoutingTemplate", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class GetResumeRoutingTemplateRequest
        
        '''<summary>
        '''Credentials
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0)>  _
        Public Credentials As Credentials
        
        '''<summary>
        '''TemplateId
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=1)>  _
        Public TemplateId As String
        
        '''<summary>
        '''IdSet
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=2)>  _
        Public IdSet As IdSet
        
        ''' <summary>
        ''' The serializer needs a parameterless constructor so it can create the object before
        ''' setting the fields. The fields stay Nothing until a caller or the serializer sets them.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The parameters have the same names as the fields, so the Me qualifier is what makes each
        ''' line assign to the field. Without it, each parameter would be assigned to itself and the
        ''' message would go out empty.
        ''' </summary>
        Public Sub New(ByVal Credentials As Credentials, ByVal TemplateId As String, ByVal IdSet As IdSet)
            MyBase.New
            Me.Credentials = Credentials
            Me.TemplateId = TemplateId
            Me.IdSet = IdSet
        End Sub
    End Class
    
    ''' <summary>
    ''' Message for CreateCompanyAttachment. Its members and order match the candidate and position
    ''' attachment requests below, so the wrapper name is the only thing that tells the three apart
    ''' on the wire.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="CreateCompanyAttachment", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class CreateCompanyAttachmentRequest
        
        '''<summary>
        '''Credentials
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0)>  _
        Public Credentials As Credentials
        
        '''<summary>
        '''RecordId
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=1)>  _
        Public RecordId As String
        
        '''<summary>
        '''File
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=2)>  _
        Public File As File
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The arguments are stored as given. For a reference-type File, the message points to the
        ''' caller's object, so later changes to it show up in what is sent.
        ''' </summary>
        Public Sub New(ByVal Credentials As Credentials, ByVal RecordId As String, ByVal File As File)
            MyBase.New
            Me.Credentials = Credentials
            Me.RecordId = RecordId
            Me.File = File
        End Sub
    End Class
    
    ''' <summary>
    ''' Message for CreateCandidateAttachment, with the same Credentials, RecordId and File layout
    ''' as the company variant. Here RecordId is carried inside a CreateCandidateAttachment wrapper
    ''' element.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="CreateCandidateAttachment", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class CreateCandidateAttachmentRequest
        
        '''<summary>
        '''Credentials
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0)>  _
        Public Credentials As Credentials
        
        '''<summary>
        '''RecordId
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=1)>  _
        Public RecordId As String
        
        '''<summary>
        '''File
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=2)>  _
        Public File As File
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Copies the three arguments into the fields of the same names. Passing Nothing for any of
        ''' them leaves that field unset.
        ''' </summary>
        Public Sub New(ByVal Credentials As Credentials, ByVal RecordId As String, ByVal File As File)
            MyBase.New
            Me.Credentials = Credentials
            Me.RecordId = RecordId
            Me.File = File
        End Sub
    End Class
    
    ''' <summary>
    ''' Message for CreatePositionAttachment, the third request with the Credentials, RecordId and
    ''' File layout. Renaming or reordering members here changes the element names or order that the
    ''' service receives.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="CreatePositionAttachment", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class CreatePositionAttachmentRequest
        
        '''<summary>
        '''Credentials
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0)>  _
        Public Credentials As Credentials
        
        '''<summary>
        '''RecordId
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=1)>  _
        Public RecordId As String
        
        '''<summary>
        '''File
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=2)>  _
        Public File As File
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Copies the three arguments into the fields, using Me to tell each field apart from the
        ''' parameter of the same name.
        ''' </summary>
        Public Sub New(ByVal Credentials As Credentials, ByVal RecordId As String, ByVal File As File)
            MyBase.New
            Me.Credentials = Credentials
            Me.RecordId = RecordId
            Me.File = File
        End Sub
    End Class
    
    ''' <summary>
    ''' Message for CreateResume, with a CandidateId and a File plus a fourth string, ResultInfo, at
    ''' Order 3. A new member must get an Order value that fits this sequence, or the elements will
    ''' be emitted in a different position.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="CreateResume", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class CreateResumeRequest
        
        '''<summary>
        '''Credentials
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0)>  _
        Public Credentials As Credentials
        
        '''<summary>
        '''CandidateId
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=1)>  _
        Public CandidateId As String
        
        '''<summary>
        '''File
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=2)>  _
        Public File As File
        
        '''<summary>
        '''ResultInfo
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=3)>  _
        Public ResultInfo As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' All four arguments are stored in parameter order, and this matches the Order numbering 0
        ''' to 3 of the fields.
        ''' </summary>
        Public Sub New(ByVal Credentials As Credentials, ByVal CandidateId As String, ByVal File As File, ByVal ResultInfo As String)
            MyBase.New
            Me.Credentials = Credentials
            Me.CandidateId = CandidateId
            Me.File = File
            Me.ResultInfo = ResultInfo
        End Sub
    End Class
    
    ''' <summary>
    ''' Message for GetResume. It carries the candidate identifier, two Boolean switches and a
    ''' Format value of type DocumentFormat, placed in that order after Credentials.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetResume", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class GetResumeRequest
        
        '''<summary>
        '''Credentials
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0)>  _
        Public Credentials As Credentials
        
        '''<summary>
        '''CandidateId
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=1)>  _
        Public CandidateId As String
        
        '''<summary>
        '''HeaderFooter
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=2)>  _
        Public HeaderFooter As Boolean
        
        '''<summary>
        '''Blinded
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=3)>  _
        Public Blinded As Boolean
        
        '''<summary>
        '''Format
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=4)>  _
        Public Format As DocumentFormat
        
        ''' <summary>
        ''' After this constructor, HeaderFooter and Blinded are False and Format holds its type's
        ''' default value. A caller who sets only CandidateId therefore sends both switches as
        ''' False.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' A call such as New GetResumeRequest(creds, "42", True, False, fmt) sets HeaderFooter
        ''' True and Blinded False. The two Boolean arguments sit next to each other, so swapping
        ''' them compiles without error but reverses their meaning.
        ''' </summary>
        Public Sub New(ByVal Credentials As Credentials, ByVal CandidateId As String, ByVal HeaderFooter As Boolean, ByVal Blinded As Boolean, ByVal Format As DocumentFormat)
            MyBase.New
            Me.Credentials = Credentials
            Me.CandidateId = CandidateId
            Me.HeaderFooter = HeaderFooter
            Me.Blinded = Blinded
            Me.Format = Format
        End Sub
    End Class
    
    ''' <summary>
    ''' Message for AddHeaderFooter. It carries the raw document bytes, not a File object, and two
    ''' flags that choose whether a header and a footer are requested.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="AddHeaderFooter", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class AddHeaderFooterRequest
        
        '''<summary>
        '''Credentials
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0)>  _
        Public Credentials As Credentials
        
        '''<summary>
        '''DocumentData
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=1), _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public DocumentData() As Byte
        
        '''<summary>
        '''AddHeader
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=2)>  _
        Public AddHeader As Boolean
        
        '''<summary>
        '''AddFooter
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=3)>  _
        Public AddFooter As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Arrays are reference types, so DocumentData holds the caller's array itself. If the
        ''' caller changes the array after construction and before the call is sent, the changed
        ''' bytes are what get serialized.
        ''' </summary>
        Public Sub New(ByVal Credentials As Credentials, ByVal DocumentData() As Byte, ByVal AddHeader As Boolean, ByVal AddFooter As Boolean)
            MyBase.New
            Me.Credentials = Credentials
            Me.DocumentData = DocumentData
            Me.AddHeader = AddHeader
            Me.AddFooter = AddFooter
        End Sub
    End Class
    
    ''' <summary>
    ''' Message for CreateCompanyLogo. It carries a CompanyId, and its File field is typed
    ''' FileWithURL, unlike the attachment and resume requests, which use File.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="CreateCompanyLogo", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class CreateCompanyLogoRequest
        
        '''<summary>
        '''Credentials
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0)>  _
        Public Credentials As Credentials
        
        '''<summary>
        '''CompanyId
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=1)>  _
        Public CompanyId As String
        
        '''<summary>
        '''File
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=2)>  _
        Public File As FileWithURL
        
        ''' <summary>
        ''' Leaves Credentials, CompanyId and File as Nothing for the serializer or caller to fill
        ''' in.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Copies the three arguments into the fields of the same names. Any argument passed as
        ''' Nothing simply leaves that field unset.
        ''' </summary>
        Public Sub New(ByVal Credentials As Credentials, ByVal CompanyId As String, ByVal File As FileWithURL)
            MyBase.New
            Me.Credentials = Credentials
            Me.CompanyId = CompanyId
            Me.File = File
        End Sub
    End Class
    
    ''' <summary>
    ''' Message for GetAssociatedRecords. It is built from an AssociatedType value, a record type of
    ''' type TALVINORRecordType and a RecordId string, in that order after Credentials.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetAssociatedRecords", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class GetAssociatedRecordsRequest
        
        '''<summary>
        '''Credentials
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0)>  _
        Public Credentials As Credentials
        
        '''<summary>
        '''AssociatedType
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=1)>  _
        Public AssociatedType As AssociatedType
        
        '''<summary>
        '''RecordType
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=2)>  _
        Public RecordType As TALVINORRecordType
        
        '''<summary>
        '''RecordId
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=3)>  _
        Public RecordId As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Assigns the four arguments in parameter order, which is also the Order sequence of the
        ''' fields.
        ''' </summary>
        Public Sub New(ByVal Credentials As Credentials, ByVal AssociatedType As AssociatedType, ByVal RecordType As TALVINORRecordType, ByVal RecordId As String)
            MyBase.New
            Me.Credentials = Credentials
            Me.AssociatedType = AssociatedType
            Me.RecordType = RecordType
            Me.RecordId = RecordId
        End Sub
    End Class
    
    ''' <summary>
    ''' Message for InhaleDocument. Here File comes at Order 1, right after Credentials and ahead of
    ''' the two strings, EmailFolderName and CandidateId. The other file-carrying requests put an
    ''' identifier first.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="InhaleDocument", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class InhaleDocumentRequest
        
        '''<summary>
        '''Credentials
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0)>  _
        Public Credentials As Credentials
        
        '''<summary>
        '''File
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=1)>  _
        Public File As File
        
        '''<summary>
        '''EmailFolderName
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=2)>  _
        Public EmailFolderName As String
        
        '''<summary>
        '''CandidateId
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=3)>  _
        Public CandidateId As String
        
        ''' <summary>
        ''' Leaves every field Nothing, so a message sent straight from this constructor carries no
        ''' credentials, file or identifiers.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The parameter order follows the field Order, so File comes second here, unlike the
        ''' attachment constructors, where it is last.
        ''' </summary>
        Public Sub New(ByVal Credentials As Credentials, ByVal File As File, ByVal EmailFolderName As String, ByVal CandidateId As String)
            MyBase.New
            Me.Credentials = Credentials
            Me.File = File
            Me.EmailFolderName = EmailFolderName
            Me.CandidateId = CandidateId
        End Sub
    End Class
    
End Namespace

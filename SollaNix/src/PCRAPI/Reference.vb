' Defines wrapped WCF message contracts for the request side of seven service operations: three
' create placement or interview records, and four open company, candidate, position or placement
' records. Each request puts the caller's Credentials first in the body, then either a field
' array, or a record id followed by the record payload. WrapperName fixes the outer element around
' each body, and every WrapperNamespace and member Namespace is empty, so the elements travel
' unqualified. A caller fills a request through the full constructor, or sets the public fields
' after the parameterless one, then passes it to the operation that expects that wrapper.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization
Imports System.ServiceModel

Namespace PCRAPI
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="CreatePermPlacementRecord", WrapperNamespace:="", IsWrapped:=true)>  _
    Partial Public Class CreatePermPlacementRecordRequest
        
        ''' <summary>
        ''' Order 0 places credentials as the first child of the CreatePermPlacementRecord wrapper;
        ''' renumbering any member changes the element sequence in the message, and the receiving
        ''' side may then no longer match it.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As SollaNix.PCRAPI.Credentials
        
        ''' <summary>
        ''' The array becomes one container element holding an unqualified item per
        ''' PermPlacementField; IsNullable false means Nothing entries are left out rather than
        ''' written as nil elements.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1),  _
         System.Xml.Serialization.XmlArrayAttribute(),  _
         System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public PermPlacementRecord() As SollaNix.PCRAPI.PermPlacementField
        
        ''' <summary>
        ''' The parameterless constructor lets the serializer create an empty instance and fill its
        ''' fields afterwards when it reads a message.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the arguments as given; the array reference is kept, not copied, so changes the
        ''' caller makes to it before sending appear in the message.
        ''' </summary>
        Public Sub New(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal PermPlacementRecord() As SollaNix.PCRAPI.PermPlacementField)
            MyBase.New
            Me.Credentials = Credentials
            Me.PermPlacementRecord = PermPlacementRecord
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="CreateContractorPlacementRecord", WrapperNamespace:="", IsWrapped:=true)>  _
    Partial Public Class CreateContractorPlacementRecordRequest
        
        ''' <summary>
        ''' Same credentials-first layout as the permanent placement request, but under the
        ''' CreateContractorPlacementRecord wrapper.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As SollaNix.PCRAPI.Credentials
        
        ''' <summary>
        ''' Contractor placements use PlacementField items, the same item type that
        ''' OpenPlacementRecordRequest sends, rather than PermPlacementField.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1),  _
         System.Xml.Serialization.XmlArrayAttribute(),  _
         System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public PlacementRecord() As SollaNix.PCRAPI.PlacementField
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Nothing is accepted for either argument; no check runs before the fields are set.
        ''' </summary>
        Public Sub New(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal PlacementRecord() As SollaNix.PCRAPI.PlacementField)
            MyBase.New
            Me.Credentials = Credentials
            Me.PlacementRecord = PlacementRecord
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="CreateInterviewRecord", WrapperNamespace:="", IsWrapped:=true)>  _
    Partial Public Class CreateInterviewRecordRequest
        
        ''' <summary>
        ''' Under the CreateInterviewRecord wrapper the body again begins with credentials at Order
        ''' 0.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As SollaNix.PCRAPI.Credentials
        
        ''' <summary>
        ''' Array of InterviewField items written as unqualified elements inside one container, with
        ''' Nothing entries omitted.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1),  _
         System.Xml.Serialization.XmlArrayAttribute(),  _
         System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public InterviewRecord() As SollaNix.PCRAPI.InterviewField
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Like the other create requests it takes no record id; only credentials and the field
        ''' array are sent.
        ''' </summary>
        Public Sub New(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal InterviewRecord() As SollaNix.PCRAPI.InterviewField)
            MyBase.New
            Me.Credentials = Credentials
            Me.InterviewRecord = InterviewRecord
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="OpenCompanyRecord", WrapperNamespace:="", IsWrapped:=true)>  _
    Partial Public Class OpenCompanyRecordRequest
        
        ''' <summary>
        ''' Open requests add a RecordId between the credentials and the payload, so the body has
        ''' three ordered members numbered 0, 1 and 2.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As SollaNix.PCRAPI.Credentials
        
        ''' <summary>
        ''' Names the company record the operation targets; it is sent as a plain string element,
        ''' and this class checks neither its format nor whether it is empty.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1)>  _
        Public RecordId As String
        
        ''' <summary>
        ''' Unlike the create requests, the company payload is a single CompanyRecord object rather
        ''' than an array of fields.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=2)>  _
        Public CompanyRecord As SollaNix.PCRAPI.CompanyRecord
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Argument order mirrors the body order: credentials, id, then record.
        ''' </summary>
        Public Sub New(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal RecordId As String, ByVal CompanyRecord As SollaNix.PCRAPI.CompanyRecord)
            MyBase.New
            Me.Credentials = Credentials
            Me.RecordId = RecordId
            Me.CompanyRecord = CompanyRecord
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="OpenCandidateRecord", WrapperNamespace:="", IsWrapped:=true)>  _
    Partial Public Class OpenCandidateRecordRequest
        
        ''' <summary>
        ''' OpenCandidateRecord follows the same three-member layout as the company request, under
        ''' its own wrapper name.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As SollaNix.PCRAPI.Credentials
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1)>  _
        Public RecordId As String
        
        ''' <summary>
        ''' The candidate payload at Order 2 is a single CandidateRecord object, serialized as one
        ''' element.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=2)>  _
        Public CandidateRecord As SollaNix.PCRAPI.CandidateRecord
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal RecordId As String, ByVal CandidateRecord As SollaNix.PCRAPI.CandidateRecord)
            MyBase.New
            Me.Credentials = Credentials
            Me.RecordId = RecordId
            Me.CandidateRecord = CandidateRecord
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="OpenPositionRecord", WrapperNamespace:="", IsWrapped:=true)>  _
    Partial Public Class OpenPositionRecordRequest
        
        ''' <summary>
        ''' OpenPositionRecord repeats the layout with credentials, id and record in that order.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As SollaNix.PCRAPI.Credentials
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1)>  _
        Public RecordId As String
        
        ''' <summary>
        ''' A single PositionRecord object sits last in the body.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=2)>  _
        Public PositionRecord As SollaNix.PCRAPI.PositionRecord
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal RecordId As String, ByVal PositionRecord As SollaNix.PCRAPI.PositionRecord)
            MyBase.New
            Me.Credentials = Credentials
            Me.RecordId = RecordId
            Me.PositionRecord = PositionRecord
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="OpenPlacementRecord", WrapperNamespace:="", IsWrapped:=true)>  _
    Partial Public Class OpenPlacementRecordRequest
        
        ''' <summary>
        ''' OpenPlacementRecord keeps credentials first and the id second, but its payload is shaped
        ''' differently from the other open requests.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As SollaNix.PCRAPI.Credentials
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1)>  _
        Public RecordId As String
        
        ''' <summary>
        ''' This payload is an array of PlacementField items with the same XML array settings as the
        ''' create requests, so it serializes as a container of item elements rather than as one
        ''' object element.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=2),  _
         System.Xml.Serialization.XmlArrayAttribute(),  _
         System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public PlacementRecord() As SollaNix.PCRAPI.PlacementField
        
        ''' <summary>
        ''' Needed so the serializer can build the request before assigning its three members.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The PlacementField array is stored by reference, as in the create requests, so the
        ''' caller should not change it until the call has been sent.
        ''' </summary>
        Public Sub New(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal RecordId As String, ByVal PlacementRecord() As SollaNix.PCRAPI.PlacementField)
            MyBase.New
            Me.Credentials = Credentials
            Me.RecordId = RecordId
            Me.PlacementRecord = PlacementRecord
        End Sub
    End Class
    
End Namespace

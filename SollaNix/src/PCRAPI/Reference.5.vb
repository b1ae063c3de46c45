' Declares the client-side WCF service contract for a SOAP service whose XML namespace is
' urn:PCRAPI, together with enumerations that the XmlSerializer reads and writes in that same
' namespace. A caller builds one of the request message objects and passes it to the matching
' method on a proxy or channel that implements PCRecruiter. WCF then serializes the request with
' the XmlSerializer, stamps it with the operation's urn: action and sends it. It deserializes the
' reply into the paired response type. The interface holds no state, and each method accepts only
' its single request object, so everything a call carries must be set on that object beforehand.
' Option Strict Off permits late binding and implicit narrowing conversions in this file, while
' Option Explicit On still requires every variable to be declared.
Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


Namespace PCRAPI
    
    ''' <summary>
    ''' The contract namespace urn:PCRAPI has to agree with the namespace the service publishes for
    ''' the XML elements to line up. ConfigurationName is the string a client endpoint in the
    ''' application configuration names as its contract, so renaming the interface in code leaves
    ''' endpoint lookup unchanged, whereas editing ConfigurationName breaks it until the
    ''' configuration is updated too. All 68 operations below share one shape: one request
    ''' parameter, a paired response type, an explicit action of urn: followed by the method name, a
    ''' wildcard reply action and XmlSerializer formatting.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="urn:PCRAPI", ConfigurationName:="PCRAPI.PCRecruiter")>  _
    Public Interface PCRecruiter
        
        ''' <summary>
        ''' Because the Action is spelled out explicitly, renaming this method in code does not
        ''' change the urn:Logon action sent on the wire; the action string is what identifies the
        ''' operation to the service. ReplyAction "*" keeps WCF from requiring any particular action
        ''' on the reply. SupportFaults:=true makes fault details go through the XmlSerializer as
        ''' well, the same serializer that handles the LogonRequest and LogonResponse bodies.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:Logon", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function Logon(ByVal request As LogonRequest) As LogonResponse
        
        ''' <summary>
        ''' This is the only operation that shares a response type with another: it returns
        ''' LogonResponse just like Logon, so code that reads a logon outcome can handle either call
        ''' the same way, while the two request types stay distinct.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:LogonWithPasswordChange", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function LogonWithPasswordChange(ByVal request As LogonWithPasswordChangeRequest) As LogonResponse
        
        ''' <summary>
        ''' Logoff has its own LogoffRequest and LogoffResponse pair; nothing in this interface ties
        ''' it to an earlier Logon call, so any pairing of the two is left to the caller and the
        ''' service.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:Logoff", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function Logoff(ByVal request As LogoffRequest) As LogoffResponse
        
        ''' <summary>
        ''' First of six record-creation operations: company, candidate, position and interview get
        ''' one each, while placements are split into perm and contractor variants, each with its
        ''' own request and response types.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:CreateCompanyRecord", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CreateCompanyRecord(ByVal request As CreateCompanyRecordRequest) As CreateCompanyRecordResponse
        
        ''' <summary>
        ''' The XmlSerializer writes and reads only the shapes that CreateCandidateRecordRequest and
        ''' CreateCandidateRecordResponse describe, so those classes must match what the service
        ''' expects under urn:CreateCandidateRecord.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:CreateCandidateRecord", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CreateCandidateRecord(ByVal request As CreateCandidateRecordRequest) As CreateCandidateRecordResponse
        
        ''' <summary>
        ''' Position creation mirrors the company and candidate calls: one request object in, one
        ''' response object out, with the urn:CreatePositionRecord action selecting the server
        ''' operation.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:CreatePositionRecord", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CreatePositionRecord(ByVal request As CreatePositionRecordRequest) As CreatePositionRecordResponse
        
        ''' <summary>
        ''' Placements have two creation operations, this perm one and
        ''' CreateContractorPlacementRecord, but only one OpenPlacementRecord and one plain/Ex
        ''' search pair. The PermPlacementFieldList and PlacementFieldList enumerations in this file
        ''' also differ: the latter adds members such as End_Date, Pay_Period, Approver_List and the
        ''' overtime, on-call, holiday and double bill and pay rates.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:CreatePermPlacementRecord", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CreatePermPlacementRecord(ByVal request As CreatePermPlacementRecordRequest) As CreatePermPlacementRecordResponse
        
        ''' <summary>
        ''' Contractor placement creation uses request and response classes distinct from the perm
        ''' variant, so moving a caller from one placement kind to the other means building a
        ''' different request object and calling a different method.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:CreateContractorPlacementRecord", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CreateContractorPlacementRecord(ByVal request As CreateContractorPlacementRecordRequest) As CreateContractorPlacementRecordResponse
        
        ''' <summary>
        ''' Interview creation completes the creation set; adding a further record kind would need
        ''' its own method, action and message types here, since nothing in the contract is generic
        ''' over record kind.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:CreateInterviewRecord", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CreateInterviewRecord(ByVal request As CreateInterviewRecordRequest) As CreateInterviewRecordResponse
        
        ''' <summary>
        ''' There are five Open operations, one each for company, candidate, position, placement and
        ''' interview, the same five kinds that the TALVINORRecordType enumeration names besides
        ''' RECORD_TYPE_NONE, which is its zero value.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:OpenCompanyRecord", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function OpenCompanyRecord(ByVal request As OpenCompanyRecordRequest) As OpenCompanyRecordResponse
        
        ''' <summary>
        ''' When the service answers with a SOAP fault, WCF throws it from this call as a
        ''' FaultException instead of returning an OpenCandidateRecordResponse, so callers need
        ''' exception handling in addition to inspecting the response.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:OpenCandidateRecord", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function OpenCandidateRecord(ByVal request As OpenCandidateRecordRequest) As OpenCandidateRecordResponse
        
        ''' <summary>
        ''' Position records are opened with their own message pair; the interface declares only
        ''' synchronous methods, so this call blocks the calling thread until the reply arrives or
        ''' the binding times out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:OpenPositionRecord", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function OpenPositionRecord(ByVal request As OpenPositionRecordRequest) As OpenPositionRecordResponse
        
        ''' <summary>
        ''' This is the only placement open operation, although placement creation is split into
        ''' separate perm and contractor calls.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:OpenPlacementRecord", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function OpenPlacementRecord(ByVal request As OpenPlacementRecordRequest) As OpenPlacementRecordResponse
        
        ''' <summary>
        ''' Closes the set of five Open operations; like the others, its request and response
        ''' classes cannot be swapped with those of another record kind, because each method
        ''' declares its own exact types.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:OpenInterviewRecord", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function OpenInterviewRecord(ByVal request As OpenInterviewRecordRequest) As OpenInterviewRecordResponse
        
        ''' <summary>
        ''' Searches come in pairs, a plain operation and an Ex operation for each of the five
        ''' record kinds, and no pair shares message types, so a caller has to choose the operation
        ''' before building its request.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:SearchCompanyRecords", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function SearchCompanyRecords(ByVal request As SearchCompanyRecordsRequest) As SearchCompanyRecordsResponse
        
        ''' <summary>
        ''' The Ex form of company search has its own request and response classes, so moving code
        ''' from SearchCompanyRecords to this call means constructing a
        ''' SearchCompanyRecordsExRequest instead of reusing the old request object.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:SearchCompanyRecordsEx", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function SearchCompanyRecordsEx(ByVal request As SearchCompanyRecordsExRequest) As SearchCompanyRecordsExResponse
        
        ''' <summary>
        ''' The OrderByDirection enumeration in this file offers DEFAULT, ASCENDING and DESCENDING;
        ''' DEFAULT is bracketed because Default is a reserved word in Visual Basic, and the
        ''' XmlSerializer still writes it as the plain text DEFAULT.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:SearchCandidateRecords", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function SearchCandidateRecords(ByVal request As SearchCandidateRecordsRequest) As SearchCandidateRecordsResponse
        
        ''' <summary>
        ''' Extended candidate search; as a synchronous call it holds the calling thread for the
        ''' whole round trip, which matters when it is issued from a user-interface thread.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:SearchCandidateRecordsEx", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function SearchCandidateRecordsEx(ByVal request As SearchCandidateRecordsExRequest) As SearchCandidateRecordsExResponse
        
        ''' <summary>
        ''' Plain position search; its message types are distinct from the company and candidate
        ''' search types even though the operations share the same shape.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:SearchPositionRecords", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function SearchPositionRecords(ByVal request As SearchPositionRecordsRequest) As SearchPositionRecordsResponse
        
        ''' <summary>
        ''' The action differs from the plain position search only by the Ex suffix, so dropping or
        ''' adding that suffix in either string would route the request to the other server
        ''' operation with a body it does not expect.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:SearchPositionRecordsEx", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function SearchPositionRecordsEx(ByVal request As SearchPositionRecordsExRequest) As SearchPositionRecordsExResponse
        
        ''' <summary>
        ''' Plain placement search, the search counterpart of the single OpenPlacementRecord
        ''' operation.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:SearchPlacementRecords", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function SearchPlacementRecords(ByVal request As SearchPlacementRecordsRequest) As SearchPlacementRecordsResponse
        
        ''' <summary>
        ''' As with every operation here, the only parameter is the request object, so all search
        ''' criteria must be set on SearchPlacementRecordsExRequest before the call is made.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:SearchPlacementRecordsEx", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function SearchPlacementRecordsEx(ByVal request As SearchPlacementRecordsExRequest) As SearchPlacementRecordsExResponse
        
        ''' <summary>
        ''' Plain interview search, paired with SearchInterviewRecordsEx below.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:SearchInterviewRecords", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function SearchInterviewRecords(ByVal request As SearchInterviewRecordsRequest) As SearchInterviewRecordsResponse
        
        ''' <summary>
        ''' Last of the ten search operations; SupportFaults:=true means any fault detail it returns
        ''' is read with the XmlSerializer rather than the data contract serializer.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:SearchInterviewRecordsEx", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function SearchInterviewRecordsEx(ByVal request As SearchInterviewRecordsExRequest) As SearchInterviewRecordsExResponse
        
        ''' <summary>
        ''' Activity creation exists for companies, candidates and positions, each in a plain and a
        ''' WithMerge form, but not for placements or interviews; email activities and campaign
        ''' analytics each have a single operation of their own.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:CreateCompanyActivities", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CreateCompanyActivities(ByVal request As CreateCompanyActivitiesRequest) As CreateCompanyActivitiesResponse
        
        ''' <summary>
        ''' The WithMerge form uses request and response types separate from
        ''' CreateCompanyActivities, so each pair has to be kept in step with the service on its
        ''' own.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:CreateCompanyActivitiesWithMerge", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CreateCompanyActivitiesWithMerge(ByVal request As CreateCompanyActivitiesWithMergeRequest) As CreateCompanyActivitiesWithMergeResponse
        
        ''' <summary>
        ''' Plain candidate activity creation, with its own CreateCandidateActivitiesRequest and
        ''' CreateCandidateActivitiesResponse types.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:CreateCandidateActivities", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CreateCandidateActivities(ByVal request As CreateCandidateActivitiesRequest) As CreateCandidateActivitiesResponse
        
        ''' <summary>
        ''' The only differences visible here from the plain candidate activity call are the action
        ''' string and the message types.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:CreateCandidateActivitiesWithMerge", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CreateCandidateActivitiesWithMerge(ByVal request As CreateCandidateActivitiesWithMergeRequest) As CreateCandidateActivitiesWithMergeResponse
        
        ''' <summary>
        ''' Plain position activity creation, the third record kind that has a plain and WithMerge
        ''' pair.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:CreatePositionActivities", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CreatePositionActivities(ByVal request As CreatePositionActivitiesRequest) As CreatePositionActivitiesResponse
        
        ''' <summary>
        ''' Position activity creation with merge, closing the three plain and WithMerge pairs.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:CreatePositionActivitiesWithMerge", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CreatePositionActivitiesWithMerge(ByVal request As CreatePositionActivitiesWithMergeRequest) As CreatePositionActivitiesWithMergeResponse
        
        ''' <summary>
        ''' Email activity creation has no WithMerge counterpart and no record kind in its name,
        ''' unlike the company, candidate and position activity operations.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:CreateEmailActivities", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CreateEmailActivities(ByVal request As CreateEmailActivitiesRequest) As CreateEmailActivitiesResponse
        
        ''' <summary>
        ''' A single operation with no matching read operation in this interface; the result comes
        ''' back as CreateCampaignAnalyticResponse.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:CreateCampaignAnalytic", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CreateCampaignAnalytic(ByVal request As CreateCampaignAnalyticRequest) As CreateCampaignAnalyticResponse
        
        ''' <summary>
        ''' One delete operation covers all record kinds here, in contrast to the per-kind Create,
        ''' Open and Search operations, so anything that picks out the target record has to travel
        ''' in DeleteRecordRequest.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:DeleteRecord", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function DeleteRecord(ByVal request As DeleteRecordRequest) As DeleteRecordResponse
        
        ''' <summary>
        ''' Form letter retrieval; like the four template getters that follow, it has its own
        ''' request and response types.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:GetFormLetter", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetFormLetter(ByVal request As GetFormLetterRequest) As GetFormLetterResponse
        
        ''' <summary>
        ''' First of four template getters: position, sendout, placement and resume routing.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:GetPositionTemplate", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetPositionTemplate(ByVal request As GetPositionTemplateRequest) As GetPositionTemplateResponse
        
        ''' <summary>
        ''' Sendout template retrieval; Sendout_Id is also the first named member of
        ''' InterviewFieldList, PermPlacementFieldList and PlacementFieldList in this file.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:GetSendoutTemplate", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetSendoutTemplate(ByVal request As GetSendoutTemplateRequest) As GetSendoutTemplateResponse
        
        ''' <summary>
        ''' A single placement template getter, with no separate perm and contractor forms.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:GetPlacementTemplate", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetPlacementTemplate(ByVal request As GetPlacementTemplateRequest) As GetPlacementTemplateResponse
        
        ''' <summary>
        ''' Resume routing template retrieval, the last of the four template getters.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:GetResumeRoutingTemplate", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetResumeRoutingTemplate(ByVal request As GetResumeRoutingTemplateRequest) As GetResumeRoutingTemplateResponse
        
        ''' <summary>
        ''' Attachment creation comes in four forms, global, company, candidate and position, with
        ''' none for placements or interviews, while reading back has only GetAttachment.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:CreateGlobalAttachment", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CreateGlobalAttachment(ByVal request As CreateGlobalAttachmentRequest) As CreateGlobalAttachmentResponse
        
        ''' <summary>
        ''' Company attachment creation with its own message pair.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:CreateCompanyAttachment", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CreateCompanyAttachment(ByVal request As CreateCompanyAttachmentRequest) As CreateCompanyAttachmentResponse
        
        ''' <summary>
        ''' Candidate attachment creation with its own message pair.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:CreateCandidateAttachment", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CreateCandidateAttachment(ByVal request As CreateCandidateAttachmentRequest) As CreateCandidateAttachmentResponse
        
        ''' <summary>
        ''' Position attachment creation, the last of the four attachment creation calls.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:CreatePositionAttachment", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CreatePositionAttachment(ByVal request As CreatePositionAttachmentRequest) As CreatePositionAttachmentResponse
        
        ''' <summary>
        ''' The only attachment read operation; whatever identifies the attachment has to be set on
        ''' GetAttachmentRequest.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:GetAttachment", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetAttachment(ByVal request As GetAttachmentRequest) As GetAttachmentResponse
        
        ''' <summary>
        ''' CreateResume and GetResume form a pair; the DocumentFormat enumeration in this file
        ''' offers NATIVE at 0, PDF at 1 and Original at 2, exchanged on the wire by name.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:CreateResume", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CreateResume(ByVal request As CreateResumeRequest) As CreateResumeResponse
        
        ''' <summary>
        ''' Resume retrieval, the read side of CreateResume.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:GetResume", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetResume(ByVal request As GetResumeRequest) As GetResumeResponse
        
        ''' <summary>
        ''' Appointment scheduling is a single request and response call with no matching read or
        ''' cancel operation in this interface.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:ScheduleAppointment", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function ScheduleAppointment(ByVal request As ScheduleAppointmentRequest) As ScheduleAppointmentResponse
        
        ''' <summary>
        ''' Header and footer addition with its own message pair.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:AddHeaderFooter", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function AddHeaderFooter(ByVal request As AddHeaderFooterRequest) As AddHeaderFooterResponse
        
        ''' <summary>
        ''' Logo creation pairs with GetCompanyLogo below; both exist only for companies.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:CreateCompanyLogo", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CreateCompanyLogo(ByVal request As CreateCompanyLogoRequest) As CreateCompanyLogoResponse
        
        ''' <summary>
        ''' Logo retrieval, the read side of CreateCompanyLogo.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:GetCompanyLogo", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetCompanyLogo(ByVal request As GetCompanyLogoRequest) As GetCompanyLogoResponse
        
        ''' <summary>
        ''' Relationship operations form a trio: this call, DeleteAssociatedRecordRelationship and
        ''' GetAssociatedRecords, each with its own message pair.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:CreateAssociatedRecordRelationship", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CreateAssociatedRecordRelationship(ByVal request As CreateAssociatedRecordRelationshipRequest) As CreateAssociatedRecordRelationshipResponse
        
        ''' <summary>
        ''' Removes an association; its request type is separate from the creation request, so both
        ''' must be built independently.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:DeleteAssociatedRecordRelationship", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function DeleteAssociatedRecordRelationship(ByVal request As DeleteAssociatedRecordRelationshipRequest) As DeleteAssociatedRecordRelationshipResponse
        
        ''' <summary>
        ''' Lists associated records, the read side of the relationship trio.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:GetAssociatedRecords", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetAssociatedRecords(ByVal request As GetAssociatedRecordsRequest) As GetAssociatedRecordsResponse
        
        ''' <summary>
        ''' The InhaleResult enumeration in this file has FAILED, DUPLICATE and SUCCESS, with FAILED
        ''' as integer 0, so an InhaleResult variable that was never assigned reads as FAILED rather
        ''' than SUCCESS.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:InhaleDocument", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function InhaleDocument(ByVal request As InhaleDocumentRequest) As InhaleDocumentResponse
        
        ''' <summary>
        ''' ParseDocument has request and response types separate from InhaleDocument, so the two
        ''' cannot share a request object.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:ParseDocument", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function ParseDocument(ByVal request As ParseDocumentRequest) As ParseDocumentResponse
        
        ''' <summary>
        ''' Rollup additions exist for companies, candidates and positions, while GetRollupList is
        ''' the single rollup reader.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:AddCompanyRollupRecords", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function AddCompanyRollupRecords(ByVal request As AddCompanyRollupRecordsRequest) As AddCompanyRollupRecordsResponse
        
        ''' <summary>
        ''' Candidate rollup addition with its own message pair.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:AddCandidateRollupRecords", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function AddCandidateRollupRecords(ByVal request As AddCandidateRollupRecordsRequest) As AddCandidateRollupRecordsResponse
        
        ''' <summary>
        ''' Position rollup addition, the last of the three add calls.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:AddPositionRollupRecords", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function AddPositionRollupRecords(ByVal request As AddPositionRollupRecordsRequest) As AddPositionRollupRecordsResponse
        
        ''' <summary>
        ''' The single rollup reader in this interface.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:GetRollupList", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetRollupList(ByVal request As GetRollupListRequest) As GetRollupListResponse
        
        ''' <summary>
        ''' Profile link retrieval with its own message pair.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:GetProfileLink", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetProfileLink(ByVal request As GetProfileLinkRequest) As GetProfileLinkResponse
        
        ''' <summary>
        ''' Candidate title retrieval with its own message pair.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:GetCandidateTitles", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetCandidateTitles(ByVal request As GetCandidateTitlesRequest) As GetCandidateTitlesResponse
        
        ''' <summary>
        ''' The CustomFieldAction enumeration in this file has fourteen members, from
        ''' CUSTOM_FIELD_ACTION_NONE at 0 to CUSTOM_FIELD_ACTION_BYPASS_ACTION at 13; the
        ''' XmlSerializer exchanges them by name, so a value from the service that has no matching
        ''' member here makes deserialization throw.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:GetCustomFieldDefinitions", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetCustomFieldDefinitions(ByVal request As GetCustomFieldDefinitionsRequest) As GetCustomFieldDefinitionsResponse
        
        ''' <summary>
        ''' User securities come in two versions with fully separate message types, so moving to
        ''' GetUserSecuritiesV2 means building a GetUserSecuritiesV2Request and reading a
        ''' GetUserSecuritiesV2Response.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:GetUserSecurities", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetUserSecurities(ByVal request As GetUserSecuritiesRequest) As GetUserSecuritiesResponse
        
        ''' <summary>
        ''' Second version of user securities retrieval, independent of the first at the type level.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:GetUserSecuritiesV2", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetUserSecuritiesV2(ByVal request As GetUserSecuritiesV2Request) As GetUserSecuritiesV2Response
        
        ''' <summary>
        ''' User preference retrieval with its own message pair.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:GetUserPreferences", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetUserPreferences(ByVal request As GetUserPreferencesRequest) As GetUserPreferencesResponse
        
        ''' <summary>
        ''' The IdType enumeration in this file counts RECORD_ID as 0, EMAIL_ADDRESS as 1 and
        ''' ID_AND_EMAIL as 2, but on the wire only the names are sent.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:CheckDoNotSendList", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CheckDoNotSendList(ByVal request As CheckDoNotSendListRequest) As CheckDoNotSendListResponse
        
        ''' <summary>
        ''' Confidential id creation with its own message pair.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:CreateConfidentialId", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CreateConfidentialId(ByVal request As CreateConfidentialIdRequest) As CreateConfidentialIdResponse
        
        ''' <summary>
        ''' Configuration reading pairs with SetConfigurations below; the Configuration enumeration
        ''' declared next gives named members for configuration entries.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:GetConfigurations", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetConfigurations(ByVal request As GetConfigurationsRequest) As GetConfigurationsResponse
        
        ''' <summary>
        ''' Configuration writing, the last operation in the contract.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:SetConfigurations", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function SetConfigurations(ByVal request As SetConfigurationsRequest) As SetConfigurationsResponse
        
    End Interface
    
    ''' <summary>
    ''' Members count up from UNDEFINED at 0, so CONFIGURATION_BASEURL is 1 and
    ''' PRIVATE_EMAIL_BARCODE is 6, and a fresh variable of this type holds UNDEFINED. The
    ''' XmlSerializer writes and reads member names in the urn:PCRAPI namespace, not these numbers,
    ''' so renaming a member changes the XML text while reordering changes only the integers seen in
    ''' code. The same holds for every enumeration after this one, all of which carry the same
    ''' Serializable and XmlType attributes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:PCRAPI")>  _
    Public Enum Configuration
        
        '''<remarks/>
        UNDEFINED
        
        '''<remarks/>
        CONFIGURATION_BASEURL
        
        '''<remarks/>
        CONFIGURATION_STARTUPSCREEN
        
        '''<remarks/>
        PCRSTATE_ORG_MODE
        
        '''<remarks/>
        PCRSTATE_SERIAL_NUM
        
        '''<remarks/>
        ENABLED_PCRMAIL
        
        '''<remarks/>
        PRIVATE_EMAIL_BARCODE
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:PCRAPI")>  _
    Public Enum CredentialUsage
        
        '''<remarks/>
        API
        
        '''<remarks/>
        WEB
        
        '''<remarks/>
        WEB_OUTLOOK
        
        '''<remarks/>
        TEST
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:PCRAPI")>  _
    Public Enum CustomFieldAction
        
        '''<remarks/>
        CUSTOM_FIELD_ACTION_NONE
        
        '''<remarks/>
        CUSTOM_FIELD_ACTION_URL
        
        '''<remarks/>
        CUSTOM_FIELD_ACTION_SHELL
        
        '''<remarks/>
        CUSTOM_FIELD_ACTION_PHONE
        
        '''<remarks/>
        CUSTOM_FIELD_ACTION_DATE
        
        '''<remarks/>
        CUSTOM_FIELD_ACTION_ADMIN_EDIT_ONLY
        
        '''<remarks/>
        CUSTOM_FIELD_ACTION_ADMIN_ONLY
        
        '''<remarks/>
        CUSTOM_FIELD_ACTION_DROPDOWN
        
        '''<remarks/>
        CUSTOM_FIELD_ACTION_ENCRYPT_RC4
        
        '''<remarks/>
        CUSTOM_FIELD_ACTION_CURRENCY
        
        '''<remarks/>
        CUSTOM_FIELD_ACTION_ENCRYPT_RSA
        
        '''<remarks/>
        CUSTOM_FIELD_ACTION_MULTI_SELECT
        
        '''<remarks/>
        CUSTOM_FIELD_ACTION_MULTI_SELECT_CHECKBOX
        
        '''<remarks/>
        CUSTOM_FIELD_ACTION_BYPASS_ACTION
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:PCRAPI")>  _
    Public Enum DocumentFormat
        
        '''<remarks/>
        NATIVE
        
        '''<remarks/>
        PDF
        
        '''<remarks/>
        Original
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:PCRAPI")>  _
    Public Enum IdType
        
        '''<remarks/>
        RECORD_ID
        
        '''<remarks/>
        EMAIL_ADDRESS
        
        '''<remarks/>
        ID_AND_EMAIL
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:PCRAPI")>  _
    Public Enum InhaleResult
        
        '''<remarks/>
        FAILED
        
        '''<remarks/>
        DUPLICATE
        
        '''<remarks/>
        SUCCESS
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:PCRAPI")>  _
    Public Enum OrderByDirection
        
        '''<remarks/>
        [DEFAULT]
        
        '''<remarks/>
        ASCENDING
        
        '''<remarks/>
        DESCENDING
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:PCRAPI")>  _
    Public Enum TALVINORRecordType
        
        '''<remarks/>
        RECORD_TYPE_NONE
        
        '''<remarks/>
        RECORD_TYPE_COMPANIES
        
        '''<remarks/>
        RECORD_TYPE_CANDIDATES
        
        '''<remarks/>
        RECORD_TYPE_POSITIONS
        
        '''<remarks/>
        RECORD_TYPE_INTERVIEWS
        
        '''<remarks/>
        RECORD_TYPE_PLACEMENTS
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:PCRAPI")>  _
    Public Enum CompanyFieldList
        
        '''<remarks/>
        UNDEFINED
        
        '''<remarks/>
        Company_Id
        
        '''<remarks/>
        Company_Name
        
        '''<remarks/>
        Address_1
        
        '''<remarks/>
        Address_2
        
        '''<remarks/>
        City
        
        '''<remarks/>
        State
        
        '''<remarks/>
        Zip
        
        '''<remarks/>
        County
        
        '''<remarks/>
        Country
        
        '''<remarks/>
        Email_Address
        
        '''<remarks/>
        Phone
        
        '''<remarks/>
        Fax
        
        '''<remarks/>
        Placement_Fee
        
        '''<remarks/>
        Fee_Collected
        
        '''<remarks/>
        Industry_Code
        
        '''<remarks/>
        No_of_Employees
        
        '''<remarks/>
        Division_Of
        
        '''<remarks/>
        DefaultCo
        
        '''<remarks/>
        Industry_1
        
        '''<remarks/>
        Specialty_1
        
        '''<remarks/>
        Subjective
        
        '''<remarks/>
        Keyword_Text
        
        '''<remarks/>
        Notes
        
        '''<remarks/>
        Last_Activity
        
        '''<remarks/>
        Last_Modified
        
        '''<remarks/>
        Opt_Out
        
        '''<remarks/>
        Note_Flag
        
        '''<remarks/>
        User_Name
        
        '''<remarks/>
        Plus4
        
        '''<remarks/>
        Currency_Intl
        
        '''<remarks/>
        Placement_Fee_Intl
        
        '''<remarks/>
        Fee_Collected_Intl
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:PCRAPI")>  _
    Public Enum InterviewFieldList
        
        '''<remarks/>
        UNDEFINED
        
        '''<remarks/>
        Sendout_Id
        
        '''<remarks/>
        Job_Id
        
        '''<remarks/>
        Candidate_Id
        
        '''<remarks/>
        FullName
        
        '''<remarks/>
        Appointment_Date
        
        '''<remarks/>
        Arranged_Date
        
        '''<remarks/>
        Interview_Type
        
        '''<remarks/>
        Interview_Status
        
        '''<remarks/>
        BillRate
        
        '''<remarks/>
        PayRate
        
        '''<remarks/>
        Written_By
        
        '''<remarks/>
        Note
        
        '''<remarks/>
        Feedback
        
        '''<remarks/>
        Guarantee
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:PCRAPI")>  _
    Public Enum PermPlacementFieldList
        
        '''<remarks/>
        UNDEFINED
        
        '''<remarks/>
        Sendout_Id
        
        '''<remarks/>
        Start_Date
        
        '''<remarks/>
        Arranged_Date
        
        '''<remarks/>
        Job_Id
        
        '''<remarks/>
        Candidate_Id
        
        '''<remarks/>
        FullName
        
        '''<remarks/>
        Guarantee
        
        '''<remarks/>
        Placement_Type
        
        '''<remarks/>
        BillRate
        
        '''<remarks/>
        PayRate
        
        '''<remarks/>
        Placed_By
        
        '''<remarks/>
        Placement_Fee
        
        '''<remarks/>
        Fee_Percent
        
        '''<remarks/>
        Salary
        
        '''<remarks/>
        PO_Number
        
        '''<remarks/>
        CurrencyType
        
        '''<remarks/>
        Filled
        
        '''<remarks/>
        CandPrepBriefTimePre
        
        '''<remarks/>
        CandPrepBriefTime
        
        '''<remarks/>
        CandPrepBriefTimePost
        
        '''<remarks/>
        CandPrepBriefDaysPre30
        
        '''<remarks/>
        CandPrepBriefDaysPre14
        
        '''<remarks/>
        CandPrepBriefDaysPre7
        
        '''<remarks/>
        CandPrepBriefDaysPre3
        
        '''<remarks/>
        CandPrepBriefDaysPre1
        
        '''<remarks/>
        CandPrepBrief
        
        '''<remarks/>
        CandPrepBriefDaysPost7
        
        '''<remarks/>
        CandPrepBriefDaysPost14
        
        '''<remarks/>
        CandPrepBriefDaysPost30
        
        '''<remarks/>
        CandPrepBriefDaysPost60
        
        '''<remarks/>
        CandPrepBriefDaysPost90
        
        '''<remarks/>
        CandPrepBriefDaysPost120
        
        '''<remarks/>
        CandPrepBriefDaysPost180
        
        '''<remarks/>
        CandPrepBriefDaysPost365
        
        '''<remarks/>
        PosPrepBriefTimePre
        
        '''<remarks/>
        PosPrepBriefTime
        
        '''<remarks/>
        PosPrepBriefTimePost
        
        '''<remarks/>
        PosPrepBriefDaysPre30
        
        '''<remarks/>
        PosPrepBriefDaysPre14
        
        '''<remarks/>
        PosPrepBriefDaysPre7
        
        '''<remarks/>
        PosPrepBriefDaysPre3
        
        '''<remarks/>
        PosPrepBriefDaysPre1
        
        '''<remarks/>
        PosPrepBrief
        
        '''<remarks/>
        PosPrepBriefDaysPost7
        
        '''<remarks/>
        PosPrepBriefDaysPost14
        
        '''<remarks/>
        PosPrepBriefDaysPost30
        
        '''<remarks/>
        PosPrepBriefDaysPost60
        
        '''<remarks/>
        PosPrepBriefDaysPost90
        
        '''<remarks/>
        PosPrepBriefDaysPost120
        
        '''<remarks/>
        PosPrepBriefDaysPost180
        
        '''<remarks/>
        PosPrepBriefDaysPost365
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:PCRAPI")>  _
    Public Enum PlacementFieldList
        
        '''<remarks/>
        UNDEFINED
        
        '''<remarks/>
        Sendout_Id
        
        '''<remarks/>
        Start_Date
        
        '''<remarks/>
        Arranged_Date
        
        '''<remarks/>
        End_Date
        
        '''<remarks/>
        Job_Id
        
        '''<remarks/>
        Candidate_Id
        
        '''<remarks/>
        FullName
        
        '''<remarks/>
        Guarantee
        
        '''<remarks/>
        Placement_Type
        
        '''<remarks/>
        BillRate
        
        '''<remarks/>
        PayRate
        
        '''<remarks/>
        Placed_By
        
        '''<remarks/>
        Placement_Fee
        
        '''<remarks/>
        Fee_Percent
        
        '''<remarks/>
        Salary
        
        '''<remarks/>
        PO_Number
        
        '''<remarks/>
        CurrencyType
        
        '''<remarks/>
        Weekday
        
        '''<remarks/>
        Pay_Period
        
        '''<remarks/>
        Timeclock
        
        '''<remarks/>
        Overtime_Bill_Rate
        
        '''<remarks/>
        Overtime_Pay_Rate
        
        '''<remarks/>
        OnCall_Bill_Rate
        
        '''<remarks/>
        OnCall_Pay_Rate
        
        '''<remarks/>
        Holiday_Bill_Rate
        
        '''<remarks/>
        Holiday_Pay_Rate
        
        '''<remarks/>
        Double_Bill_Rate
        
        '''<remarks/>
        Double_Pay_Rate
        
        '''<remarks/>
        Per_Diem_Daily
        
        '''<remarks/>
        Per_Diem_Hourly
        
        '''<remarks/>
        Burden_State
        
        '''<remarks/>
        Burden_Rate
        
        '''<remarks/>
        Approver_List
        
        '''<remarks/>
        Filled
        
        '''<remarks/>
        CandPrepBriefTimePre
        
        '''<remarks/>
        CandPrepBriefTime
        
        '''<remarks/>
        CandPrepBriefTimePost
        
        '''<remarks/>
        CandPrepBriefDaysPre30
        
        '''<remarks/>
        CandPrepBriefDaysPre14
        
        '''<remarks/>
        CandPrepBriefDaysPre7
        
        '''<remarks/>
        CandPrepBriefDaysPre3
        
        '''<remarks/>
        CandPrepBriefDaysPre1
        
        '''<remarks/>
        CandPrepBrief
        
        '''<remarks/>
        CandPrepBriefDaysPost7
        
        '''<remarks/>
        CandPrepBriefDaysPost14
        
        '''<remarks/>
        CandPrepBriefDaysPost30
        
        '''<remarks/>
        CandPrepBriefDaysPost60
        
        '''<remarks/>
        CandPrepBriefDaysPost90
        
        '''<remarks/>
        CandPrepBriefDaysPost120
        
        '''<remarks/>
        CandPrepBriefDaysPost180
        
        '''<remarks/>
        CandPrepBriefDaysPost365
        
        '''<remarks/>
        PosPrepBriefTimePre
        
        '''<remarks/>
        PosPrepBriefTime
        
        '''<remarks/>
        PosPrepBriefTimePost
        
        '''<remarks/>
        PosPrepBriefDaysPre30
        
        '''<remarks/>
        PosPrepBriefDaysPre14
        
        '''<remarks/>
        PosPrepBriefDaysPre7
        
        '''<remarks/>
        PosPrepBriefDaysPre3
        
        '''<remarks/>
        PosPrepBriefDaysPre1
        
        '''<remarks/>
        PosPrepBrief
        
        '''<remarks/>
        PosPrepBriefDaysPost7
        
        '''<remarks/>
        PosPrepBriefDaysPost14
        
        '''<remarks/>
        PosPrepBriefDaysPost30
        
        '''<remarks/>
        PosPrepBriefDaysPost60
        
        '''<remarks/>
        PosPrepBriefDaysPost90
        
        '''<remarks/>
        PosPrepBriefDaysPost120
        
        '''<remarks/>
        PosPrepBriefDaysPost180
        
        '''<remarks/>
        PosPrepBriefDaysPost365
    End Enum
End Namespace

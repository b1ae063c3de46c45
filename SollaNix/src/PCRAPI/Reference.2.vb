' Defines the request and response messages a WCF client exchanges with the PCRAPI service: an
' interview search and its reply, batch activity creation for companies, candidates and positions
' (each in a plain and a merge form), single email activity and campaign analytic creation, record
' deletion, and form letter and template retrieval. Each class is a wrapped message contract, so
' its public fields become child elements of one wrapper element and are written in the sequence
' set by each field's Order value. Every class pairs a parameterless constructor, used by the
' serializer before it fills fields from XML, with a constructor that stores each argument in the
' field of the same name. The classes share no state and run no logic beyond these assignments.
Namespace PCRAPI
    
    ''' <summary>
    ''' The fields below are written inside one element named SearchInterviewRecordsEx with an empty
    ''' namespace, so the body is matched by that wrapper name, not by the class name.
    ''' DebuggerStepThrough makes the debugger step over these members, and EditorBrowsable Advanced
    ''' can hide the type from IntelliSense.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="SearchInterviewRecordsEx", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class SearchInterviewRecordsExRequest
        
        ''' <summary>
        ''' Order sets the element sequence: Credentials first, then Query, Page, ItemsPerPage,
        ''' OrderBy, SearchFlags and InterviewRecords at positions 1 through 6. Changing or swapping
        ''' these numbers changes the body on the wire, and the empty Namespace keeps every element
        ''' unqualified.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As SollaNix.PCRAPI.Credentials
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1)>  _
        Public Query As String
        
        ''' <summary>
        ''' Page and ItemsPerPage are sent as plain integers with no range check in this class;
        ''' after the parameterless constructor both stay 0 until assigned.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=2)>  _
        Public Page As Integer
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=3)>  _
        Public ItemsPerPage As Integer
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=4)>  _
        Public OrderBy As SollaNix.PCRAPI.InterviewFieldList
        
        ''' <summary>
        ''' SearchFlags is free text; this class imposes no format on it and passes it through
        ''' unchanged, as it does OrderBy.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=5)>  _
        Public SearchFlags As String
        
        ''' <summary>
        ''' The two XmlArrayItem attributes map the jagged array by depth: the first, at nesting
        ''' level 0, names each outer entry InterviewRecord, and the second, at nesting level 1,
        ''' describes the InterviewField items inside each entry. For example, two records of three
        ''' fields each become one InterviewRecords element holding two InterviewRecord elements,
        ''' each with three field elements. IsNullable false means no xsi:nil markers are written
        ''' for items.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=6),  _
         System.Xml.Serialization.XmlArrayAttribute(),  _
         System.Xml.Serialization.XmlArrayItemAttribute("InterviewRecord", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false, NestingLevel:=1)>  _
        Public InterviewRecords()() As SollaNix.PCRAPI.InterviewField
        
        ''' <summary>
        ''' The serializer needs this constructor to create the message before it sets fields from
        ''' incoming XML; Integer fields start at 0 and every reference field at Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Each parameter has the same name as a field and hides it inside this constructor, so the
        ''' Me qualifier is what sends each value to the field. Without Me, an assignment would copy
        ''' the parameter onto itself and leave the field unset.
        ''' </summary>
        Public Sub New(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal Query As String, ByVal Page As Integer, ByVal ItemsPerPage As Integer, ByVal OrderBy As SollaNix.PCRAPI.InterviewFieldList, ByVal SearchFlags As String, ByVal InterviewRecords()() As SollaNix.PCRAPI.InterviewField)
            MyBase.New
            Me.Credentials = Credentials
            Me.Query = Query
            Me.Page = Page
            Me.ItemsPerPage = ItemsPerPage
            Me.OrderBy = OrderBy
            Me.SearchFlags = SearchFlags
            ' Arrays are reference types, so this keeps the caller's array, not a copy: later
            ' changes the caller makes to it, or to any inner field array, show up in this
            ' message.
            Me.InterviewRecords = InterviewRecords
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply to the search, unwrapped from the element SearchInterviewRecordsExResponse; the client
    ''' reads TotalFound and InterviewRecords from it after the call returns.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="SearchInterviewRecordsExResponse", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class SearchInterviewRecordsExResponse
        
        ''' <summary>
        ''' TotalFound is read first (Order 0) and is a separate value from the array; nothing in
        ''' this class ties it to the array's length, so paging code should not treat the two as
        ''' equal.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public TotalFound As Integer
        
        ''' <summary>
        ''' Same two-level mapping as in the request. When the reply carries no array element, this
        ''' field keeps the Nothing left by the parameterless constructor, so callers should test it
        ''' before indexing.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1),  _
         System.Xml.Serialization.XmlArrayAttribute(),  _
         System.Xml.Serialization.XmlArrayItemAttribute("InterviewRecord", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false, NestingLevel:=1)>  _
        Public InterviewRecords()() As SollaNix.PCRAPI.InterviewField
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores both values directly, with no check that TotalFound relates to the array it is
        ''' given.
        ''' </summary>
        Public Sub New(ByVal TotalFound As Integer, ByVal InterviewRecords()() As SollaNix.PCRAPI.InterviewField)
            MyBase.New
            Me.TotalFound = TotalFound
            Me.InterviewRecords = InterviewRecords
        End Sub
    End Class
    
    ''' <summary>
    ''' Wrapped under CreateCompanyActivities: Credentials is written first and the activity array
    ''' second, each unqualified.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="CreateCompanyActivities", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class CreateCompanyActivitiesRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As SollaNix.PCRAPI.Credentials
        
        ''' <summary>
        ''' One-level array: the field becomes a CompanyActivities element and each item is written
        ''' under the default element name for its type. For example, three activities produce one
        ''' CompanyActivities element with three children. IsNullable false means items carry no
        ''' xsi:nil marker.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1),  _
         System.Xml.Serialization.XmlArrayAttribute(),  _
         System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public CompanyActivities() As SollaNix.PCRAPI.CompanyActivity
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Nothing is validated here; a Nothing array or Nothing credentials are stored as given.
        ''' </summary>
        Public Sub New(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal CompanyActivities() As SollaNix.PCRAPI.CompanyActivity)
            MyBase.New
            Me.Credentials = Credentials
            Me.CompanyActivities = CompanyActivities
        End Sub
    End Class
    
    ''' <summary>
    ''' Same layout as CreateCompanyActivitiesRequest, but the wrapper name and item type differ, so
    ''' the two operations cannot share one message class.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="CreateCompanyActivitiesWithMerge", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class CreateCompanyActivitiesWithMergeRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As SollaNix.PCRAPI.Credentials
        
        ''' <summary>
        ''' The field name CompanyActivitiesWithMerge becomes the array element's name, so renaming
        ''' the field changes the XML the service receives.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1),  _
         System.Xml.Serialization.XmlArrayAttribute(),  _
         System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public CompanyActivitiesWithMerge() As SollaNix.PCRAPI.CompanyActivityWithMerge
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal CompanyActivitiesWithMerge() As SollaNix.PCRAPI.CompanyActivityWithMerge)
            MyBase.New
            Me.Credentials = Credentials
            Me.CompanyActivitiesWithMerge = CompanyActivitiesWithMerge
        End Sub
    End Class
    
    ''' <summary>
    ''' Candidate counterpart of the company activity request: Credentials at Order 0, then one
    ''' array at Order 1, wrapped under CreateCandidateActivities.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="CreateCandidateActivities", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class CreateCandidateActivitiesRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As SollaNix.PCRAPI.Credentials
        
        ''' <summary>
        ''' Items use the default element name of CandidateActivity inside a CandidateActivities
        ''' element, one child per array entry.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1),  _
         System.Xml.Serialization.XmlArrayAttribute(),  _
         System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public CandidateActivities() As SollaNix.PCRAPI.CandidateActivity
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal CandidateActivities() As SollaNix.PCRAPI.CandidateActivity)
            MyBase.New
            Me.Credentials = Credentials
            Me.CandidateActivities = CandidateActivities
        End Sub
    End Class
    
    ''' <summary>
    ''' Merge form of the candidate request; only the wrapper name, field name and item type set it
    ''' apart from CreateCandidateActivitiesRequest.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="CreateCandidateActivitiesWithMerge", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class CreateCandidateActivitiesWithMergeRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As SollaNix.PCRAPI.Credentials
        
        ''' <summary>
        ''' The serialized array element takes the name CandidateActivitiesWithMerge from this
        ''' field.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1),  _
         System.Xml.Serialization.XmlArrayAttribute(),  _
         System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public CandidateActivitiesWithMerge() As SollaNix.PCRAPI.CandidateActivityWithMerge
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The array reference is kept as passed, so the caller should finish filling it before the
        ''' message is sent.
        ''' </summary>
        Public Sub New(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal CandidateActivitiesWithMerge() As SollaNix.PCRAPI.CandidateActivityWithMerge)
            MyBase.New
            Me.Credentials = Credentials
            Me.CandidateActivitiesWithMerge = CandidateActivitiesWithMerge
        End Sub
    End Class
    
    ''' <summary>
    ''' Position counterpart of the company and candidate activity requests, wrapped under
    ''' CreatePositionActivities.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="CreatePositionActivities", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class CreatePositionActivitiesRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As SollaNix.PCRAPI.Credentials
        
        ''' <summary>
        ''' Array wrapper element PositionActivities with one child element per PositionActivity
        ''' entry; an empty array gives an empty wrapper element.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1),  _
         System.Xml.Serialization.XmlArrayAttribute(),  _
         System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public PositionActivities() As SollaNix.PCRAPI.PositionActivity
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal PositionActivities() As SollaNix.PCRAPI.PositionActivity)
            MyBase.New
            Me.Credentials = Credentials
            Me.PositionActivities = PositionActivities
        End Sub
    End Class
    
    ''' <summary>
    ''' Merge form of the position request, wrapped under CreatePositionActivitiesWithMerge with
    ''' PositionActivityWithMerge items.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="CreatePositionActivitiesWithMerge", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class CreatePositionActivitiesWithMergeRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As SollaNix.PCRAPI.Credentials
        
        ''' <summary>
        ''' As with the other merge requests, the field name fixes the array element name on the
        ''' wire.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1),  _
         System.Xml.Serialization.XmlArrayAttribute(),  _
         System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public PositionActivitiesWithMerge() As SollaNix.PCRAPI.PositionActivityWithMerge
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal PositionActivitiesWithMerge() As SollaNix.PCRAPI.PositionActivityWithMerge)
            MyBase.New
            Me.Credentials = Credentials
            Me.PositionActivitiesWithMerge = PositionActivitiesWithMerge
        End Sub
    End Class
    
    ''' <summary>
    ''' Wrapped under CreateEmailActivities, this message has twelve body members at Order 0 through
    ''' 11, describing one email and the record it is attached to.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="CreateEmailActivities", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class CreateEmailActivitiesRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As SollaNix.PCRAPI.Credentials
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1)>  _
        Public Subject As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=2)>  _
        Public Body As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=3)>  _
        Public FromAddress As String
        
        ''' <summary>
        ''' ToAddresses, CCAddresses and BCCAddresses are single strings, not arrays, so several
        ''' recipients must share one string; this class neither splits nor validates them.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=4)>  _
        Public ToAddresses As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=5)>  _
        Public CCAddresses As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=6)>  _
        Public BCCAddresses As String
        
        ''' <summary>
        ''' RecordType and RecordId together name the record the email is linked to; after the
        ''' parameterless constructor RecordType holds the enum's zero value and RecordId is
        ''' Nothing.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=7)>  _
        Public RecordType As SollaNix.PCRAPI.TALVINORRecordType
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=8)>  _
        Public RecordId As String
        
        ''' <summary>
        ''' Boolean fields default to False when left unset, and False is then sent to the service.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=9)>  _
        Public DirectionOutgoing As Boolean
        
        ''' <summary>
        ''' Date is a value type and cannot be Nothing; left unset, ActDateTime stays at
        ''' Date.MinValue and that value is serialized.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=10)>  _
        Public ActDateTime As Date
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=11)>  _
        Public CreateActivityOnlyForRecordId As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Arguments are positional and follow the Order sequence. Because six of them in a row are
        ''' strings, swapping two, such as ToAddresses and CCAddresses, still compiles, so named
        ''' arguments are the safer way to call it.
        ''' </summary>
        Public Sub New(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal Subject As String, ByVal Body As String, ByVal FromAddress As String, ByVal ToAddresses As String, ByVal CCAddresses As String, ByVal BCCAddresses As String, ByVal RecordType As SollaNix.PCRAPI.TALVINORRecordType, ByVal RecordId As String, ByVal DirectionOutgoing As Boolean, ByVal ActDateTime As Date, ByVal CreateActivityOnlyForRecordId As Boolean)
            MyBase.New
            Me.Credentials = Credentials
            Me.Subject = Subject
            Me.Body = Body
            Me.FromAddress = FromAddress
            Me.ToAddresses = ToAddresses
            Me.CCAddresses = CCAddresses
            Me.BCCAddresses = BCCAddresses
            Me.RecordType = RecordType
            Me.RecordId = RecordId
            Me.DirectionOutgoing = DirectionOutgoing
            Me.ActDateTime = ActDateTime
            Me.CreateActivityOnlyForRecordId = CreateActivityOnlyForRecordId
        End Sub
    End Class
    
    ''' <summary>
    ''' Wrapped under CreateCampaignAnalytic, with ten body members at Order 0 through 9:
    ''' credentials, a campaign id, then the parts of one email.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="CreateCampaignAnalytic", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class CreateCampaignAnalyticRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As SollaNix.PCRAPI.Credentials
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1)>  _
        Public CampaignId As String
        
        ''' <summary>
        ''' Headers is a single raw string; this class does not parse or check it.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=2)>  _
        Public Headers As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=3)>  _
        Public Subject As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=4)>  _
        Public Body As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=5)>  _
        Public FromAddress As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=6)>  _
        Public ToAddresses As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=7)>  _
        Public CCAddresses As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=8)>  _
        Public BCCAddresses As String
        
        ''' <summary>
        ''' Like ActDateTime above, EmailDateTime cannot be Nothing and defaults to Date.MinValue.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=9)>  _
        Public EmailDateTime As Date
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Eight of the ten arguments are strings in Order sequence, so a swapped pair compiles
        ''' unnoticed; named arguments avoid that.
        ''' </summary>
        Public Sub New(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal CampaignId As String, ByVal Headers As String, ByVal Subject As String, ByVal Body As String, ByVal FromAddress As String, ByVal ToAddresses As String, ByVal CCAddresses As String, ByVal BCCAddresses As String, ByVal EmailDateTime As Date)
            MyBase.New
            Me.Credentials = Credentials
            Me.CampaignId = CampaignId
            Me.Headers = Headers
            Me.Subject = Subject
            Me.Body = Body
            Me.FromAddress = FromAddress
            Me.ToAddresses = ToAddresses
            Me.CCAddresses = CCAddresses
            Me.BCCAddresses = BCCAddresses
            Me.EmailDateTime = EmailDateTime
        End Sub
    End Class
    
    ''' <summary>
    ''' Wrapped under DeleteRecord: credentials plus the type and id of the one record to remove.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="DeleteRecord", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class DeleteRecordRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As SollaNix.PCRAPI.Credentials
        
        ''' <summary>
        ''' RecordType picks which kind of record RecordId refers to; both travel together, and an
        ''' unset RecordType is sent as the enum's zero value.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1)>  _
        Public RecordType As SollaNix.PCRAPI.TALVINORRecordType
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=2)>  _
        Public RecordId As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores all three values without checks, so an empty or Nothing RecordId reaches the
        ''' service as is.
        ''' </summary>
        Public Sub New(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal RecordType As SollaNix.PCRAPI.TALVINORRecordType, ByVal RecordId As String)
            MyBase.New
            Me.Credentials = Credentials
            Me.RecordType = RecordType
            Me.RecordId = RecordId
        End Sub
    End Class
    
    ''' <summary>
    ''' Wrapped under GetFormLetter: credentials, the form letter id and an IdSet, in that element
    ''' order.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetFormLetter", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class GetFormLetterRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As SollaNix.PCRAPI.Credentials
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1)>  _
        Public FormLetterId As String
        
        ''' <summary>
        ''' IdSet is written as one nested element; its content is whatever that type defines, and
        ''' this class passes it through unchanged.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=2)>  _
        Public IdSet As SollaNix.PCRAPI.IdSet
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal FormLetterId As String, ByVal IdSet As SollaNix.PCRAPI.IdSet)
            MyBase.New
            Me.Credentials = Credentials
            Me.FormLetterId = FormLetterId
            Me.IdSet = IdSet
        End Sub
    End Class
    
    ''' <summary>
    ''' The three template requests (position, sendout, placement) share one field layout; only the
    ''' wrapper name chosen here selects which operation the service runs.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetPositionTemplate", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class GetPositionTemplateRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As SollaNix.PCRAPI.Credentials
        
        ''' <summary>
        ''' TemplateId is a free string with no format check in this class.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1)>  _
        Public TemplateId As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=2)>  _
        Public IdSet As SollaNix.PCRAPI.IdSet
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Assigns the three fields in Order sequence; the IdSet reference is stored, not copied.
        ''' </summary>
        Public Sub New(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal TemplateId As String, ByVal IdSet As SollaNix.PCRAPI.IdSet)
            MyBase.New
            Me.Credentials = Credentials
            Me.TemplateId = TemplateId
            Me.IdSet = IdSet
        End Sub
    End Class
    
    ''' <summary>
    ''' Same layout as GetPositionTemplateRequest, wrapped under GetSendoutTemplate instead.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetSendoutTemplate", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class GetSendoutTemplateRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As SollaNix.PCRAPI.Credentials
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1)>  _
        Public TemplateId As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=2)>  _
        Public IdSet As SollaNix.PCRAPI.IdSet
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Like the other template constructors, it stores its arguments unchanged, including
        ''' Nothing.
        ''' </summary>
        Public Sub New(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal TemplateId As String, ByVal IdSet As SollaNix.PCRAPI.IdSet)
            MyBase.New
            Me.Credentials = Credentials
            Me.TemplateId = TemplateId
            Me.IdSet = IdSet
        End Sub
    End Class
    
    ''' <summary>
    ''' Same layout as the two template requests above, wrapped under GetPlacementTemplate.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetPlacementTemplate", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class GetPlacementTemplateRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As SollaNix.PCRAPI.Credentials
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1)>  _
        Public TemplateId As String
        
        ''' <summary>
        ''' IdSet is the last element in the body, at Order 2, after credentials and the template
        ''' id.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=2)>  _
        Public IdSet As SollaNix.PCRAPI.IdSet
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The IdSet reference is kept as passed, so later changes by the caller reach this
        ''' message.
        ''' </summary>
        Public Sub New(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal TemplateId As String, ByVal IdSet As SollaNix.PCRAPI.IdSet)
            MyBase.New
            Me.Credentials = Credentials
            Me.TemplateId = TemplateId
            Me.IdSet = IdSet
        End Sub
    End Class
End Namespace

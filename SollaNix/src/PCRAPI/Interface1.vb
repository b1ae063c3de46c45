' Defines the wrapped message bodies that a client and service exchange to open placement and
' interview records and to search company, candidate, position, placement and interview records. A
' caller builds a Request object through its full constructor; the service framework then writes
' each body member inside a wrapper element named by WrapperName, in ascending Order. The reply is
' read back into the matching Response class. To do that, the serializer first creates an empty
' instance with the parameterless constructor and then sets its public fields. No class holds
' shared state or runs logic beyond assigning fields, so each instance is only as valid as the
' values put into it.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports Microsoft.VisualBasic

Namespace PCRAPI
    
    ''' <summary>
    ''' Reply body for opening a placement record, wrapped in an OpenPlacementRecordResponse element
    ''' with an empty namespace. DebuggerStepThrough makes the debugger step over these members
    ''' rather than into them. EditorBrowsable Advanced lets code editors leave the class out of
    ''' default completion lists.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="OpenPlacementRecordResponse", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class OpenPlacementRecordResponse
        
        ''' <summary>
        ''' The name is bracketed because Return is a Visual Basic keyword, and the field still maps
        ''' to a body element named Return. It comes first (Order 0), ahead of the record array. A
        ''' freshly constructed instance holds False.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public [Return] As Boolean
        
        ''' <summary>
        ''' When XmlSerializer formats the message, the array becomes one PlacementRecord element
        ''' with one unqualified child element per PlacementField. IsNullable False means a Nothing
        ''' entry is not written as an explicit nil element.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1),  _
         System.Xml.Serialization.XmlArrayAttribute(),  _
         System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public PlacementRecord() As PlacementField
        
        ''' <summary>
        ''' The serializer needs this public parameterless constructor to create an empty instance
        ''' before it fills the fields. Afterwards Return is False and PlacementRecord is Nothing
        ''' until set.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Arrays are reference types, so PlacementRecord keeps the caller's array rather than a
        ''' copy. Any change the caller makes to it before the message is written ends up in the
        ''' message.
        ''' </summary>
        Public Sub New(ByVal [Return] As Boolean, ByVal PlacementRecord() As PlacementField)
            MyBase.New
            Me.Return = [Return]
            Me.PlacementRecord = PlacementRecord
        End Sub
    End Class
    
    ''' <summary>
    ''' The request wrapper uses the bare operation name OpenInterviewRecord, while its reply uses
    ''' OpenInterviewRecordResponse. Class names and wire element names therefore differ, and a
    ''' rename must change WrapperName, not the class name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="OpenInterviewRecord", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class OpenInterviewRecordRequest
        
        ''' <summary>
        ''' Credentials is at Order 0 in every request class in this file, so it is always the first
        ''' element inside the wrapper.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As Credentials
        
        ''' <summary>
        ''' No check is made here, so Nothing, an empty string or any other text is sent exactly as
        ''' assigned.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1)>  _
        Public RecordId As String
        
        ''' <summary>
        ''' The request carries interview field data alongside RecordId. Like the reply arrays, it
        ''' is written as one wrapper element holding unqualified InterviewField items.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=2),  _
         System.Xml.Serialization.XmlArrayAttribute(),  _
         System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public InterviewRecord() As InterviewField
        
        ''' <summary>
        ''' Lets the serializer build an empty request. Credentials, RecordId and InterviewRecord
        ''' all start as Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The parameters follow the same sequence as the Order values 0 to 2, so positional
        ''' arguments line up with the wire order.
        ''' </summary>
        Public Sub New(ByVal Credentials As Credentials, ByVal RecordId As String, ByVal InterviewRecord() As InterviewField)
            MyBase.New
            Me.Credentials = Credentials
            Me.RecordId = RecordId
            Me.InterviewRecord = InterviewRecord
        End Sub
    End Class
    
    ''' <summary>
    ''' Same shape as OpenPlacementRecordResponse, with a Boolean Return at Order 0 followed by an
    ''' InterviewField array at Order 1 instead of PlacementField.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="OpenInterviewRecordResponse", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class OpenInterviewRecordResponse
        
        ''' <summary>
        ''' Bracketed for the same keyword reason. A new instance holds False until the serializer
        ''' or constructor sets it.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public [Return] As Boolean
        
        ''' <summary>
        ''' Null entries are not written as nil elements because IsNullable is False. Each item is
        ''' an unqualified element inside the InterviewRecord wrapper.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1),  _
         System.Xml.Serialization.XmlArrayAttribute(),  _
         System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public InterviewRecord() As InterviewField
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The array reference is stored as passed, so the response and the caller share one array.
        ''' </summary>
        Public Sub New(ByVal [Return] As Boolean, ByVal InterviewRecord() As InterviewField)
            MyBase.New
            Me.Return = [Return]
            Me.InterviewRecord = InterviewRecord
        End Sub
    End Class
    
    ''' <summary>
    ''' Plain company search request with seven body members at Orders 0 through 6. Elements are
    ''' written by Order, not by declaration position, so a reordering here has to match what the
    ''' service expects.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="SearchCompanyRecords", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class SearchCompanyRecordsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As Credentials
        
        ''' <summary>
        ''' Keywords at Order 1 and Query at Order 2 are separate string elements. Either may be
        ''' Nothing, because nothing here requires a value.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1)>  _
        Public Keywords As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=2)>  _
        Public Query As String
        
        ''' <summary>
        ''' Page and ItemsPerPage are value types, so an instance made by the parameterless
        ''' constructor sends 0 for both. No range check is applied before sending.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=3)>  _
        Public Page As Integer
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=4)>  _
        Public ItemsPerPage As Integer
        
        ''' <summary>
        ''' OrderBy is typed as CompanyFieldList, which keeps the sort choice to that type's values
        ''' rather than free text.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=5)>  _
        Public OrderBy As CompanyFieldList
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=6)>  _
        Public SearchFlags As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Parameter order matches the Order numbers 0 to 6, so Credentials, Keywords, Query, Page,
        ''' ItemsPerPage, OrderBy and SearchFlags map in sequence.
        ''' </summary>
        Public Sub New(ByVal Credentials As Credentials, ByVal Keywords As String, ByVal Query As String, ByVal Page As Integer, ByVal ItemsPerPage As Integer, ByVal OrderBy As CompanyFieldList, ByVal SearchFlags As String)
            MyBase.New
            Me.Credentials = Credentials
            Me.Keywords = Keywords
            Me.Query = Query
            Me.Page = Page
            Me.ItemsPerPage = ItemsPerPage
            Me.OrderBy = OrderBy
            Me.SearchFlags = SearchFlags
        End Sub
    End Class
    
    ''' <summary>
    ''' Extended company search. OrderByDirection is inserted at Order 6, which pushes SearchFlags
    ''' from 6 to 7, and a CompanyRecords array is added at 8. For example, SearchFlags is the
    ''' seventh element in a SearchCompanyRecords body but the eighth in a SearchCompanyRecordsEx
    ''' body.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="SearchCompanyRecordsEx", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class SearchCompanyRecordsExRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As Credentials
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1)>  _
        Public Keywords As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=2)>  _
        Public Query As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=3)>  _
        Public Page As Integer
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=4)>  _
        Public ItemsPerPage As Integer
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=5)>  _
        Public OrderBy As CompanyFieldList
        
        ''' <summary>
        ''' OrderByDirection is a value-typed member, so it always produces an element. A
        ''' default-constructed request sends that type's default value.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=6)>  _
        Public OrderByDirection As OrderByDirection
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=7)>  _
        Public SearchFlags As String
        
        ''' <summary>
        ''' This is the only array in the company Ex request. It is written as a CompanyRecords
        ''' wrapper element with unqualified CompanyRecord children, and Nothing entries are left
        ''' out of nil marking.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=8),  _
         System.Xml.Serialization.XmlArrayAttribute(),  _
         System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public CompanyRecords() As CompanyRecord
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Nine parameters in Order sequence. CompanyRecords is stored by reference, like every
        ''' array assignment in this file.
        ''' </summary>
        Public Sub New(ByVal Credentials As Credentials, ByVal Keywords As String, ByVal Query As String, ByVal Page As Integer, ByVal ItemsPerPage As Integer, ByVal OrderBy As CompanyFieldList, ByVal OrderByDirection As OrderByDirection, ByVal SearchFlags As String, ByVal CompanyRecords() As CompanyRecord)
            MyBase.New
            Me.Credentials = Credentials
            Me.Keywords = Keywords
            Me.Query = Query
            Me.Page = Page
            Me.ItemsPerPage = ItemsPerPage
            Me.OrderBy = OrderBy
            Me.OrderByDirection = OrderByDirection
            Me.SearchFlags = SearchFlags
            Me.CompanyRecords = CompanyRecords
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply to the extended company search. TotalFound at Order 0 precedes the CompanyRecords
    ''' array at Order 1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="SearchCompanyRecordsExResponse", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class SearchCompanyRecordsExResponse
        
        ''' <summary>
        ''' TotalFound is a separate element from CompanyRecords. Nothing in this class ties it to
        ''' CompanyRecords.Length, so code that pages through results reads each value
        ''' independently.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public TotalFound As Integer
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1),  _
         System.Xml.Serialization.XmlArrayAttribute(),  _
         System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public CompanyRecords() As CompanyRecord
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Fills both members directly. A caller building a response by hand is responsible for
        ''' keeping TotalFound and the array consistent.
        ''' </summary>
        Public Sub New(ByVal TotalFound As Integer, ByVal CompanyRecords() As CompanyRecord)
            MyBase.New
            Me.TotalFound = TotalFound
            Me.CompanyRecords = CompanyRecords
        End Sub
    End Class
    
    ''' <summary>
    ''' Candidate counterpart of SearchCompanyRecordsRequest. It has the same seven members at
    ''' Orders 0 to 6, but OrderBy is a CandidateFieldList.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="SearchCandidateRecords", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class SearchCandidateRecordsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As Credentials
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1)>  _
        Public Keywords As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=2)>  _
        Public Query As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=3)>  _
        Public Page As Integer
        
        ''' <summary>
        ''' A default-constructed request sends 0 for both Page and ItemsPerPage, because Integer
        ''' fields start at 0.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=4)>  _
        Public ItemsPerPage As Integer
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=5)>  _
        Public OrderBy As CandidateFieldList
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=6)>  _
        Public SearchFlags As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Credentials As Credentials, ByVal Keywords As String, ByVal Query As String, ByVal Page As Integer, ByVal ItemsPerPage As Integer, ByVal OrderBy As CandidateFieldList, ByVal SearchFlags As String)
            MyBase.New
            Me.Credentials = Credentials
            Me.Keywords = Keywords
            Me.Query = Query
            Me.Page = Page
            Me.ItemsPerPage = ItemsPerPage
            Me.OrderBy = OrderBy
            Me.SearchFlags = SearchFlags
        End Sub
    End Class
    
    ''' <summary>
    ''' Extended candidate search. It follows the company Ex layout, with OrderByDirection at 6,
    ''' SearchFlags at 7 and a CandidateRecord array at 8.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="SearchCandidateRecordsEx", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class SearchCandidateRecordsExRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As Credentials
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1)>  _
        Public Keywords As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=2)>  _
        Public Query As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=3)>  _
        Public Page As Integer
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=4)>  _
        Public ItemsPerPage As Integer
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=5)>  _
        Public OrderBy As CandidateFieldList
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=6)>  _
        Public OrderByDirection As OrderByDirection
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=7)>  _
        Public SearchFlags As String
        
        ''' <summary>
        ''' Written as a CandidateRecords wrapper with unqualified CandidateRecord items.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=8),  _
         System.Xml.Serialization.XmlArrayAttribute(),  _
         System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public CandidateRecords() As CandidateRecord
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Credentials As Credentials, ByVal Keywords As String, ByVal Query As String, ByVal Page As Integer, ByVal ItemsPerPage As Integer, ByVal OrderBy As CandidateFieldList, ByVal OrderByDirection As OrderByDirection, ByVal SearchFlags As String, ByVal CandidateRecords() As CandidateRecord)
            MyBase.New
            Me.Credentials = Credentials
            Me.Keywords = Keywords
            Me.Query = Query
            Me.Page = Page
            Me.ItemsPerPage = ItemsPerPage
            Me.OrderBy = OrderBy
            Me.OrderByDirection = OrderByDirection
            Me.SearchFlags = SearchFlags
            Me.CandidateRecords = CandidateRecords
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply to the extended candidate search: TotalFound first, then the CandidateRecord array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="SearchCandidateRecordsExResponse", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class SearchCandidateRecordsExResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public TotalFound As Integer
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1),  _
         System.Xml.Serialization.XmlArrayAttribute(),  _
         System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public CandidateRecords() As CandidateRecord
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the array reference and the count as given, without checking them against each
        ''' other.
        ''' </summary>
        Public Sub New(ByVal TotalFound As Integer, ByVal CandidateRecords() As CandidateRecord)
            MyBase.New
            Me.TotalFound = TotalFound
            Me.CandidateRecords = CandidateRecords
        End Sub
    End Class
    
    ''' <summary>
    ''' Position counterpart of the plain search request. OrderBy is a PositionFieldList, and the
    ''' other members sit at the same Orders as the company and candidate variants.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="SearchPositionRecords", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class SearchPositionRecordsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As Credentials
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1)>  _
        Public Keywords As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=2)>  _
        Public Query As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=3)>  _
        Public Page As Integer
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=4)>  _
        Public ItemsPerPage As Integer
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=5)>  _
        Public OrderBy As PositionFieldList
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=6)>  _
        Public SearchFlags As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Credentials As Credentials, ByVal Keywords As String, ByVal Query As String, ByVal Page As Integer, ByVal ItemsPerPage As Integer, ByVal OrderBy As PositionFieldList, ByVal SearchFlags As String)
            MyBase.New
            Me.Credentials = Credentials
            Me.Keywords = Keywords
            Me.Query = Query
            Me.Page = Page
            Me.ItemsPerPage = ItemsPerPage
            Me.OrderBy = OrderBy
            Me.SearchFlags = SearchFlags
        End Sub
    End Class
    
    ''' <summary>
    ''' Extended position search. OrderByDirection at Order 6 shifts SearchFlags to 7, and
    ''' PositionRecords at 8 is the only array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="SearchPositionRecordsEx", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class SearchPositionRecordsExRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As Credentials
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1)>  _
        Public Keywords As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=2)>  _
        Public Query As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=3)>  _
        Public Page As Integer
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=4)>  _
        Public ItemsPerPage As Integer
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=5)>  _
        Public OrderBy As PositionFieldList
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=6)>  _
        Public OrderByDirection As OrderByDirection
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=7)>  _
        Public SearchFlags As String
        
        ''' <summary>
        ''' A PositionRecords wrapper element holds one unqualified PositionRecord element per array
        ''' entry.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=8),  _
         System.Xml.Serialization.XmlArrayAttribute(),  _
         System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public PositionRecords() As PositionRecord
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Credentials As Credentials, ByVal Keywords As String, ByVal Query As String, ByVal Page As Integer, ByVal ItemsPerPage As Integer, ByVal OrderBy As PositionFieldList, ByVal OrderByDirection As OrderByDirection, ByVal SearchFlags As String, ByVal PositionRecords() As PositionRecord)
            MyBase.New
            Me.Credentials = Credentials
            Me.Keywords = Keywords
            Me.Query = Query
            Me.Page = Page
            Me.ItemsPerPage = ItemsPerPage
            Me.OrderBy = OrderBy
            Me.OrderByDirection = OrderByDirection
            Me.SearchFlags = SearchFlags
            Me.PositionRecords = PositionRecords
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply to the extended position search, with TotalFound at Order 0 and the PositionRecord
    ''' array at Order 1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="SearchPositionRecordsExResponse", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class SearchPositionRecordsExResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public TotalFound As Integer
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1),  _
         System.Xml.Serialization.XmlArrayAttribute(),  _
         System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public PositionRecords() As PositionRecord
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal TotalFound As Integer, ByVal PositionRecords() As PositionRecord)
            MyBase.New
            Me.TotalFound = TotalFound
            Me.PositionRecords = PositionRecords
        End Sub
    End Class
    
    ''' <summary>
    ''' Placement search has no Keywords member. Query therefore sits at Order 1 and Page,
    ''' ItemsPerPage, OrderBy and SearchFlags each sit one Order lower than in the company search,
    ''' ending at 5.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="SearchPlacementRecords", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class SearchPlacementRecordsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As Credentials
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1)>  _
        Public Query As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=2)>  _
        Public Page As Integer
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=3)>  _
        Public ItemsPerPage As Integer
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=4)>  _
        Public OrderBy As PlacementFieldList
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=5)>  _
        Public SearchFlags As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Six parameters, with no Keywords argument. Passing arguments positionally in the company
        ''' search's sequence would shift every value by one slot.
        ''' </summary>
        Public Sub New(ByVal Credentials As Credentials, ByVal Query As String, ByVal Page As Integer, ByVal ItemsPerPage As Integer, ByVal OrderBy As PlacementFieldList, ByVal SearchFlags As String)
            MyBase.New
            Me.Credentials = Credentials
            Me.Query = Query
            Me.Page = Page
            Me.ItemsPerPage = ItemsPerPage
            Me.OrderBy = OrderBy
            Me.SearchFlags = SearchFlags
        End Sub
    End Class
    
    ''' <summary>
    ''' Extended placement search. There is no OrderByDirection and no Keywords, so SearchFlags
    ''' stays at 5 and the record array is at 6.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="SearchPlacementRecordsEx", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class SearchPlacementRecordsExRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As Credentials
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1)>  _
        Public Query As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=2)>  _
        Public Page As Integer
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=3)>  _
        Public ItemsPerPage As Integer
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=4)>  _
        Public OrderBy As PlacementFieldList
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=5)>  _
        Public SearchFlags As String
        
        ''' <summary>
        ''' Each placement record here is an array of PlacementField, so the member is an array of
        ''' arrays. The unnamed level-0 item attribute names each inner array PlacementRecord, and
        ''' the NestingLevel 1 item attribute formats the fields inside it. For example, two records
        ''' of three fields each become one PlacementRecords element holding two PlacementRecord
        ''' elements, each with three field elements.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=6),  _
         System.Xml.Serialization.XmlArrayAttribute(),  _
         System.Xml.Serialization.XmlArrayItemAttribute("PlacementRecord", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false, NestingLevel:=1)>  _
        Public PlacementRecords()() As PlacementField
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The outer and inner arrays are both stored by reference. Changes to any inner array
        ''' before sending appear in the message.
        ''' </summary>
        Public Sub New(ByVal Credentials As Credentials, ByVal Query As String, ByVal Page As Integer, ByVal ItemsPerPage As Integer, ByVal OrderBy As PlacementFieldList, ByVal SearchFlags As String, ByVal PlacementRecords()() As PlacementField)
            MyBase.New
            Me.Credentials = Credentials
            Me.Query = Query
            Me.Page = Page
            Me.ItemsPerPage = ItemsPerPage
            Me.OrderBy = OrderBy
            Me.SearchFlags = SearchFlags
            Me.PlacementRecords = PlacementRecords
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply to the extended placement search. TotalFound comes first, then the same two-level
    ''' PlacementRecords layout as the request.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="SearchPlacementRecordsExResponse", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class SearchPlacementRecordsExResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public TotalFound As Integer
        
        ''' <summary>
        ''' The same nesting rules as the request member apply. Each inner PlacementField array is
        ''' read from one PlacementRecord element, and each field from its children.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1),  _
         System.Xml.Serialization.XmlArrayAttribute(),  _
         System.Xml.Serialization.XmlArrayItemAttribute("PlacementRecord", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false, NestingLevel:=1)>  _
        Public PlacementRecords()() As PlacementField
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Keeps the jagged array as passed. An inner array left as Nothing is not written as a nil
        ''' element, because both item attributes set IsNullable False.
        ''' </summary>
        Public Sub New(ByVal TotalFound As Integer, ByVal PlacementRecords()() As PlacementField)
            MyBase.New
            Me.TotalFound = TotalFound
            Me.PlacementRecords = PlacementRecords
        End Sub
    End Class
    
    ''' <summary>
    ''' Interview search request with the same member layout as the placement search, Orders 0 to 5,
    ''' but OrderBy is an InterviewFieldList.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="SearchInterviewRecords", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class SearchInterviewRecordsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As Credentials
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1)>  _
        Public Query As String
        
        ''' <summary>
        ''' Page and ItemsPerPage default to 0 on a parameterless construction, and no check bounds
        ''' them here.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=2)>  _
        Public Page As Integer
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=3)>  _
        Public ItemsPerPage As Integer
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=4)>  _
        Public OrderBy As InterviewFieldList
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=5)>  _
        Public SearchFlags As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Six parameters matching Orders 0 to 5. Like the placement search, there is no Keywords
        ''' argument between Credentials and Query.
        ''' </summary>
        Public Sub New(ByVal Credentials As Credentials, ByVal Query As String, ByVal Page As Integer, ByVal ItemsPerPage As Integer, ByVal OrderBy As InterviewFieldList, ByVal SearchFlags As String)
            MyBase.New
            Me.Credentials = Credentials
            Me.Query = Query
            Me.Page = Page
            Me.ItemsPerPage = ItemsPerPage
            Me.OrderBy = OrderBy
            Me.SearchFlags = SearchFlags
        End Sub
    End Class
End Namespace

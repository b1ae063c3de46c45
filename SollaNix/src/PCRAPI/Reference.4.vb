' Defines request message types for System.ServiceModel operations covering rollup records, rollup
' lists, profile links, custom field definitions, a do-not-send check and configuration get/set.
' Each class only holds data. The caller fills its public fields, either one by one after the
' parameterless constructor or all at once through the full constructor. The message formatter
' then writes them inside a wrapper element named by WrapperName, in ascending Order. No class
' validates or copies its inputs, none shares state with another, and every class carries
' Credentials as body member zero.
Option Strict On
Option Explicit On


Namespace PCRAPI
    
    ''' <summary>
    ''' IsWrapped true with an empty WrapperNamespace puts every body member inside one unqualified
    ''' AddCompanyRollupRecords element, so renaming the wrapper or a field changes the XML the
    ''' service receives. DebuggerStepThrough makes the debugger step over these members, and
    ''' EditorBrowsable Advanced can hide the class from IntelliSense.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="AddCompanyRollupRecords", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class AddCompanyRollupRecordsRequest
        
        ''' <summary>
        ''' Order fixes element position in the body: Credentials is written first, then RecordId,
        ''' RollupCode, RollupDescription and CreateIfNotExists. Changing an Order value reorders
        ''' the XML.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As Credentials
        
        ''' <summary>
        ''' XmlArray with XmlArrayItem "item" serializes the array as a RecordId element holding one
        ''' unqualified item element per string, so two ids give two item children. IsNullable false
        ''' means a null entry is not written as an xsi:nil item.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1),  _
         System.Xml.Serialization.XmlArrayAttribute(),  _
         System.Xml.Serialization.XmlArrayItemAttribute("item", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public RecordId() As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=2)>  _
        Public RollupCode As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=3)>  _
        Public RollupDescription As String
        
        ''' <summary>
        ''' A Boolean is a value type, so it is always sent; after the parameterless constructor it
        ''' goes out as false.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=4)>  _
        Public CreateIfNotExists As Boolean
        
        ''' <summary>
        ''' The parameterless constructor lets the formatter create an empty instance before filling
        ''' fields during deserialization, and lets callers set fields one at a time.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Assigns each argument to the same-named field with no checks. The RecordId array
        ''' reference is stored as given, so changes the caller makes to that array before sending
        ''' show up in the message.
        ''' </summary>
        Public Sub New(ByVal Credentials As Credentials, ByVal RecordId() As String, ByVal RollupCode As String, ByVal RollupDescription As String, ByVal CreateIfNotExists As Boolean)
            MyBase.New
            Me.Credentials = Credentials
            Me.RecordId = RecordId
            Me.RollupCode = RollupCode
            Me.RollupDescription = RollupDescription
            Me.CreateIfNotExists = CreateIfNotExists
        End Sub
    End Class
    
    ''' <summary>
    ''' Same shape and member order as the company rollup request; only the wrapper name
    ''' AddCandidateRollupRecords differs, which selects the operation on the wire.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="AddCandidateRollupRecords", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class AddCandidateRollupRecordsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As Credentials
        
        ''' <summary>
        ''' Serialized as a RecordId element with one unqualified item child per id, as in the
        ''' company request.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1),  _
         System.Xml.Serialization.XmlArrayAttribute(),  _
         System.Xml.Serialization.XmlArrayItemAttribute("item", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public RecordId() As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=2)>  _
        Public RollupCode As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=3)>  _
        Public RollupDescription As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=4)>  _
        Public CreateIfNotExists As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Fills all five fields in one step; arguments are stored without copying or validation,
        ''' and a Nothing array is kept as Nothing.
        ''' </summary>
        Public Sub New(ByVal Credentials As Credentials, ByVal RecordId() As String, ByVal RollupCode As String, ByVal RollupDescription As String, ByVal CreateIfNotExists As Boolean)
            MyBase.New
            Me.Credentials = Credentials
            Me.RecordId = RecordId
            Me.RollupCode = RollupCode
            Me.RollupDescription = RollupDescription
            Me.CreateIfNotExists = CreateIfNotExists
        End Sub
    End Class
    
    ''' <summary>
    ''' Third rollup-add request, identical in members and Order to the other two and distinguished
    ''' only by the AddPositionRollupRecords wrapper.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="AddPositionRollupRecords", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class AddPositionRollupRecordsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As Credentials
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1),  _
         System.Xml.Serialization.XmlArrayAttribute(),  _
         System.Xml.Serialization.XmlArrayItemAttribute("item", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public RecordId() As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=2)>  _
        Public RollupCode As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=3)>  _
        Public RollupDescription As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=4)>  _
        Public CreateIfNotExists As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Same assignment pattern as the other rollup constructors; CreateIfNotExists is passed
        ''' through exactly as the caller supplies it.
        ''' </summary>
        Public Sub New(ByVal Credentials As Credentials, ByVal RecordId() As String, ByVal RollupCode As String, ByVal RollupDescription As String, ByVal CreateIfNotExists As Boolean)
            MyBase.New
            Me.Credentials = Credentials
            Me.RecordId = RecordId
            Me.RollupCode = RollupCode
            Me.RollupDescription = RollupDescription
            Me.CreateIfNotExists = CreateIfNotExists
        End Sub
    End Class
    
    ''' <summary>
    ''' Unlike the add requests, this one carries a single RollupCode plus two enum-typed members
    ''' instead of an id array.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetRollupList", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class GetRollupListRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As Credentials
        
        ''' <summary>
        ''' An enum field is a value type, so it is always written; with the parameterless
        ''' constructor it holds the enum's zero value.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1)>  _
        Public RecordType As TALVINORRecordType
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=2)>  _
        Public RollupCode As String
        
        ''' <summary>
        ''' IdType sits at Order 3, after RollupCode, and like RecordType is always present in the
        ''' body.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=3)>  _
        Public IdType As IdType
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the four arguments in body order, so the constructor parameter order matches the
        ''' serialized element order.
        ''' </summary>
        Public Sub New(ByVal Credentials As Credentials, ByVal RecordType As TALVINORRecordType, ByVal RollupCode As String, ByVal IdType As IdType)
            MyBase.New
            Me.Credentials = Credentials
            Me.RecordType = RecordType
            Me.RollupCode = RollupCode
            Me.IdType = IdType
        End Sub
    End Class
    
    ''' <summary>
    ''' Wraps its members in a GetProfileLink element; both identifying values are plain strings
    ''' with no format enforced here.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetProfileLink", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class GetProfileLinkRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As Credentials
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1)>  _
        Public ProfileName As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=2)>  _
        Public CandidateId As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Copies the three arguments into the fields; either string may be Nothing and is kept
        ''' that way.
        ''' </summary>
        Public Sub New(ByVal Credentials As Credentials, ByVal ProfileName As String, ByVal CandidateId As String)
            MyBase.New
            Me.Credentials = Credentials
            Me.ProfileName = ProfileName
            Me.CandidateId = CandidateId
        End Sub
    End Class
    
    ''' <summary>
    ''' Pairs a TALVINORRecordType with a free-text Filter string under the
    ''' GetCustomFieldDefinitions wrapper.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetCustomFieldDefinitions", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class GetCustomFieldDefinitionsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As Credentials
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1)>  _
        Public RecordType As TALVINORRecordType
        
        ''' <summary>
        ''' Filter is an unchecked string at Order 2; whatever the caller sets, including Nothing,
        ''' is handed to the formatter as is.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=2)>  _
        Public Filter As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Credentials As Credentials, ByVal RecordType As TALVINORRecordType, ByVal Filter As String)
            MyBase.New
            Me.Credentials = Credentials
            Me.RecordType = RecordType
            Me.Filter = Filter
        End Sub
    End Class
    
    ''' <summary>
    ''' Carries only Credentials and a string array under the CheckDoNotSendList wrapper.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="CheckDoNotSendList", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class CheckDoNotSendListRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As Credentials
        
        ''' <summary>
        ''' Each address becomes its own unqualified item element inside EmailAddresses, and a null
        ''' entry is not written as an xsi:nil item.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1),  _
         System.Xml.Serialization.XmlArrayAttribute(),  _
         System.Xml.Serialization.XmlArrayItemAttribute("item", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public EmailAddresses() As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Credentials As Credentials, ByVal EmailAddresses() As String)
            MyBase.New
            Me.Credentials = Credentials
            Me.EmailAddresses = EmailAddresses
        End Sub
    End Class
    
    ''' <summary>
    ''' Sends an array of Configuration values rather than strings under the GetConfigurations
    ''' wrapper.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetConfigurations", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class GetConfigurationsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As Credentials
        
        ''' <summary>
        ''' XmlArrayItem has no element name here, so each entry is written under the default name
        ''' taken from the Configuration type rather than item.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1),  _
         System.Xml.Serialization.XmlArrayAttribute(),  _
         System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public ConfigurationArray() As Configuration
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Credentials As Credentials, ByVal ConfigurationArray() As Configuration)
            MyBase.New
            Me.Credentials = Credentials
            Me.ConfigurationArray = ConfigurationArray
        End Sub
    End Class
    
    ''' <summary>
    ''' Carries two arrays: Configuration entries at Order 1 and string values at Order 2, under the
    ''' SetConfigurations wrapper.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="SetConfigurations", WrapperNamespace:="", IsWrapped:=true)>  _
    Public Class SetConfigurationsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public Credentials As Credentials
        
        ''' <summary>
        ''' Uses the same unnamed item mapping as GetConfigurationsRequest, so its entries serialize
        ''' under the Configuration type's default element name.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1),  _
         System.Xml.Serialization.XmlArrayAttribute(),  _
         System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public ConfigurationArray() As Configuration
        
        ''' <summary>
        ''' Unlike ConfigurationArray, these strings are written as unqualified item elements, and a
        ''' null entry is not written as an xsi:nil item.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=2),  _
         System.Xml.Serialization.XmlArrayAttribute(),  _
         System.Xml.Serialization.XmlArrayItemAttribute("item", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public ConfigurationValues() As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores both array references unchanged. The constructor does not compare their lengths,
        ''' so any relation between entries of the two arrays is left to the caller.
        ''' </summary>
        Public Sub New(ByVal Credentials As Credentials, ByVal ConfigurationArray() As Configuration, ByVal ConfigurationValues() As String)
            MyBase.New
            Me.Credentials = Credentials
            Me.ConfigurationArray = ConfigurationArray
            Me.ConfigurationValues = ConfigurationValues
        End Sub
    End Class
End Namespace

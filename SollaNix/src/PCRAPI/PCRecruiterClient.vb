' Exposes the remote PCRecruiter service as a client class that callers use to log on and off,
' create, open, search and delete records, log activities, move attachments, resumes and logos,
' fetch templates, and read or write configuration. Each operation appears as a pair of methods.
' The message-level method implements the contract member by handing a request object to the base
' class channel and returning the raw response. The convenience overload takes plain arguments,
' packs them into a new request, calls the contract member through the interface, and unpacks one
' or two fields of the response. Logon and LogonWithPasswordChange return a Credentials object
' through a ByRef parameter, and every convenience overload takes Credentials as its first
' argument. No method here catches exceptions, and the only state outside the channel is
' Globals.last2faCode, which both logoff paths clear.
Option Strict On
Option Explicit On

Imports System

Namespace PCRAPI
    
    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over every member of this class instead of into
    ''' it, so a breakpoint set inside a method here is the way to stop in one. The class inherits
    ''' ClientBase for channel creation, opening and closing, and implements the contract interface
    ''' itself, which is what lets each convenience overload cast Me to that interface.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class PCRecruiterClient
        Inherits System.ServiceModel.ClientBase(Of SollaNix.PCRAPI.PCRecruiter)
        Implements SollaNix.PCRAPI.PCRecruiter
        
        ''' <summary>
        ''' Uses the client endpoint configured for the PCRecruiter contract in the application
        ''' configuration file; ClientBase fails at construction when no matching endpoint, or more
        ''' than one, is found.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Picks a configured endpoint element by its name attribute and takes both the binding and
        ''' the address from that element.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Takes the binding from the named configuration element but overrides its address with
        ''' this string, which must parse as an absolute URI or construction throws.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Same as the string form, but the caller passes a ready EndpointAddress, which can also
        ''' carry an identity or address headers that a plain URI string cannot.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the endpoint entirely in code, with no configuration lookup, so the binding and
        ''' the address must both be supplied and neither comes from the configuration file.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Message-level implementation of the contract's Logon member. The request goes unchanged
        ''' to MyBase.Channel, the proxy that ClientBase creates for the contract, and the response
        ''' comes back unchanged. The prefixed name leaves the class-level name Logon to the Sub
        ''' overload below, so code holding a PCRecruiterClient reaches this method only by this
        ''' name or through the interface.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function PCRAPI_PCRecruiter_Logon(ByVal request As SollaNix.PCRAPI.LogonRequest) As SollaNix.PCRAPI.LogonResponse Implements SollaNix.PCRAPI.PCRecruiter.Logon
            ' The first call through Channel opens the client if Open has not been called, so any
            ' connection failure surfaces here as an exception rather than in the constructor.
            Return MyBase.Channel.Logon(request)
        End Function
        
        ''' <summary>
        ''' Logs on and overwrites the caller's Credentials variable with the Credentials in the
        ''' response, so after the call the variable refers to the returned object, not the one
        ''' passed in.
        ''' </summary>
        Public Overloads Sub Logon(ByRef Credentials As SollaNix.PCRAPI.Credentials)
            Dim inValue As SollaNix.PCRAPI.LogonRequest = New SollaNix.PCRAPI.LogonRequest()
            inValue.Credentials = Credentials
            ' Casting Me to the interface dispatches to PCRAPI_PCRecruiter_Logon; a plain call to
            ' Logon on Me would resolve back to this Sub, because the interface member is not
            ' exposed under that name on the class.
            Dim retVal As SollaNix.PCRAPI.LogonResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).Logon(inValue)
            ' This assignment runs only after the call returns, so if the call throws the caller
            ' keeps the reference they passed in; if the response carries Nothing, the caller's
            ' variable becomes Nothing.
            Credentials = retVal.Credentials
        End Sub
        
        ''' <summary>
        ''' Implements the contract member under its own name; the convenience overload below shares
        ''' that name but has a different parameter list, so Overloads lets both exist and the
        ''' interface cast picks this one.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function LogonWithPasswordChange(ByVal request As SollaNix.PCRAPI.LogonWithPasswordChangeRequest) As SollaNix.PCRAPI.LogonResponse Implements SollaNix.PCRAPI.PCRecruiter.LogonWithPasswordChange
            Return MyBase.Channel.LogonWithPasswordChange(request)
        End Function
        
        ''' <summary>
        ''' Sends the current Credentials together with NewPassword and, as Logon does, replaces the
        ''' caller's Credentials with the ones in the response. The reply type is LogonResponse for
        ''' both logon paths, so each hands back Credentials in the same shape.
        ''' </summary>
        Public Overloads Sub LogonWithPasswordChange(ByRef Credentials As SollaNix.PCRAPI.Credentials, ByVal NewPassword As String)
            Dim inValue As SollaNix.PCRAPI.LogonWithPasswordChangeRequest = New SollaNix.PCRAPI.LogonWithPasswordChangeRequest()
            inValue.Credentials = Credentials
            inValue.NewPassword = NewPassword
            ' The request object is built fresh for each call and holds the password only for the
            ' length of this call in this method.
            Dim retVal As SollaNix.PCRAPI.LogonResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).LogonWithPasswordChange(inValue)
            Credentials = retVal.Credentials
        End Sub
        
        ''' <summary>
        ''' Clears Globals.last2faCode before forwarding, so the field is emptied even when the
        ''' remote logoff then fails or throws. No other implementing method in this class touches
        ''' state outside the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function PCRAPI_PCRecruiter_Logoff(ByVal request As SollaNix.PCRAPI.LogoffRequest) As SollaNix.PCRAPI.LogoffResponse Implements SollaNix.PCRAPI.PCRecruiter.Logoff
            Globals.last2faCode = ""
            Return MyBase.Channel.Logoff(request)
        End Function
        
        ''' <summary>
        ''' Returns the service's Boolean from the Return field. Globals.last2faCode is cleared here
        ''' and again in PCRAPI_PCRecruiter_Logoff, which the cast below reaches, so the field ends
        ''' up empty whichever of the two entry points is used.
        ''' </summary>
        Public Overloads Function Logoff(ByVal Credentials As SollaNix.PCRAPI.Credentials) As Boolean
            Globals.last2faCode = ""
            Dim inValue As SollaNix.PCRAPI.LogoffRequest = New SollaNix.PCRAPI.LogoffRequest()
            inValue.Credentials = Credentials
            ' The interface call sends the request through PCRAPI_PCRecruiter_Logoff; the client
            ' object is not closed or disposed by logging off, so the same instance stays usable
            ' for a later Logon.
            Dim retVal As SollaNix.PCRAPI.LogoffResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).Logoff(inValue)
            ' Return is bracketed because it is a Visual Basic keyword used here as a member name
            ' of the response type; the same form appears in every method that reads that field.
            Return retVal.[Return]
        End Function
        
        ''' <summary>
        ''' Forwards the whole request message to the channel and returns the whole reply; callers
        ''' that need fields of the response other than RecordId use this form instead of the
        ''' overload below.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function CreateCompanyRecord(ByVal request As SollaNix.PCRAPI.CreateCompanyRecordRequest) As SollaNix.PCRAPI.CreateCompanyRecordResponse Implements SollaNix.PCRAPI.PCRecruiter.CreateCompanyRecord
            Return MyBase.Channel.CreateCompanyRecord(request)
        End Function
        
        ''' <summary>
        ''' Creates one company record from a CompanyRecord and returns the new record's identifier,
        ''' taken from RecordId of the response. Nothing is written back into the CompanyRecord
        ''' argument, so any values the service fills in are not visible through it.
        ''' </summary>
        Public Overloads Function CreateCompanyRecord(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal CompanyRecord As SollaNix.PCRAPI.CompanyRecord) As String
            Dim inValue As SollaNix.PCRAPI.CreateCompanyRecordRequest = New SollaNix.PCRAPI.CreateCompanyRecordRequest()
            inValue.Credentials = Credentials
            inValue.CompanyRecord = CompanyRecord
            ' Going through the interface rather than calling the message-level overload by name
            ' keeps one path for every call, so code added to an implementing method also runs for
            ' wrapper calls, as the Logoff pair shows.
            Dim retVal As SollaNix.PCRAPI.CreateCompanyRecordResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).CreateCompanyRecord(inValue)
            Return retVal.RecordId
        End Function
        
        ''' <summary>
        ''' Message-level form of candidate creation; request and reply pass through unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function CreateCandidateRecord(ByVal request As SollaNix.PCRAPI.CreateCandidateRecordRequest) As SollaNix.PCRAPI.CreateCandidateRecordResponse Implements SollaNix.PCRAPI.PCRecruiter.CreateCandidateRecord
            Return MyBase.Channel.CreateCandidateRecord(request)
        End Function
        
        ''' <summary>
        ''' Creates one candidate record and returns its identifier string; the CandidateRecord
        ''' argument is passed in and not updated afterwards.
        ''' </summary>
        Public Overloads Function CreateCandidateRecord(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal CandidateRecord As SollaNix.PCRAPI.CandidateRecord) As String
            Dim inValue As SollaNix.PCRAPI.CreateCandidateRecordRequest = New SollaNix.PCRAPI.CreateCandidateRecordRequest()
            inValue.Credentials = Credentials
            inValue.CandidateRecord = CandidateRecord
            Dim retVal As SollaNix.PCRAPI.CreateCandidateRecordResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).CreateCandidateRecord(inValue)
            Return retVal.RecordId
        End Function
        
        ''' <summary>
        ''' Message-level form of position creation; request and reply pass through unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function CreatePositionRecord(ByVal request As SollaNix.PCRAPI.CreatePositionRecordRequest) As SollaNix.PCRAPI.CreatePositionRecordResponse Implements SollaNix.PCRAPI.PCRecruiter.CreatePositionRecord
            Return MyBase.Channel.CreatePositionRecord(request)
        End Function
        
        ''' <summary>
        ''' Creates one position record and returns the identifier string read from RecordId of the
        ''' response.
        ''' </summary>
        Public Overloads Function CreatePositionRecord(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal PositionRecord As SollaNix.PCRAPI.PositionRecord) As String
            Dim inValue As SollaNix.PCRAPI.CreatePositionRecordRequest = New SollaNix.PCRAPI.CreatePositionRecordRequest()
            inValue.Credentials = Credentials
            inValue.PositionRecord = PositionRecord
            Dim retVal As SollaNix.PCRAPI.CreatePositionRecordResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).CreatePositionRecord(inValue)
            Return retVal.RecordId
        End Function
        
        ''' <summary>
        ''' Message-level form for perm placements; the request carries the field array as given.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function CreatePermPlacementRecord(ByVal request As SollaNix.PCRAPI.CreatePermPlacementRecordRequest) As SollaNix.PCRAPI.CreatePermPlacementRecordResponse Implements SollaNix.PCRAPI.PCRecruiter.CreatePermPlacementRecord
            Return MyBase.Channel.CreatePermPlacementRecord(request)
        End Function
        
        ''' <summary>
        ''' Perm placements travel as an array of PermPlacementField values instead of a single
        ''' record object. The array is placed in the request as given, with no check here for
        ''' Nothing or an empty array.
        ''' </summary>
        Public Overloads Function CreatePermPlacementRecord(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal PermPlacementRecord() As SollaNix.PCRAPI.PermPlacementField) As String
            Dim inValue As SollaNix.PCRAPI.CreatePermPlacementRecordRequest = New SollaNix.PCRAPI.CreatePermPlacementRecordRequest()
            inValue.Credentials = Credentials
            inValue.PermPlacementRecord = PermPlacementRecord
            Dim retVal As SollaNix.PCRAPI.CreatePermPlacementRecordResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).CreatePermPlacementRecord(inValue)
            Return retVal.RecordId
        End Function
        
        ''' <summary>
        ''' Message-level form for contractor placements; the request carries the field array as
        ''' given.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function CreateContractorPlacementRecord(ByVal request As SollaNix.PCRAPI.CreateContractorPlacementRecordRequest) As SollaNix.PCRAPI.CreateContractorPlacementRecordResponse Implements SollaNix.PCRAPI.PCRecruiter.CreateContractorPlacementRecord
            Return MyBase.Channel.CreateContractorPlacementRecord(request)
        End Function
        
        ''' <summary>
        ''' Contractor placements use the PlacementField array, the same shape that
        ''' OpenPlacementRecord fills and SearchPlacementRecordsEx returns per record, while perm
        ''' placements use the separate PermPlacementField type.
        ''' </summary>
        Public Overloads Function CreateContractorPlacementRecord(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal PlacementRecord() As SollaNix.PCRAPI.PlacementField) As String
            Dim inValue As SollaNix.PCRAPI.CreateContractorPlacementRecordRequest = New SollaNix.PCRAPI.CreateContractorPlacementRecordRequest()
            inValue.Credentials = Credentials
            inValue.PlacementRecord = PlacementRecord
            Dim retVal As SollaNix.PCRAPI.CreateContractorPlacementRecordResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).CreateContractorPlacementRecord(inValue)
            Return retVal.RecordId
        End Function
        
        ''' <summary>
        ''' Message-level form for interviews; request and reply pass through unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function CreateInterviewRecord(ByVal request As SollaNix.PCRAPI.CreateInterviewRecordRequest) As SollaNix.PCRAPI.CreateInterviewRecordResponse Implements SollaNix.PCRAPI.PCRecruiter.CreateInterviewRecord
            Return MyBase.Channel.CreateInterviewRecord(request)
        End Function
        
        ''' <summary>
        ''' An interview record is an array of InterviewField values, the same shape
        ''' OpenInterviewRecord fills; the identifier of the new record comes back as a string.
        ''' </summary>
        Public Overloads Function CreateInterviewRecord(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal InterviewRecord() As SollaNix.PCRAPI.InterviewField) As String
            Dim inValue As SollaNix.PCRAPI.CreateInterviewRecordRequest = New SollaNix.PCRAPI.CreateInterviewRecordRequest()
            inValue.Credentials = Credentials
            inValue.InterviewRecord = InterviewRecord
            Dim retVal As SollaNix.PCRAPI.CreateInterviewRecordResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).CreateInterviewRecord(inValue)
            Return retVal.RecordId
        End Function
        
        ''' <summary>
        ''' Message-level open for companies; the reply carries both the record and the Boolean
        ''' result.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function OpenCompanyRecord(ByVal request As SollaNix.PCRAPI.OpenCompanyRecordRequest) As SollaNix.PCRAPI.OpenCompanyRecordResponse Implements SollaNix.PCRAPI.PCRecruiter.OpenCompanyRecord
            Return MyBase.Channel.OpenCompanyRecord(request)
        End Function
        
        ''' <summary>
        ''' RecordId selects the record, and the CompanyRecord argument is both sent with the
        ''' request and replaced by the response's CompanyRecord. The Boolean comes from the Return
        ''' field, read separately from the record.
        ''' </summary>
        Public Overloads Function OpenCompanyRecord(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal RecordId As String, ByRef CompanyRecord As SollaNix.PCRAPI.CompanyRecord) As Boolean
            Dim inValue As SollaNix.PCRAPI.OpenCompanyRecordRequest = New SollaNix.PCRAPI.OpenCompanyRecordRequest()
            inValue.Credentials = Credentials
            inValue.RecordId = RecordId
            ' The caller's current record goes out with the request because the contract treats
            ' this field as both input and output; passing Nothing is allowed by this method and
            ' sends no record.
            inValue.CompanyRecord = CompanyRecord
            Dim retVal As SollaNix.PCRAPI.OpenCompanyRecordResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).OpenCompanyRecord(inValue)
            ' Example: a caller passes an existing CompanyRecord; after the call the variable
            ' refers to the object in the response, and the earlier object is no longer referenced
            ' through it.
            CompanyRecord = retVal.CompanyRecord
            Return retVal.[Return]
        End Function
        
        ''' <summary>
        ''' Message-level open for candidates; request and reply pass through unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function OpenCandidateRecord(ByVal request As SollaNix.PCRAPI.OpenCandidateRecordRequest) As SollaNix.PCRAPI.OpenCandidateRecordResponse Implements SollaNix.PCRAPI.PCRecruiter.OpenCandidateRecord
            Return MyBase.Channel.OpenCandidateRecord(request)
        End Function
        
        ''' <summary>
        ''' Opens a candidate by RecordId, sending the caller's CandidateRecord out and replacing it
        ''' with the returned one; the result is the Return field of the response.
        ''' </summary>
        Public Overloads Function OpenCandidateRecord(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal RecordId As String, ByRef CandidateRecord As SollaNix.PCRAPI.CandidateRecord) As Boolean
            Dim inValue As SollaNix.PCRAPI.OpenCandidateRecordRequest = New SollaNix.PCRAPI.OpenCandidateRecordRequest()
            inValue.Credentials = Credentials
            inValue.RecordId = RecordId
            inValue.CandidateRecord = CandidateRecord
            Dim retVal As SollaNix.PCRAPI.OpenCandidateRecordResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).OpenCandidateRecord(inValue)
            ' The replacement happens whether Return is True or False, so the caller's variable
            ' always holds what the response carried once the call completes.
            CandidateRecord = retVal.CandidateRecord
            Return retVal.[Return]
        End Function
        
        ''' <summary>
        ''' Message-level open for positions; request and reply pass through unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function OpenPositionRecord(ByVal request As SollaNix.PCRAPI.OpenPositionRecordRequest) As SollaNix.PCRAPI.OpenPositionRecordResponse Implements SollaNix.PCRAPI.PCRecruiter.OpenPositionRecord
            Return MyBase.Channel.OpenPositionRecord(request)
        End Function
        
        ''' <summary>
        ''' Opens a position by RecordId with the same in-and-out handling of the ByRef
        ''' PositionRecord as the company and candidate forms.
        ''' </summary>
        Public Overloads Function OpenPositionRecord(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal RecordId As String, ByRef PositionRecord As SollaNix.PCRAPI.PositionRecord) As Boolean
            Dim inValue As SollaNix.PCRAPI.OpenPositionRecordRequest = New SollaNix.PCRAPI.OpenPositionRecordRequest()
            inValue.Credentials = Credentials
            inValue.RecordId = RecordId
            inValue.PositionRecord = PositionRecord
            Dim retVal As SollaNix.PCRAPI.OpenPositionRecordResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).OpenPositionRecord(inValue)
            PositionRecord = retVal.PositionRecord
            Return retVal.[Return]
        End Function
        
        ''' <summary>
        ''' Message-level open for placements; the record travels as a PlacementField array.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function OpenPlacementRecord(ByVal request As SollaNix.PCRAPI.OpenPlacementRecordRequest) As SollaNix.PCRAPI.OpenPlacementRecordResponse Implements SollaNix.PCRAPI.PCRecruiter.OpenPlacementRecord
            Return MyBase.Channel.OpenPlacementRecord(request)
        End Function
        
        ''' <summary>
        ''' The placement record is a PlacementField array rather than an object, so the ByRef array
        ''' variable is replaced as a whole by the response's array, not filled element by element.
        ''' </summary>
        Public Overloads Function OpenPlacementRecord(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal RecordId As String, ByRef PlacementRecord() As SollaNix.PCRAPI.PlacementField) As Boolean
            Dim inValue As SollaNix.PCRAPI.OpenPlacementRecordRequest = New SollaNix.PCRAPI.OpenPlacementRecordRequest()
            inValue.Credentials = Credentials
            inValue.RecordId = RecordId
            inValue.PlacementRecord = PlacementRecord
            Dim retVal As SollaNix.PCRAPI.OpenPlacementRecordResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).OpenPlacementRecord(inValue)
            PlacementRecord = retVal.PlacementRecord
            Return retVal.[Return]
        End Function
        
        ''' <summary>
        ''' Message-level open for interviews; the record travels as an InterviewField array.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function OpenInterviewRecord(ByVal request As SollaNix.PCRAPI.OpenInterviewRecordRequest) As SollaNix.PCRAPI.OpenInterviewRecordResponse Implements SollaNix.PCRAPI.PCRecruiter.OpenInterviewRecord
            Return MyBase.Channel.OpenInterviewRecord(request)
        End Function
        
        ''' <summary>
        ''' Opens an interview by RecordId and replaces the caller's InterviewField array with the
        ''' one in the response; the Boolean result is read from Return.
        ''' </summary>
        Public Overloads Function OpenInterviewRecord(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal RecordId As String, ByRef InterviewRecord() As SollaNix.PCRAPI.InterviewField) As Boolean
            Dim inValue As SollaNix.PCRAPI.OpenInterviewRecordRequest = New SollaNix.PCRAPI.OpenInterviewRecordRequest()
            inValue.Credentials = Credentials
            inValue.RecordId = RecordId
            inValue.InterviewRecord = InterviewRecord
            Dim retVal As SollaNix.PCRAPI.OpenInterviewRecordResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).OpenInterviewRecord(inValue)
            InterviewRecord = retVal.InterviewRecord
            Return retVal.[Return]
        End Function
        
        ''' <summary>
        ''' Message-level company search; the reply holds only record identifiers.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function SearchCompanyRecords(ByVal request As SollaNix.PCRAPI.SearchCompanyRecordsRequest) As SollaNix.PCRAPI.SearchCompanyRecordsResponse Implements SollaNix.PCRAPI.PCRecruiter.SearchCompanyRecords
            Return MyBase.Channel.SearchCompanyRecords(request)
        End Function
        
        ''' <summary>
        ''' Returns only the identifiers of matching companies as a string array;
        ''' SearchCompanyRecordsEx returns full records and a total. All arguments are copied into
        ''' the request unchanged with no range checks, so for example Page = 0 or ItemsPerPage = -1
        ''' reach the service as given.
        ''' </summary>
        Public Overloads Function SearchCompanyRecords(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal Keywords As String, ByVal Query As String, ByVal Page As Integer, ByVal ItemsPerPage As Integer, ByVal OrderBy As SollaNix.PCRAPI.CompanyFieldList, ByVal SearchFlags As String) As String()
            Dim inValue As SollaNix.PCRAPI.SearchCompanyRecordsRequest = New SollaNix.PCRAPI.SearchCompanyRecordsRequest()
            inValue.Credentials = Credentials
            inValue.Keywords = Keywords
            inValue.Query = Query
            inValue.Page = Page
            inValue.ItemsPerPage = ItemsPerPage
            inValue.OrderBy = OrderBy
            inValue.SearchFlags = SearchFlags
            ' No paging state is kept in the client; to walk results the caller calls again with
            ' the next Page value and the same other arguments.
            Dim retVal As SollaNix.PCRAPI.SearchCompanyRecordsResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).SearchCompanyRecords(inValue)
            Return retVal.RecordId
        End Function
        
        ''' <summary>
        ''' Message-level extended company search; the reply carries records and a total count.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function SearchCompanyRecordsEx(ByVal request As SollaNix.PCRAPI.SearchCompanyRecordsExRequest) As SollaNix.PCRAPI.SearchCompanyRecordsExResponse Implements SollaNix.PCRAPI.PCRecruiter.SearchCompanyRecordsEx
            Return MyBase.Channel.SearchCompanyRecordsEx(request)
        End Function
        
        ''' <summary>
        ''' Adds OrderByDirection and returns full CompanyRecord objects through the ByRef array,
        ''' while the Integer result is TotalFound from the response. The count is read from that
        ''' field, not computed from the array's length.
        ''' </summary>
        Public Overloads Function SearchCompanyRecordsEx(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal Keywords As String, ByVal Query As String, ByVal Page As Integer, ByVal ItemsPerPage As Integer, ByVal OrderBy As SollaNix.PCRAPI.CompanyFieldList, ByVal OrderByDirection As SollaNix.PCRAPI.OrderByDirection, ByVal SearchFlags As String, ByRef CompanyRecords() As SollaNix.PCRAPI.CompanyRecord) As Integer
            Dim inValue As SollaNix.PCRAPI.SearchCompanyRecordsExRequest = New SollaNix.PCRAPI.SearchCompanyRecordsExRequest()
            inValue.Credentials = Credentials
            inValue.Keywords = Keywords
            inValue.Query = Query
            inValue.Page = Page
            inValue.ItemsPerPage = ItemsPerPage
            inValue.OrderBy = OrderBy
            inValue.OrderByDirection = OrderByDirection
            inValue.SearchFlags = SearchFlags
            ' The caller's current array also goes into the request, so any records already held
            ' in it are sent to the service before the variable is replaced by the returned array.
            inValue.CompanyRecords = CompanyRecords
            Dim retVal As SollaNix.PCRAPI.SearchCompanyRecordsExResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).SearchCompanyRecordsEx(inValue)
            CompanyRecords = retVal.CompanyRecords
            ' Example: with Page = 2 and ItemsPerPage = 25, the caller gets the records the
            ' service returns for that page in CompanyRecords and the service's TotalFound as the
            ' return value, two independent figures.
            Return retVal.TotalFound
        End Function
        
        ''' <summary>
        ''' Message-level candidate search; the reply holds only record identifiers.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function SearchCandidateRecords(ByVal request As SollaNix.PCRAPI.SearchCandidateRecordsRequest) As SollaNix.PCRAPI.SearchCandidateRecordsResponse Implements SollaNix.PCRAPI.PCRecruiter.SearchCandidateRecords
            Return MyBase.Channel.SearchCandidateRecords(request)
        End Function
        
        ''' <summary>
        ''' Candidate counterpart of SearchCompanyRecords; OrderBy takes a CandidateFieldList value
        ''' and the result is the RecordId string array from the response.
        ''' </summary>
        Public Overloads Function SearchCandidateRecords(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal Keywords As String, ByVal Query As String, ByVal Page As Integer, ByVal ItemsPerPage As Integer, ByVal OrderBy As SollaNix.PCRAPI.CandidateFieldList, ByVal SearchFlags As String) As String()
            Dim inValue As SollaNix.PCRAPI.SearchCandidateRecordsRequest = New SollaNix.PCRAPI.SearchCandidateRecordsRequest()
            inValue.Credentials = Credentials
            inValue.Keywords = Keywords
            inValue.Query = Query
            inValue.Page = Page
            inValue.ItemsPerPage = ItemsPerPage
            inValue.OrderBy = OrderBy
            inValue.SearchFlags = SearchFlags
            Dim retVal As SollaNix.PCRAPI.SearchCandidateRecordsResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).SearchCandidateRecords(inValue)
            Return retVal.RecordId
        End Function
        
        ''' <summary>
        ''' Message-level extended candidate search; the reply carries records and a total count.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function SearchCandidateRecordsEx(ByVal request As SollaNix.PCRAPI.SearchCandidateRecordsExRequest) As SollaNix.PCRAPI.SearchCandidateRecordsExResponse Implements SollaNix.PCRAPI.PCRecruiter.SearchCandidateRecordsEx
            Return MyBase.Channel.SearchCandidateRecordsEx(request)
        End Function
        
        ''' <summary>
        ''' Returns TotalFound and replaces the ByRef CandidateRecords array with the response's
        ''' records, after sending the caller's current array with the request.
        ''' </summary>
        Public Overloads Function SearchCandidateRecordsEx(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal Keywords As String, ByVal Query As String, ByVal Page As Integer, ByVal ItemsPerPage As Integer, ByVal OrderBy As SollaNix.PCRAPI.CandidateFieldList, ByVal OrderByDirection As SollaNix.PCRAPI.OrderByDirection, ByVal SearchFlags As String, ByRef CandidateRecords() As SollaNix.PCRAPI.CandidateRecord) As Integer
            Dim inValue As SollaNix.PCRAPI.SearchCandidateRecordsExRequest = New SollaNix.PCRAPI.SearchCandidateRecordsExRequest()
            inValue.Credentials = Credentials
            inValue.Keywords = Keywords
            inValue.Query = Query
            inValue.Page = Page
            inValue.ItemsPerPage = ItemsPerPage
            inValue.OrderBy = OrderBy
            inValue.OrderByDirection = OrderByDirection
            inValue.SearchFlags = SearchFlags
            inValue.CandidateRecords = CandidateRecords
            Dim retVal As SollaNix.PCRAPI.SearchCandidateRecordsExResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).SearchCandidateRecordsEx(inValue)
            CandidateRecords = retVal.CandidateRecords
            Return retVal.TotalFound
        End Function
        
        ''' <summary>
        ''' Message-level position search; the reply holds only record identifiers.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function SearchPositionRecords(ByVal request As SollaNix.PCRAPI.SearchPositionRecordsRequest) As SollaNix.PCRAPI.SearchPositionRecordsResponse Implements SollaNix.PCRAPI.PCRecruiter.SearchPositionRecords
            Return MyBase.Channel.SearchPositionRecords(request)
        End Function
        
        ''' <summary>
        ''' Position counterpart of the identifier-only search, ordered by a PositionFieldList
        ''' value; Keywords and Query are both sent as given.
        ''' </summary>
        Public Overloads Function SearchPositionRecords(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal Keywords As String, ByVal Query As String, ByVal Page As Integer, ByVal ItemsPerPage As Integer, ByVal OrderBy As SollaNix.PCRAPI.PositionFieldList, ByVal SearchFlags As String) As String()
            Dim inValue As SollaNix.PCRAPI.SearchPositionRecordsRequest = New SollaNix.PCRAPI.SearchPositionRecordsRequest()
            inValue.Credentials = Credentials
            inValue.Keywords = Keywords
            inValue.Query = Query
            inValue.Page = Page
            inValue.ItemsPerPage = ItemsPerPage
            inValue.OrderBy = OrderBy
            inValue.SearchFlags = SearchFlags
            Dim retVal As SollaNix.PCRAPI.SearchPositionRecordsResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).SearchPositionRecords(inValue)
            Return retVal.RecordId
        End Function
        
        ''' <summary>
        ''' Message-level extended position search; the reply carries records and a total count.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function SearchPositionRecordsEx(ByVal request As SollaNix.PCRAPI.SearchPositionRecordsExRequest) As SollaNix.PCRAPI.SearchPositionRecordsExResponse Implements SollaNix.PCRAPI.PCRecruiter.SearchPositionRecordsEx
            Return MyBase.Channel.SearchPositionRecordsEx(request)
        End Function
        
        ''' <summary>
        ''' Returns TotalFound and the PositionRecord array through the ByRef parameter, with
        ''' OrderByDirection added to the request alongside OrderBy.
        ''' </summary>
        Public Overloads Function SearchPositionRecordsEx(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal Keywords As String, ByVal Query As String, ByVal Page As Integer, ByVal ItemsPerPage As Integer, ByVal OrderBy As SollaNix.PCRAPI.PositionFieldList, ByVal OrderByDirection As SollaNix.PCRAPI.OrderByDirection, ByVal SearchFlags As String, ByRef PositionRecords() As SollaNix.PCRAPI.PositionRecord) As Integer
            Dim inValue As SollaNix.PCRAPI.SearchPositionRecordsExRequest = New SollaNix.PCRAPI.SearchPositionRecordsExRequest()
            inValue.Credentials = Credentials
            inValue.Keywords = Keywords
            inValue.Query = Query
            inValue.Page = Page
            inValue.ItemsPerPage = ItemsPerPage
            inValue.OrderBy = OrderBy
            inValue.OrderByDirection = OrderByDirection
            inValue.SearchFlags = SearchFlags
            inValue.PositionRecords = PositionRecords
            Dim retVal As SollaNix.PCRAPI.SearchPositionRecordsExResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).SearchPositionRecordsEx(inValue)
            PositionRecords = retVal.PositionRecords
            Return retVal.TotalFound
        End Function
        
        ''' <summary>
        ''' Message-level placement search; the reply holds only record identifiers.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function SearchPlacementRecords(ByVal request As SollaNix.PCRAPI.SearchPlacementRecordsRequest) As SollaNix.PCRAPI.SearchPlacementRecordsResponse Implements SollaNix.PCRAPI.PCRecruiter.SearchPlacementRecords
            Return MyBase.Channel.SearchPlacementRecords(request)
        End Function
        
        ''' <summary>
        ''' Unlike the company, candidate and position searches, the placement search takes no
        ''' Keywords argument, so filtering rests on Query and SearchFlags alone.
        ''' </summary>
        Public Overloads Function SearchPlacementRecords(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal Query As String, ByVal Page As Integer, ByVal ItemsPerPage As Integer, ByVal OrderBy As SollaNix.PCRAPI.PlacementFieldList, ByVal SearchFlags As String) As String()
            Dim inValue As SollaNix.PCRAPI.SearchPlacementRecordsRequest = New SollaNix.PCRAPI.SearchPlacementRecordsRequest()
            inValue.Credentials = Credentials
            inValue.Query = Query
            inValue.Page = Page
            inValue.ItemsPerPage = ItemsPerPage
            inValue.OrderBy = OrderBy
            inValue.SearchFlags = SearchFlags
            Dim retVal As SollaNix.PCRAPI.SearchPlacementRecordsResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).SearchPlacementRecords(inValue)
            Return retVal.RecordId
        End Function
        
        ''' <summary>
        ''' Message-level extended placement search; the reply carries records as field arrays and a
        ''' total.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function SearchPlacementRecordsEx(ByVal request As SollaNix.PCRAPI.SearchPlacementRecordsExRequest) As SollaNix.PCRAPI.SearchPlacementRecordsExResponse Implements SollaNix.PCRAPI.PCRecruiter.SearchPlacementRecordsEx
            Return MyBase.Channel.SearchPlacementRecordsEx(request)
        End Function
        
        ''' <summary>
        ''' Returns records as a jagged array: each inner PlacementField array is one record in the
        ''' shape OpenPlacementRecord fills, and the outer array holds the results. Example: two
        ''' records of three fields each give PlacementRecords(1)(2) as the last field of the second
        ''' record. There is no OrderByDirection argument.
        ''' </summary>
        Public Overloads Function SearchPlacementRecordsEx(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal Query As String, ByVal Page As Integer, ByVal ItemsPerPage As Integer, ByVal OrderBy As SollaNix.PCRAPI.PlacementFieldList, ByVal SearchFlags As String, ByRef PlacementRecords()() As SollaNix.PCRAPI.PlacementField) As Integer
            Dim inValue As SollaNix.PCRAPI.SearchPlacementRecordsExRequest = New SollaNix.PCRAPI.SearchPlacementRecordsExRequest()
            inValue.Credentials = Credentials
            inValue.Query = Query
            inValue.Page = Page
            inValue.ItemsPerPage = ItemsPerPage
            inValue.OrderBy = OrderBy
            inValue.SearchFlags = SearchFlags
            inValue.PlacementRecords = PlacementRecords
            Dim retVal As SollaNix.PCRAPI.SearchPlacementRecordsExResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).SearchPlacementRecordsEx(inValue)
            ' The whole jagged array is replaced from the response; inner arrays the caller held
            ' are not reused.
            PlacementRecords = retVal.PlacementRecords
            Return retVal.TotalFound
        End Function
        
        ''' <summary>
        ''' Message-level interview search; the reply holds only record identifiers.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function SearchInterviewRecords(ByVal request As SollaNix.PCRAPI.SearchInterviewRecordsRequest) As SollaNix.PCRAPI.SearchInterviewRecordsResponse Implements SollaNix.PCRAPI.PCRecruiter.SearchInterviewRecords
            Return MyBase.Channel.SearchInterviewRecords(request)
        End Function
        
        ''' <summary>
        ''' Interview search, like placement search, takes no Keywords; Query, paging, OrderBy and
        ''' SearchFlags go into the request unchanged.
        ''' </summary>
        Public Overloads Function SearchInterviewRecords(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal Query As String, ByVal Page As Integer, ByVal ItemsPerPage As Integer, ByVal OrderBy As SollaNix.PCRAPI.InterviewFieldList, ByVal SearchFlags As String) As String()
            Dim inValue As SollaNix.PCRAPI.SearchInterviewRecordsRequest = New SollaNix.PCRAPI.SearchInterviewRecordsRequest()
            inValue.Credentials = Credentials
            inValue.Query = Query
            inValue.Page = Page
            inValue.ItemsPerPage = ItemsPerPage
            inValue.OrderBy = OrderBy
            inValue.SearchFlags = SearchFlags
            Dim retVal As SollaNix.PCRAPI.SearchInterviewRecordsResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).SearchInterviewRecords(inValue)
            Return retVal.RecordId
        End Function
        
        ''' <summary>
        ''' Message-level extended interview search; the reply carries records as field arrays and a
        ''' total.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function SearchInterviewRecordsEx(ByVal request As SollaNix.PCRAPI.SearchInterviewRecordsExRequest) As SollaNix.PCRAPI.SearchInterviewRecordsExResponse Implements SollaNix.PCRAPI.PCRecruiter.SearchInterviewRecordsEx
            Return MyBase.Channel.SearchInterviewRecordsEx(request)
        End Function
        
        ''' <summary>
        ''' Returns TotalFound and an InterviewField jagged array, one inner array per record,
        ''' replacing the caller's ByRef array; as with placements there is no OrderByDirection.
        ''' </summary>
        Public Overloads Function SearchInterviewRecordsEx(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal Query As String, ByVal Page As Integer, ByVal ItemsPerPage As Integer, ByVal OrderBy As SollaNix.PCRAPI.InterviewFieldList, ByVal SearchFlags As String, ByRef InterviewRecords()() As SollaNix.PCRAPI.InterviewField) As Integer
            Dim inValue As SollaNix.PCRAPI.SearchInterviewRecordsExRequest = New SollaNix.PCRAPI.SearchInterviewRecordsExRequest()
            inValue.Credentials = Credentials
            inValue.Query = Query
            inValue.Page = Page
            inValue.ItemsPerPage = ItemsPerPage
            inValue.OrderBy = OrderBy
            inValue.SearchFlags = SearchFlags
            inValue.InterviewRecords = InterviewRecords
            Dim retVal As SollaNix.PCRAPI.SearchInterviewRecordsExResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).SearchInterviewRecordsEx(inValue)
            InterviewRecords = retVal.InterviewRecords
            Return retVal.TotalFound
        End Function
        
        ''' <summary>
        ''' Message-level form for company activities; the request carries the activity array as
        ''' given.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function CreateCompanyActivities(ByVal request As SollaNix.PCRAPI.CreateCompanyActivitiesRequest) As SollaNix.PCRAPI.CreateCompanyActivitiesResponse Implements SollaNix.PCRAPI.PCRecruiter.CreateCompanyActivities
            Return MyBase.Channel.CreateCompanyActivities(request)
        End Function
        
        ''' <summary>
        ''' Sends an array of CompanyActivity items in one request, so one round trip covers several
        ''' activities, and returns the ActivityId string array from the response.
        ''' </summary>
        Public Overloads Function CreateCompanyActivities(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal CompanyActivities() As SollaNix.PCRAPI.CompanyActivity) As String()
            Dim inValue As SollaNix.PCRAPI.CreateCompanyActivitiesRequest = New SollaNix.PCRAPI.CreateCompanyActivitiesRequest()
            inValue.Credentials = Credentials
            inValue.CompanyActivities = CompanyActivities
            Dim retVal As SollaNix.PCRAPI.CreateCompanyActivitiesResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).CreateCompanyActivities(inValue)
            Return retVal.ActivityId
        End Function
        
        ''' <summary>
        ''' Message-level form for company activities with merge; request and reply pass through
        ''' unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function CreateCompanyActivitiesWithMerge(ByVal request As SollaNix.PCRAPI.CreateCompanyActivitiesWithMergeRequest) As SollaNix.PCRAPI.CreateCompanyActivitiesWithMergeResponse Implements SollaNix.PCRAPI.PCRecruiter.CreateCompanyActivitiesWithMerge
            Return MyBase.Channel.CreateCompanyActivitiesWithMerge(request)
        End Function
        
        ''' <summary>
        ''' Same as CreateCompanyActivities but with CompanyActivityWithMerge items in the request's
        ''' CompanyActivitiesWithMerge field; the result is again the ActivityId array.
        ''' </summary>
        Public Overloads Function CreateCompanyActivitiesWithMerge(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal CompanyActivitiesWithMerge() As SollaNix.PCRAPI.CompanyActivityWithMerge) As String()
            Dim inValue As SollaNix.PCRAPI.CreateCompanyActivitiesWithMergeRequest = New SollaNix.PCRAPI.CreateCompanyActivitiesWithMergeRequest()
            inValue.Credentials = Credentials
            inValue.CompanyActivitiesWithMerge = CompanyActivitiesWithMerge
            Dim retVal As SollaNix.PCRAPI.CreateCompanyActivitiesWithMergeResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).CreateCompanyActivitiesWithMerge(inValue)
            Return retVal.ActivityId
        End Function
        
        ''' <summary>
        ''' Message-level form for candidate activities; request and reply pass through unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function CreateCandidateActivities(ByVal request As SollaNix.PCRAPI.CreateCandidateActivitiesRequest) As SollaNix.PCRAPI.CreateCandidateActivitiesResponse Implements SollaNix.PCRAPI.PCRecruiter.CreateCandidateActivities
            Return MyBase.Channel.CreateCandidateActivities(request)
        End Function
        
        ''' <summary>
        ''' Sends an array of CandidateActivity items and returns the ActivityId strings from the
        ''' response; an empty or Nothing array is not rejected here.
        ''' </summary>
        Public Overloads Function CreateCandidateActivities(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal CandidateActivities() As SollaNix.PCRAPI.CandidateActivity) As String()
            Dim inValue As SollaNix.PCRAPI.CreateCandidateActivitiesRequest = New SollaNix.PCRAPI.CreateCandidateActivitiesRequest()
            inValue.Credentials = Credentials
            inValue.CandidateActivities = CandidateActivities
            Dim retVal As SollaNix.PCRAPI.CreateCandidateActivitiesResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).CreateCandidateActivities(inValue)
            Return retVal.ActivityId
        End Function
        
        ''' <summary>
        ''' Message-level form for candidate activities with merge.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function CreateCandidateActivitiesWithMerge(ByVal request As SollaNix.PCRAPI.CreateCandidateActivitiesWithMergeRequest) As SollaNix.PCRAPI.CreateCandidateActivitiesWithMergeResponse Implements SollaNix.PCRAPI.PCRecruiter.CreateCandidateActivitiesWithMerge
            Return MyBase.Channel.CreateCandidateActivitiesWithMerge(request)
        End Function
        
        ''' <summary>
        ''' Merge variant for candidates, using CandidateActivityWithMerge items; the return value
        ''' is the response's ActivityId array.
        ''' </summary>
        Public Overloads Function CreateCandidateActivitiesWithMerge(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal CandidateActivitiesWithMerge() As SollaNix.PCRAPI.CandidateActivityWithMerge) As String()
            Dim inValue As SollaNix.PCRAPI.CreateCandidateActivitiesWithMergeRequest = New SollaNix.PCRAPI.CreateCandidateActivitiesWithMergeRequest()
            inValue.Credentials = Credentials
            inValue.CandidateActivitiesWithMerge = CandidateActivitiesWithMerge
            Dim retVal As SollaNix.PCRAPI.CreateCandidateActivitiesWithMergeResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).CreateCandidateActivitiesWithMerge(inValue)
            Return retVal.ActivityId
        End Function
        
        ''' <summary>
        ''' Message-level form for position activities; request and reply pass through unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function CreatePositionActivities(ByVal request As SollaNix.PCRAPI.CreatePositionActivitiesRequest) As SollaNix.PCRAPI.CreatePositionActivitiesResponse Implements SollaNix.PCRAPI.PCRecruiter.CreatePositionActivities
            Return MyBase.Channel.CreatePositionActivities(request)
        End Function
        
        ''' <summary>
        ''' Sends an array of PositionActivity items in one call and returns the ActivityId strings.
        ''' </summary>
        Public Overloads Function CreatePositionActivities(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal PositionActivities() As SollaNix.PCRAPI.PositionActivity) As String()
            Dim inValue As SollaNix.PCRAPI.CreatePositionActivitiesRequest = New SollaNix.PCRAPI.CreatePositionActivitiesRequest()
            inValue.Credentials = Credentials
            inValue.PositionActivities = PositionActivities
            Dim retVal As SollaNix.PCRAPI.CreatePositionActivitiesResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).CreatePositionActivities(inValue)
            Return retVal.ActivityId
        End Function
        
        ''' <summary>
        ''' Message-level form for position activities with merge.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function CreatePositionActivitiesWithMerge(ByVal request As SollaNix.PCRAPI.CreatePositionActivitiesWithMergeRequest) As SollaNix.PCRAPI.CreatePositionActivitiesWithMergeResponse Implements SollaNix.PCRAPI.PCRecruiter.CreatePositionActivitiesWithMerge
            Return MyBase.Channel.CreatePositionActivitiesWithMerge(request)
        End Function
        
        ''' <summary>
        ''' Merge variant for positions, using PositionActivityWithMerge items and returning the
        ''' ActivityId array.
        ''' </summary>
        Public Overloads Function CreatePositionActivitiesWithMerge(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal PositionActivitiesWithMerge() As SollaNix.PCRAPI.PositionActivityWithMerge) As String()
            Dim inValue As SollaNix.PCRAPI.CreatePositionActivitiesWithMergeRequest = New SollaNix.PCRAPI.CreatePositionActivitiesWithMergeRequest()
            inValue.Credentials = Credentials
            inValue.PositionActivitiesWithMerge = PositionActivitiesWithMerge
            Dim retVal As SollaNix.PCRAPI.CreatePositionActivitiesWithMergeResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).CreatePositionActivitiesWithMerge(inValue)
            Return retVal.ActivityId
        End Function
        
        ''' <summary>
        ''' Message-level form for email activities; the request holds twelve flat fields rather
        ''' than activity objects.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function CreateEmailActivities(ByVal request As SollaNix.PCRAPI.CreateEmailActivitiesRequest) As SollaNix.PCRAPI.CreateEmailActivitiesResponse Implements SollaNix.PCRAPI.PCRecruiter.CreateEmailActivities
            Return MyBase.Channel.CreateEmailActivities(request)
        End Function
        
        ''' <summary>
        ''' Unlike the other Create*Activities calls, this takes flat email fields instead of
        ''' activity objects: each address list is one string, RecordType with RecordId names the
        ''' target record, and DirectionOutgoing, ActDateTime and CreateActivityOnlyForRecordId are
        ''' passed as given. The result is an Integer read from Return.
        ''' </summary>
        Public Overloads Function CreateEmailActivities(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal Subject As String, ByVal Body As String, ByVal FromAddress As String, ByVal ToAddresses As String, ByVal CCAddresses As String, ByVal BCCAddresses As String, ByVal RecordType As SollaNix.PCRAPI.TALVINORRecordType, ByVal RecordId As String, ByVal DirectionOutgoing As Boolean, ByVal ActDateTime As Date, ByVal CreateActivityOnlyForRecordId As Boolean) As Integer
            Dim inValue As SollaNix.PCRAPI.CreateEmailActivitiesRequest = New SollaNix.PCRAPI.CreateEmailActivitiesRequest()
            inValue.Credentials = Credentials
            inValue.Subject = Subject
            inValue.Body = Body
            inValue.FromAddress = FromAddress
            inValue.ToAddresses = ToAddresses
            inValue.CCAddresses = CCAddresses
            inValue.BCCAddresses = BCCAddresses
            inValue.RecordType = RecordType
            inValue.RecordId = RecordId
            inValue.DirectionOutgoing = DirectionOutgoing
            ' ActDateTime is copied as the caller supplied it; no time-zone conversion happens in
            ' this method.
            inValue.ActDateTime = ActDateTime
            inValue.CreateActivityOnlyForRecordId = CreateActivityOnlyForRecordId
            Dim retVal As SollaNix.PCRAPI.CreateEmailActivitiesResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).CreateEmailActivities(inValue)
            Return retVal.[Return]
        End Function
        
        ''' <summary>
        ''' Message-level form for campaign analytics; request and reply pass through unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function CreateCampaignAnalytic(ByVal request As SollaNix.PCRAPI.CreateCampaignAnalyticRequest) As SollaNix.PCRAPI.CreateCampaignAnalyticResponse Implements SollaNix.PCRAPI.PCRecruiter.CreateCampaignAnalytic
            Return MyBase.Channel.CreateCampaignAnalytic(request)
        End Function
        
        ''' <summary>
        ''' Sends a CampaignId plus raw Headers and the email's subject, body, addresses and
        ''' EmailDateTime, and returns a Long read from Return, the only Long result in this class.
        ''' </summary>
        Public Overloads Function CreateCampaignAnalytic(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal CampaignId As String, ByVal Headers As String, ByVal Subject As String, ByVal Body As String, ByVal FromAddress As String, ByVal ToAddresses As String, ByVal CCAddresses As String, ByVal BCCAddresses As String, ByVal EmailDateTime As Date) As Long
            Dim inValue As SollaNix.PCRAPI.CreateCampaignAnalyticRequest = New SollaNix.PCRAPI.CreateCampaignAnalyticRequest()
            inValue.Credentials = Credentials
            inValue.CampaignId = CampaignId
            inValue.Headers = Headers
            inValue.Subject = Subject
            inValue.Body = Body
            inValue.FromAddress = FromAddress
            inValue.ToAddresses = ToAddresses
            inValue.CCAddresses = CCAddresses
            inValue.BCCAddresses = BCCAddresses
            inValue.EmailDateTime = EmailDateTime
            Dim retVal As SollaNix.PCRAPI.CreateCampaignAnalyticResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).CreateCampaignAnalytic(inValue)
            Return retVal.[Return]
        End Function
        
        ''' <summary>
        ''' Message-level delete; the reply carries the Boolean result.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function DeleteRecord(ByVal request As SollaNix.PCRAPI.DeleteRecordRequest) As SollaNix.PCRAPI.DeleteRecordResponse Implements SollaNix.PCRAPI.PCRecruiter.DeleteRecord
            Return MyBase.Channel.DeleteRecord(request)
        End Function
        
        ''' <summary>
        ''' One delete call serves every record kind: RecordType selects which kind RecordId belongs
        ''' to, and the Boolean result is read from Return.
        ''' </summary>
        Public Overloads Function DeleteRecord(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal RecordType As SollaNix.PCRAPI.TALVINORRecordType, ByVal RecordId As String) As Boolean
            Dim inValue As SollaNix.PCRAPI.DeleteRecordRequest = New SollaNix.PCRAPI.DeleteRecordRequest()
            inValue.Credentials = Credentials
            inValue.RecordType = RecordType
            inValue.RecordId = RecordId
            Dim retVal As SollaNix.PCRAPI.DeleteRecordResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).DeleteRecord(inValue)
            Return retVal.[Return]
        End Function
        
        ''' <summary>
        ''' Message-level form letter fetch; the reply carries an HTMLWithImages.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function GetFormLetter(ByVal request As SollaNix.PCRAPI.GetFormLetterRequest) As SollaNix.PCRAPI.GetFormLetterResponse Implements SollaNix.PCRAPI.PCRecruiter.GetFormLetter
            Return MyBase.Channel.GetFormLetter(request)
        End Function
        
        ''' <summary>
        ''' Sends FormLetterId and IdSet and returns the response's FormLetter field as an
        ''' HTMLWithImages; IdSet is passed as given.
        ''' </summary>
        Public Overloads Function GetFormLetter(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal FormLetterId As String, ByVal IdSet As SollaNix.PCRAPI.IdSet) As SollaNix.PCRAPI.HTMLWithImages
            Dim inValue As SollaNix.PCRAPI.GetFormLetterRequest = New SollaNix.PCRAPI.GetFormLetterRequest()
            inValue.Credentials = Credentials
            inValue.FormLetterId = FormLetterId
            inValue.IdSet = IdSet
            Dim retVal As SollaNix.PCRAPI.GetFormLetterResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).GetFormLetter(inValue)
            Return retVal.FormLetter
        End Function
        
        ''' <summary>
        ''' Message-level position template fetch.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function GetPositionTemplate(ByVal request As SollaNix.PCRAPI.GetPositionTemplateRequest) As SollaNix.PCRAPI.GetPositionTemplateResponse Implements SollaNix.PCRAPI.PCRecruiter.GetPositionTemplate
            Return MyBase.Channel.GetPositionTemplate(request)
        End Function
        
        ''' <summary>
        ''' Same request shape as GetFormLetter, with TemplateId and IdSet, but the result is read
        ''' from the PositionTemplate field of the response.
        ''' </summary>
        Public Overloads Function GetPositionTemplate(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal TemplateId As String, ByVal IdSet As SollaNix.PCRAPI.IdSet) As SollaNix.PCRAPI.HTMLWithImages
            Dim inValue As SollaNix.PCRAPI.GetPositionTemplateRequest = New SollaNix.PCRAPI.GetPositionTemplateRequest()
            inValue.Credentials = Credentials
            inValue.TemplateId = TemplateId
            inValue.IdSet = IdSet
            Dim retVal As SollaNix.PCRAPI.GetPositionTemplateResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).GetPositionTemplate(inValue)
            Return retVal.PositionTemplate
        End Function
        
        ''' <summary>
        ''' Message-level sendout template fetch.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function GetSendoutTemplate(ByVal request As SollaNix.PCRAPI.GetSendoutTemplateRequest) As SollaNix.PCRAPI.GetSendoutTemplateResponse Implements SollaNix.PCRAPI.PCRecruiter.GetSendoutTemplate
            Return MyBase.Channel.GetSendoutTemplate(request)
        End Function
        
        ''' <summary>
        ''' Sends TemplateId and IdSet and returns the SendoutTemplate field; each template method
        ''' reads a differently named response field even though all return HTMLWithImages.
        ''' </summary>
        Public Overloads Function GetSendoutTemplate(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal TemplateId As String, ByVal IdSet As SollaNix.PCRAPI.IdSet) As SollaNix.PCRAPI.HTMLWithImages
            Dim inValue As SollaNix.PCRAPI.GetSendoutTemplateRequest = New SollaNix.PCRAPI.GetSendoutTemplateRequest()
            inValue.Credentials = Credentials
            inValue.TemplateId = TemplateId
            inValue.IdSet = IdSet
            Dim retVal As SollaNix.PCRAPI.GetSendoutTemplateResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).GetSendoutTemplate(inValue)
            Return retVal.SendoutTemplate
        End Function
        
        ''' <summary>
        ''' Message-level placement template fetch.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function GetPlacementTemplate(ByVal request As SollaNix.PCRAPI.GetPlacementTemplateRequest) As SollaNix.PCRAPI.GetPlacementTemplateResponse Implements SollaNix.PCRAPI.PCRecruiter.GetPlacementTemplate
            Return MyBase.Channel.GetPlacementTemplate(request)
        End Function
        
        ''' <summary>
        ''' Returns the PlacementTemplate field of the response for the given TemplateId and IdSet.
        ''' </summary>
        Public Overloads Function GetPlacementTemplate(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal TemplateId As String, ByVal IdSet As SollaNix.PCRAPI.IdSet) As SollaNix.PCRAPI.HTMLWithImages
            Dim inValue As SollaNix.PCRAPI.GetPlacementTemplateRequest = New SollaNix.PCRAPI.GetPlacementTemplateRequest()
            inValue.Credentials = Credentials
            inValue.TemplateId = TemplateId
            inValue.IdSet = IdSet
            Dim retVal As SollaNix.PCRAPI.GetPlacementTemplateResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).GetPlacementTemplate(inValue)
            Return retVal.PlacementTemplate
        End Function
        
        ''' <summary>
        ''' Message-level resume routing template fetch.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function GetResumeRoutingTemplate(ByVal request As SollaNix.PCRAPI.GetResumeRoutingTemplateRequest) As SollaNix.PCRAPI.GetResumeRoutingTemplateResponse Implements SollaNix.PCRAPI.PCRecruiter.GetResumeRoutingTemplate
            Return MyBase.Channel.GetResumeRoutingTemplate(request)
        End Function
        
        ''' <summary>
        ''' Returns the ResumeRoutingTemplate field of the response for the given TemplateId and
        ''' IdSet.
        ''' </summary>
        Public Overloads Function GetResumeRoutingTemplate(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal TemplateId As String, ByVal IdSet As SollaNix.PCRAPI.IdSet) As SollaNix.PCRAPI.HTMLWithImages
            Dim inValue As SollaNix.PCRAPI.GetResumeRoutingTemplateRequest = New SollaNix.PCRAPI.GetResumeRoutingTemplateRequest()
            inValue.Credentials = Credentials
            inValue.TemplateId = TemplateId
            inValue.IdSet = IdSet
            Dim retVal As SollaNix.PCRAPI.GetResumeRoutingTemplateResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).GetResumeRoutingTemplate(inValue)
            Return retVal.ResumeRoutingTemplate
        End Function
        
        ''' <summary>
        ''' Message-level global attachment upload.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function CreateGlobalAttachment(ByVal request As SollaNix.PCRAPI.CreateGlobalAttachmentRequest) As SollaNix.PCRAPI.CreateGlobalAttachmentResponse Implements SollaNix.PCRAPI.PCRecruiter.CreateGlobalAttachment
            Return MyBase.Channel.CreateGlobalAttachment(request)
        End Function
        
        ''' <summary>
        ''' Uploads a File not tied to any record, since there is no RecordId argument, and returns
        ''' the AttachmentId string from the response.
        ''' </summary>
        Public Overloads Function CreateGlobalAttachment(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal File As SollaNix.PCRAPI.File) As String
            Dim inValue As SollaNix.PCRAPI.CreateGlobalAttachmentRequest = New SollaNix.PCRAPI.CreateGlobalAttachmentRequest()
            inValue.Credentials = Credentials
            inValue.File = File
            Dim retVal As SollaNix.PCRAPI.CreateGlobalAttachmentResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).CreateGlobalAttachment(inValue)
            Return retVal.AttachmentId
        End Function
        
        ''' <summary>
        ''' Message-level company attachment upload.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function CreateCompanyAttachment(ByVal request As SollaNix.PCRAPI.CreateCompanyAttachmentRequest) As SollaNix.PCRAPI.CreateCompanyAttachmentResponse Implements SollaNix.PCRAPI.PCRecruiter.CreateCompanyAttachment
            Return MyBase.Channel.CreateCompanyAttachment(request)
        End Function
        
        ''' <summary>
        ''' Attaches a File to the company named by RecordId and returns the new AttachmentId; the
        ''' same identifier is what GetAttachment takes.
        ''' </summary>
        Public Overloads Function CreateCompanyAttachment(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal RecordId As String, ByVal File As SollaNix.PCRAPI.File) As String
            Dim inValue As SollaNix.PCRAPI.CreateCompanyAttachmentRequest = New SollaNix.PCRAPI.CreateCompanyAttachmentRequest()
            inValue.Credentials = Credentials
            inValue.RecordId = RecordId
            inValue.File = File
            Dim retVal As SollaNix.PCRAPI.CreateCompanyAttachmentResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).CreateCompanyAttachment(inValue)
            Return retVal.AttachmentId
        End Function
        
        ''' <summary>
        ''' Message-level candidate attachment upload.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function CreateCandidateAttachment(ByVal request As SollaNix.PCRAPI.CreateCandidateAttachmentRequest) As SollaNix.PCRAPI.CreateCandidateAttachmentResponse Implements SollaNix.PCRAPI.PCRecruiter.CreateCandidateAttachment
            Return MyBase.Channel.CreateCandidateAttachment(request)
        End Function
        
        ''' <summary>
        ''' Attaches a File to the candidate named by RecordId and returns the AttachmentId string.
        ''' </summary>
        Public Overloads Function CreateCandidateAttachment(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal RecordId As String, ByVal File As SollaNix.PCRAPI.File) As String
            Dim inValue As SollaNix.PCRAPI.CreateCandidateAttachmentRequest = New SollaNix.PCRAPI.CreateCandidateAttachmentRequest()
            inValue.Credentials = Credentials
            inValue.RecordId = RecordId
            inValue.File = File
            Dim retVal As SollaNix.PCRAPI.CreateCandidateAttachmentResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).CreateCandidateAttachment(inValue)
            Return retVal.AttachmentId
        End Function
        
        ''' <summary>
        ''' Message-level position attachment upload.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function CreatePositionAttachment(ByVal request As SollaNix.PCRAPI.CreatePositionAttachmentRequest) As SollaNix.PCRAPI.CreatePositionAttachmentResponse Implements SollaNix.PCRAPI.PCRecruiter.CreatePositionAttachment
            Return MyBase.Channel.CreatePositionAttachment(request)
        End Function
        
        ''' <summary>
        ''' Attaches a File to the position named by RecordId and returns the AttachmentId string.
        ''' </summary>
        Public Overloads Function CreatePositionAttachment(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal RecordId As String, ByVal File As SollaNix.PCRAPI.File) As String
            Dim inValue As SollaNix.PCRAPI.CreatePositionAttachmentRequest = New SollaNix.PCRAPI.CreatePositionAttachmentRequest()
            inValue.Credentials = Credentials
            inValue.RecordId = RecordId
            inValue.File = File
            Dim retVal As SollaNix.PCRAPI.CreatePositionAttachmentResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).CreatePositionAttachment(inValue)
            Return retVal.AttachmentId
        End Function
        
        ''' <summary>
        ''' Message-level attachment download.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function GetAttachment(ByVal request As SollaNix.PCRAPI.GetAttachmentRequest) As SollaNix.PCRAPI.GetAttachmentResponse Implements SollaNix.PCRAPI.PCRecruiter.GetAttachment
            Return MyBase.Channel.GetAttachment(request)
        End Function
        
        ''' <summary>
        ''' Fetches an attachment by AttachmentId, as returned by the Create*Attachment methods, and
        ''' returns the File from the response.
        ''' </summary>
        Public Overloads Function GetAttachment(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal AttachmentId As String) As SollaNix.PCRAPI.File
            Dim inValue As SollaNix.PCRAPI.GetAttachmentRequest = New SollaNix.PCRAPI.GetAttachmentRequest()
            inValue.Credentials = Credentials
            inValue.AttachmentId = AttachmentId
            Dim retVal As SollaNix.PCRAPI.GetAttachmentResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).GetAttachment(inValue)
            Return retVal.File
        End Function
        
        ''' <summary>
        ''' Message-level resume upload; the reply carries both ResultInfo and a Boolean.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function CreateResume(ByVal request As SollaNix.PCRAPI.CreateResumeRequest) As SollaNix.PCRAPI.CreateResumeResponse Implements SollaNix.PCRAPI.PCRecruiter.CreateResume
            Return MyBase.Channel.CreateResume(request)
        End Function
        
        ''' <summary>
        ''' Uploads a resume File for CandidateId. ResultInfo is sent with the request and replaced
        ''' by the response's ResultInfo, and the Boolean comes from Return.
        ''' </summary>
        Public Overloads Function CreateResume(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal CandidateId As String, ByVal File As SollaNix.PCRAPI.File, ByRef ResultInfo As String) As Boolean
            Dim inValue As SollaNix.PCRAPI.CreateResumeRequest = New SollaNix.PCRAPI.CreateResumeRequest()
            inValue.Credentials = Credentials
            inValue.CandidateId = CandidateId
            inValue.File = File
            inValue.ResultInfo = ResultInfo
            Dim retVal As SollaNix.PCRAPI.CreateResumeResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).CreateResume(inValue)
            ' The caller's ResultInfo is overwritten whether Return is True or False, so it always
            ' reflects the response.
            ResultInfo = retVal.ResultInfo
            Return retVal.[Return]
        End Function
        
        ''' <summary>
        ''' Message-level resume download.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function GetResume(ByVal request As SollaNix.PCRAPI.GetResumeRequest) As SollaNix.PCRAPI.GetResumeResponse Implements SollaNix.PCRAPI.PCRecruiter.GetResume
            Return MyBase.Channel.GetResume(request)
        End Function
        
        ''' <summary>
        ''' Fetches a candidate's resume as a File, with HeaderFooter, Blinded and Format sent as
        ''' given; the Format value is a DocumentFormat member chosen by the caller.
        ''' </summary>
        Public Overloads Function GetResume(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal CandidateId As String, ByVal HeaderFooter As Boolean, ByVal Blinded As Boolean, ByVal Format As SollaNix.PCRAPI.DocumentFormat) As SollaNix.PCRAPI.File
            Dim inValue As SollaNix.PCRAPI.GetResumeRequest = New SollaNix.PCRAPI.GetResumeRequest()
            inValue.Credentials = Credentials
            inValue.CandidateId = CandidateId
            inValue.HeaderFooter = HeaderFooter
            inValue.Blinded = Blinded
            inValue.Format = Format
            Dim retVal As SollaNix.PCRAPI.GetResumeResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).GetResume(inValue)
            Return retVal.File
        End Function
        
        ''' <summary>
        ''' Message-level appointment scheduling.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function ScheduleAppointment(ByVal request As SollaNix.PCRAPI.ScheduleAppointmentRequest) As SollaNix.PCRAPI.ScheduleAppointmentResponse Implements SollaNix.PCRAPI.PCRecruiter.ScheduleAppointment
            Return MyBase.Channel.ScheduleAppointment(request)
        End Function
        
        ''' <summary>
        ''' Sends one AppointmentItem and returns the AppointmentId string from the response.
        ''' </summary>
        Public Overloads Function ScheduleAppointment(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal AppointmentItem As SollaNix.PCRAPI.AppointmentItem) As String
            Dim inValue As SollaNix.PCRAPI.ScheduleAppointmentRequest = New SollaNix.PCRAPI.ScheduleAppointmentRequest()
            inValue.Credentials = Credentials
            inValue.AppointmentItem = AppointmentItem
            Dim retVal As SollaNix.PCRAPI.ScheduleAppointmentResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).ScheduleAppointment(inValue)
            Return retVal.AppointmentId
        End Function
        
        ''' <summary>
        ''' Message-level header and footer request; the reply holds the resulting bytes.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function AddHeaderFooter(ByVal request As SollaNix.PCRAPI.AddHeaderFooterRequest) As SollaNix.PCRAPI.AddHeaderFooterResponse Implements SollaNix.PCRAPI.PCRecruiter.AddHeaderFooter
            Return MyBase.Channel.AddHeaderFooter(request)
        End Function
        
        ''' <summary>
        ''' Sends the raw DocumentData bytes with the AddHeader and AddFooter flags and returns the
        ''' byte array in Return. The result is a separate array from the response, so the caller's
        ''' DocumentData array is not changed by this method.
        ''' </summary>
        Public Overloads Function AddHeaderFooter(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal DocumentData() As Byte, ByVal AddHeader As Boolean, ByVal AddFooter As Boolean) As Byte()
            Dim inValue As SollaNix.PCRAPI.AddHeaderFooterRequest = New SollaNix.PCRAPI.AddHeaderFooterRequest()
            inValue.Credentials = Credentials
            inValue.DocumentData = DocumentData
            inValue.AddHeader = AddHeader
            inValue.AddFooter = AddFooter
            Dim retVal As SollaNix.PCRAPI.AddHeaderFooterResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).AddHeaderFooter(inValue)
            Return retVal.[Return]
        End Function
        
        ''' <summary>
        ''' Message-level company logo upload.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function CreateCompanyLogo(ByVal request As SollaNix.PCRAPI.CreateCompanyLogoRequest) As SollaNix.PCRAPI.CreateCompanyLogoResponse Implements SollaNix.PCRAPI.PCRecruiter.CreateCompanyLogo
            Return MyBase.Channel.CreateCompanyLogo(request)
        End Function
        
        ''' <summary>
        ''' Uploads a logo for CompanyId as a FileWithURL and returns the Boolean from Return.
        ''' </summary>
        Public Overloads Function CreateCompanyLogo(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal CompanyId As String, ByVal File As SollaNix.PCRAPI.FileWithURL) As Boolean
            Dim inValue As SollaNix.PCRAPI.CreateCompanyLogoRequest = New SollaNix.PCRAPI.CreateCompanyLogoRequest()
            inValue.Credentials = Credentials
            inValue.CompanyId = CompanyId
            inValue.File = File
            Dim retVal As SollaNix.PCRAPI.CreateCompanyLogoResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).CreateCompanyLogo(inValue)
            Return retVal.[Return]
        End Function
        
        ''' <summary>
        ''' Message-level company logo download.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function GetCompanyLogo(ByVal request As SollaNix.PCRAPI.GetCompanyLogoRequest) As SollaNix.PCRAPI.GetCompanyLogoResponse Implements SollaNix.PCRAPI.PCRecruiter.GetCompanyLogo
            Return MyBase.Channel.GetCompanyLogo(request)
        End Function
        
        ''' <summary>
        ''' Returns the logo for CompanyId as the FileWithURL held in the response's File field.
        ''' </summary>
        Public Overloads Function GetCompanyLogo(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal CompanyId As String) As SollaNix.PCRAPI.FileWithURL
            Dim inValue As SollaNix.PCRAPI.GetCompanyLogoRequest = New SollaNix.PCRAPI.GetCompanyLogoRequest()
            inValue.Credentials = Credentials
            inValue.CompanyId = CompanyId
            Dim retVal As SollaNix.PCRAPI.GetCompanyLogoResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).GetCompanyLogo(inValue)
            Return retVal.File
        End Function
        
        ''' <summary>
        ''' Message-level relationship creation.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function CreateAssociatedRecordRelationship(ByVal request As SollaNix.PCRAPI.CreateAssociatedRecordRelationshipRequest) As SollaNix.PCRAPI.CreateAssociatedRecordRelationshipResponse Implements SollaNix.PCRAPI.PCRecruiter.CreateAssociatedRecordRelationship
            Return MyBase.Channel.CreateAssociatedRecordRelationship(request)
        End Function
        
        ''' <summary>
        ''' Sends one AssociatedRecordRelationship and returns the Boolean from Return; the
        ''' relationship object itself is not updated.
        ''' </summary>
        Public Overloads Function CreateAssociatedRecordRelationship(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal AssociatedRecordRelationship As SollaNix.PCRAPI.AssociatedRecordRelationship) As Boolean
            Dim inValue As SollaNix.PCRAPI.CreateAssociatedRecordRelationshipRequest = New SollaNix.PCRAPI.CreateAssociatedRecordRelationshipRequest()
            inValue.Credentials = Credentials
            inValue.AssociatedRecordRelationship = AssociatedRecordRelationship
            Dim retVal As SollaNix.PCRAPI.CreateAssociatedRecordRelationshipResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).CreateAssociatedRecordRelationship(inValue)
            Return retVal.[Return]
        End Function
        
        ''' <summary>
        ''' Message-level relationship deletion.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function DeleteAssociatedRecordRelationship(ByVal request As SollaNix.PCRAPI.DeleteAssociatedRecordRelationshipRequest) As SollaNix.PCRAPI.DeleteAssociatedRecordRelationshipResponse Implements SollaNix.PCRAPI.PCRecruiter.DeleteAssociatedRecordRelationship
            Return MyBase.Channel.DeleteAssociatedRecordRelationship(request)
        End Function
        
        ''' <summary>
        ''' Takes the same AssociatedRecordRelationship type as the create call, so a relationship
        ''' object used to create a link can be passed here to remove it.
        ''' </summary>
        Public Overloads Function DeleteAssociatedRecordRelationship(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal AssociatedRecordRelationship As SollaNix.PCRAPI.AssociatedRecordRelationship) As Boolean
            Dim inValue As SollaNix.PCRAPI.DeleteAssociatedRecordRelationshipRequest = New SollaNix.PCRAPI.DeleteAssociatedRecordRelationshipRequest()
            inValue.Credentials = Credentials
            inValue.AssociatedRecordRelationship = AssociatedRecordRelationship
            Dim retVal As SollaNix.PCRAPI.DeleteAssociatedRecordRelationshipResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).DeleteAssociatedRecordRelationship(inValue)
            Return retVal.[Return]
        End Function
        
        ''' <summary>
        ''' Message-level lookup of associated records.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function GetAssociatedRecords(ByVal request As SollaNix.PCRAPI.GetAssociatedRecordsRequest) As SollaNix.PCRAPI.GetAssociatedRecordsResponse Implements SollaNix.PCRAPI.PCRecruiter.GetAssociatedRecords
            Return MyBase.Channel.GetAssociatedRecords(request)
        End Function
        
        ''' <summary>
        ''' Given AssociatedType and a record named by RecordType and RecordId, returns the
        ''' response's RecordInfoArray of RecordInfo entries.
        ''' </summary>
        Public Overloads Function GetAssociatedRecords(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal AssociatedType As SollaNix.PCRAPI.AssociatedType, ByVal RecordType As SollaNix.PCRAPI.TALVINORRecordType, ByVal RecordId As String) As SollaNix.PCRAPI.RecordInfo()
            Dim inValue As SollaNix.PCRAPI.GetAssociatedRecordsRequest = New SollaNix.PCRAPI.GetAssociatedRecordsRequest()
            inValue.Credentials = Credentials
            inValue.AssociatedType = AssociatedType
            inValue.RecordType = RecordType
            inValue.RecordId = RecordId
            Dim retVal As SollaNix.PCRAPI.GetAssociatedRecordsResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).GetAssociatedRecords(inValue)
            Return retVal.RecordInfoArray
        End Function
        
        ''' <summary>
        ''' Message-level document inhale; the reply carries CandidateId and an InhaleResult.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function InhaleDocument(ByVal request As SollaNix.PCRAPI.InhaleDocumentRequest) As SollaNix.PCRAPI.InhaleDocumentResponse Implements SollaNix.PCRAPI.PCRecruiter.InhaleDocument
            Return MyBase.Channel.InhaleDocument(request)
        End Function
        
        ''' <summary>
        ''' Sends a File and EmailFolderName and returns the InhaleResult. CandidateId is sent with
        ''' the request and replaced by the response's CandidateId, so the caller reads the
        ''' resulting candidate from that variable.
        ''' </summary>
        Public Overloads Function InhaleDocument(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal File As SollaNix.PCRAPI.File, ByVal EmailFolderName As String, ByRef CandidateId As String) As SollaNix.PCRAPI.InhaleResult
            Dim inValue As SollaNix.PCRAPI.InhaleDocumentRequest = New SollaNix.PCRAPI.InhaleDocumentRequest()
            inValue.Credentials = Credentials
            inValue.File = File
            inValue.EmailFolderName = EmailFolderName
            inValue.CandidateId = CandidateId
            Dim retVal As SollaNix.PCRAPI.InhaleDocumentResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).InhaleDocument(inValue)
            ' The overwrite runs regardless of the InhaleResult value, so the caller's CandidateId
            ' always mirrors the response.
            CandidateId = retVal.CandidateId
            Return retVal.InhaleResult
        End Function
        
        ''' <summary>
        ''' Message-level document parse.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function ParseDocument(ByVal request As SollaNix.PCRAPI.ParseDocumentRequest) As SollaNix.PCRAPI.ParseDocumentResponse Implements SollaNix.PCRAPI.PCRecruiter.ParseDocument
            Return MyBase.Channel.ParseDocument(request)
        End Function
        
        ''' <summary>
        ''' Sends a File and returns the ParseDocumentFields from the response; there is no record
        ''' argument, so nothing names a record to write to.
        ''' </summary>
        Public Overloads Function ParseDocument(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal File As SollaNix.PCRAPI.File) As SollaNix.PCRAPI.ParseDocumentFields
            Dim inValue As SollaNix.PCRAPI.ParseDocumentRequest = New SollaNix.PCRAPI.ParseDocumentRequest()
            inValue.Credentials = Credentials
            inValue.File = File
            Dim retVal As SollaNix.PCRAPI.ParseDocumentResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).ParseDocument(inValue)
            Return retVal.ParseDocumentFields
        End Function
        
        ''' <summary>
        ''' Message-level company rollup update.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function AddCompanyRollupRecords(ByVal request As SollaNix.PCRAPI.AddCompanyRollupRecordsRequest) As SollaNix.PCRAPI.AddCompanyRollupRecordsResponse Implements SollaNix.PCRAPI.PCRecruiter.AddCompanyRollupRecords
            Return MyBase.Channel.AddCompanyRollupRecords(request)
        End Function
        
        ''' <summary>
        ''' Adds the companies in the RecordId array to the rollup named by RollupCode, with
        ''' CreateIfNotExists passed as given. RollupCode is replaced by the response's RollupCode,
        ''' and the Integer result comes from Return.
        ''' </summary>
        Public Overloads Function AddCompanyRollupRecords(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal RecordId() As String, ByRef RollupCode As String, ByVal RollupDescription As String, ByVal CreateIfNotExists As Boolean) As Integer
            Dim inValue As SollaNix.PCRAPI.AddCompanyRollupRecordsRequest = New SollaNix.PCRAPI.AddCompanyRollupRecordsRequest()
            inValue.Credentials = Credentials
            inValue.RecordId = RecordId
            inValue.RollupCode = RollupCode
            inValue.RollupDescription = RollupDescription
            inValue.CreateIfNotExists = CreateIfNotExists
            Dim retVal As SollaNix.PCRAPI.AddCompanyRollupRecordsResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).AddCompanyRollupRecords(inValue)
            ' Because RollupCode is ByRef, a caller reading it after the call sees the value the
            ' service returned, which can differ from the one sent.
            RollupCode = retVal.RollupCode
            Return retVal.[Return]
        End Function
        
        ''' <summary>
        ''' Message-level candidate rollup update.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function AddCandidateRollupRecords(ByVal request As SollaNix.PCRAPI.AddCandidateRollupRecordsRequest) As SollaNix.PCRAPI.AddCandidateRollupRecordsResponse Implements SollaNix.PCRAPI.PCRecruiter.AddCandidateRollupRecords
            Return MyBase.Channel.AddCandidateRollupRecords(request)
        End Function
        
        ''' <summary>
        ''' Candidate counterpart of AddCompanyRollupRecords, with the same ByRef RollupCode and
        ''' Integer result.
        ''' </summary>
        Public Overloads Function AddCandidateRollupRecords(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal RecordId() As String, ByRef RollupCode As String, ByVal RollupDescription As String, ByVal CreateIfNotExists As Boolean) As Integer
            Dim inValue As SollaNix.PCRAPI.AddCandidateRollupRecordsRequest = New SollaNix.PCRAPI.AddCandidateRollupRecordsRequest()
            inValue.Credentials = Credentials
            inValue.RecordId = RecordId
            inValue.RollupCode = RollupCode
            inValue.RollupDescription = RollupDescription
            inValue.CreateIfNotExists = CreateIfNotExists
            Dim retVal As SollaNix.PCRAPI.AddCandidateRollupRecordsResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).AddCandidateRollupRecords(inValue)
            RollupCode = retVal.RollupCode
            Return retVal.[Return]
        End Function
        
        ''' <summary>
        ''' Message-level position rollup update.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function AddPositionRollupRecords(ByVal request As SollaNix.PCRAPI.AddPositionRollupRecordsRequest) As SollaNix.PCRAPI.AddPositionRollupRecordsResponse Implements SollaNix.PCRAPI.PCRecruiter.AddPositionRollupRecords
            Return MyBase.Channel.AddPositionRollupRecords(request)
        End Function
        
        ''' <summary>
        ''' Position counterpart of AddCompanyRollupRecords, with the same ByRef RollupCode and
        ''' Integer result.
        ''' </summary>
        Public Overloads Function AddPositionRollupRecords(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal RecordId() As String, ByRef RollupCode As String, ByVal RollupDescription As String, ByVal CreateIfNotExists As Boolean) As Integer
            Dim inValue As SollaNix.PCRAPI.AddPositionRollupRecordsRequest = New SollaNix.PCRAPI.AddPositionRollupRecordsRequest()
            inValue.Credentials = Credentials
            inValue.RecordId = RecordId
            inValue.RollupCode = RollupCode
            inValue.RollupDescription = RollupDescription
            inValue.CreateIfNotExists = CreateIfNotExists
            Dim retVal As SollaNix.PCRAPI.AddPositionRollupRecordsResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).AddPositionRollupRecords(inValue)
            RollupCode = retVal.RollupCode
            Return retVal.[Return]
        End Function
        
        ''' <summary>
        ''' Message-level rollup listing.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function GetRollupList(ByVal request As SollaNix.PCRAPI.GetRollupListRequest) As SollaNix.PCRAPI.GetRollupListResponse Implements SollaNix.PCRAPI.PCRecruiter.GetRollupList
            Return MyBase.Channel.GetRollupList(request)
        End Function
        
        ''' <summary>
        ''' Lists a rollup by RecordType and RollupCode, with IdType sent as given, and returns the
        ''' RecordId string array from the response.
        ''' </summary>
        Public Overloads Function GetRollupList(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal RecordType As SollaNix.PCRAPI.TALVINORRecordType, ByVal RollupCode As String, ByVal IdType As SollaNix.PCRAPI.IdType) As String()
            Dim inValue As SollaNix.PCRAPI.GetRollupListRequest = New SollaNix.PCRAPI.GetRollupListRequest()
            inValue.Credentials = Credentials
            inValue.RecordType = RecordType
            inValue.RollupCode = RollupCode
            inValue.IdType = IdType
            Dim retVal As SollaNix.PCRAPI.GetRollupListResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).GetRollupList(inValue)
            Return retVal.RecordId
        End Function
        
        ''' <summary>
        ''' Message-level profile link request.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function GetProfileLink(ByVal request As SollaNix.PCRAPI.GetProfileLinkRequest) As SollaNix.PCRAPI.GetProfileLinkResponse Implements SollaNix.PCRAPI.PCRecruiter.GetProfileLink
            Return MyBase.Channel.GetProfileLink(request)
        End Function
        
        ''' <summary>
        ''' Sends ProfileName and CandidateId and returns the ProfileLink string from the response.
        ''' </summary>
        Public Overloads Function GetProfileLink(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal ProfileName As String, ByVal CandidateId As String) As String
            Dim inValue As SollaNix.PCRAPI.GetProfileLinkRequest = New SollaNix.PCRAPI.GetProfileLinkRequest()
            inValue.Credentials = Credentials
            inValue.ProfileName = ProfileName
            inValue.CandidateId = CandidateId
            Dim retVal As SollaNix.PCRAPI.GetProfileLinkResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).GetProfileLink(inValue)
            Return retVal.ProfileLink
        End Function
        
        ''' <summary>
        ''' Message-level candidate title lookup.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function GetCandidateTitles(ByVal request As SollaNix.PCRAPI.GetCandidateTitlesRequest) As SollaNix.PCRAPI.GetCandidateTitlesResponse Implements SollaNix.PCRAPI.PCRecruiter.GetCandidateTitles
            Return MyBase.Channel.GetCandidateTitles(request)
        End Function
        
        ''' <summary>
        ''' Sends Filter as given and returns the Titles string array from the response.
        ''' </summary>
        Public Overloads Function GetCandidateTitles(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal Filter As String) As String()
            Dim inValue As SollaNix.PCRAPI.GetCandidateTitlesRequest = New SollaNix.PCRAPI.GetCandidateTitlesRequest()
            inValue.Credentials = Credentials
            inValue.Filter = Filter
            Dim retVal As SollaNix.PCRAPI.GetCandidateTitlesResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).GetCandidateTitles(inValue)
            Return retVal.Titles
        End Function
        
        ''' <summary>
        ''' Message-level custom field definition lookup.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function GetCustomFieldDefinitions(ByVal request As SollaNix.PCRAPI.GetCustomFieldDefinitionsRequest) As SollaNix.PCRAPI.GetCustomFieldDefinitionsResponse Implements SollaNix.PCRAPI.PCRecruiter.GetCustomFieldDefinitions
            Return MyBase.Channel.GetCustomFieldDefinitions(request)
        End Function
        
        ''' <summary>
        ''' Returns the CustomFieldDefinition array for RecordType, with Filter sent as given.
        ''' </summary>
        Public Overloads Function GetCustomFieldDefinitions(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal RecordType As SollaNix.PCRAPI.TALVINORRecordType, ByVal Filter As String) As SollaNix.PCRAPI.CustomFieldDefinition()
            Dim inValue As SollaNix.PCRAPI.GetCustomFieldDefinitionsRequest = New SollaNix.PCRAPI.GetCustomFieldDefinitionsRequest()
            inValue.Credentials = Credentials
            inValue.RecordType = RecordType
            inValue.Filter = Filter
            Dim retVal As SollaNix.PCRAPI.GetCustomFieldDefinitionsResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).GetCustomFieldDefinitions(inValue)
            Return retVal.CustomFieldDefinitions
        End Function
        
        ''' <summary>
        ''' Implemented under a prefixed name, as Logon and Logoff are, so the class-level name
        ''' GetUserSecurities refers only to the Credentials overload below.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function PCRAPI_PCRecruiter_GetUserSecurities(ByVal request As SollaNix.PCRAPI.GetUserSecuritiesRequest) As SollaNix.PCRAPI.GetUserSecuritiesResponse Implements SollaNix.PCRAPI.PCRecruiter.GetUserSecurities
            Return MyBase.Channel.GetUserSecurities(request)
        End Function
        
        ''' <summary>
        ''' Sends only Credentials and returns the UserSecurities array from the response.
        ''' </summary>
        Public Overloads Function GetUserSecurities(ByVal Credentials As SollaNix.PCRAPI.Credentials) As SollaNix.PCRAPI.UserSecurity()
            Dim inValue As SollaNix.PCRAPI.GetUserSecuritiesRequest = New SollaNix.PCRAPI.GetUserSecuritiesRequest()
            inValue.Credentials = Credentials
            Dim retVal As SollaNix.PCRAPI.GetUserSecuritiesResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).GetUserSecurities(inValue)
            Return retVal.UserSecurities
        End Function
        
        ''' <summary>
        ''' Prefixed implementation of the second version of the user securities call.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function PCRAPI_PCRecruiter_GetUserSecuritiesV2(ByVal request As SollaNix.PCRAPI.GetUserSecuritiesV2Request) As SollaNix.PCRAPI.GetUserSecuritiesV2Response Implements SollaNix.PCRAPI.PCRecruiter.GetUserSecuritiesV2
            Return MyBase.Channel.GetUserSecuritiesV2(request)
        End Function
        
        ''' <summary>
        ''' Uses its own request and response types but returns the same UserSecurity array type as
        ''' GetUserSecurities, so callers can switch between the two without changing result
        ''' handling.
        ''' </summary>
        Public Overloads Function GetUserSecuritiesV2(ByVal Credentials As SollaNix.PCRAPI.Credentials) As SollaNix.PCRAPI.UserSecurity()
            Dim inValue As SollaNix.PCRAPI.GetUserSecuritiesV2Request = New SollaNix.PCRAPI.GetUserSecuritiesV2Request()
            inValue.Credentials = Credentials
            Dim retVal As SollaNix.PCRAPI.GetUserSecuritiesV2Response = CType(Me,SollaNix.PCRAPI.PCRecruiter).GetUserSecuritiesV2(inValue)
            Return retVal.UserSecurities
        End Function
        
        ''' <summary>
        ''' Prefixed implementation of the user preferences call, named the same way as the
        ''' securities calls.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function PCRAPI_PCRecruiter_GetUserPreferences(ByVal request As SollaNix.PCRAPI.GetUserPreferencesRequest) As SollaNix.PCRAPI.GetUserPreferencesResponse Implements SollaNix.PCRAPI.PCRecruiter.GetUserPreferences
            Return MyBase.Channel.GetUserPreferences(request)
        End Function
        
        ''' <summary>
        ''' Sends only Credentials and returns the UserPreferences array from the response.
        ''' </summary>
        Public Overloads Function GetUserPreferences(ByVal Credentials As SollaNix.PCRAPI.Credentials) As SollaNix.PCRAPI.UserPreference()
            Dim inValue As SollaNix.PCRAPI.GetUserPreferencesRequest = New SollaNix.PCRAPI.GetUserPreferencesRequest()
            inValue.Credentials = Credentials
            Dim retVal As SollaNix.PCRAPI.GetUserPreferencesResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).GetUserPreferences(inValue)
            Return retVal.UserPreferences
        End Function
        
        ''' <summary>
        ''' Message-level do-not-send check.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function CheckDoNotSendList(ByVal request As SollaNix.PCRAPI.CheckDoNotSendListRequest) As SollaNix.PCRAPI.CheckDoNotSendListResponse Implements SollaNix.PCRAPI.PCRecruiter.CheckDoNotSendList
            Return MyBase.Channel.CheckDoNotSendList(request)
        End Function
        
        ''' <summary>
        ''' Sends the EmailAddresses array and returns the DoNotSend string array from the response.
        ''' </summary>
        Public Overloads Function CheckDoNotSendList(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal EmailAddresses() As String) As String()
            Dim inValue As SollaNix.PCRAPI.CheckDoNotSendListRequest = New SollaNix.PCRAPI.CheckDoNotSendListRequest()
            inValue.Credentials = Credentials
            inValue.EmailAddresses = EmailAddresses
            Dim retVal As SollaNix.PCRAPI.CheckDoNotSendListResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).CheckDoNotSendList(inValue)
            Return retVal.DoNotSend
        End Function
        
        ''' <summary>
        ''' Message-level confidential identifier request.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function CreateConfidentialId(ByVal request As SollaNix.PCRAPI.CreateConfidentialIdRequest) As SollaNix.PCRAPI.CreateConfidentialIdResponse Implements SollaNix.PCRAPI.PCRecruiter.CreateConfidentialId
            Return MyBase.Channel.CreateConfidentialId(request)
        End Function
        
        ''' <summary>
        ''' Sends CandidateId and returns the string in Return.
        ''' </summary>
        Public Overloads Function CreateConfidentialId(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal CandidateId As String) As String
            Dim inValue As SollaNix.PCRAPI.CreateConfidentialIdRequest = New SollaNix.PCRAPI.CreateConfidentialIdRequest()
            inValue.Credentials = Credentials
            inValue.CandidateId = CandidateId
            Dim retVal As SollaNix.PCRAPI.CreateConfidentialIdResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).CreateConfidentialId(inValue)
            Return retVal.[Return]
        End Function
        
        ''' <summary>
        ''' Message-level configuration read.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function GetConfigurations(ByVal request As SollaNix.PCRAPI.GetConfigurationsRequest) As SollaNix.PCRAPI.GetConfigurationsResponse Implements SollaNix.PCRAPI.PCRecruiter.GetConfigurations
            Return MyBase.Channel.GetConfigurations(request)
        End Function
        
        ''' <summary>
        ''' Sends an array of Configuration values and returns the Configurations string array from
        ''' the response.
        ''' </summary>
        Public Overloads Function GetConfigurations(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal ConfigurationArray() As SollaNix.PCRAPI.Configuration) As String()
            Dim inValue As SollaNix.PCRAPI.GetConfigurationsRequest = New SollaNix.PCRAPI.GetConfigurationsRequest()
            inValue.Credentials = Credentials
            inValue.ConfigurationArray = ConfigurationArray
            Dim retVal As SollaNix.PCRAPI.GetConfigurationsResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).GetConfigurations(inValue)
            Return retVal.Configurations
        End Function
        
        ''' <summary>
        ''' Message-level configuration write.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function SetConfigurations(ByVal request As SollaNix.PCRAPI.SetConfigurationsRequest) As SollaNix.PCRAPI.SetConfigurationsResponse Implements SollaNix.PCRAPI.PCRecruiter.SetConfigurations
            Return MyBase.Channel.SetConfigurations(request)
        End Function
        
        ''' <summary>
        ''' Sends ConfigurationArray and ConfigurationValues as two separate arrays and returns the
        ''' Integer in Return. Pairing the two arrays is left to the service; this method neither
        ''' compares their lengths nor reorders them.
        ''' </summary>
        Public Overloads Function SetConfigurations(ByVal Credentials As SollaNix.PCRAPI.Credentials, ByVal ConfigurationArray() As SollaNix.PCRAPI.Configuration, ByVal ConfigurationValues() As String) As Integer
            Dim inValue As SollaNix.PCRAPI.SetConfigurationsRequest = New SollaNix.PCRAPI.SetConfigurationsRequest()
            inValue.Credentials = Credentials
            inValue.ConfigurationArray = ConfigurationArray
            inValue.ConfigurationValues = ConfigurationValues
            Dim retVal As SollaNix.PCRAPI.SetConfigurationsResponse = CType(Me,SollaNix.PCRAPI.PCRecruiter).SetConfigurations(inValue)
            Return retVal.[Return]
        End Function
    End Class
End Namespace

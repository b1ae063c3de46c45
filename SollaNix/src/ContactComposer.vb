' Wraps one Outlook contact item and moves name, address, phone and company data between it and a
' remote candidate database, reached through the connection_config entry that matches the
' contact's UID. SyncStatus compares the two sides and SyncWithTALVINOR uses the result to pick a
' direction. The Copy_* methods check User_Security, gather field arrays with the Get* methods,
' merge values with Merge_Candidate_Field or Merge_Company_Field, then queue an activity entry and
' save the contact. Field arrays are matched by FieldName, and cached records are keyed by the
' array's upper bound plus the record id. changed_fields is shared state: each merge pass and
' CompareCandidateFields resets it, so read it right after the pass that filled it.
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop
Imports SollaNix.PCRAPI

''' <summary>
''' Holds a COM reference to one contact for its lifetime; callers should Dispose it so the
''' reference is released.
''' </summary>
Class ContactComposer
    Implements IDisposable
    ''' <summary>
    ''' The wrapped contact; every property and merge below reads or writes through it, and Dispose
    ''' releases it.
    ''' </summary>
    Public oContact As Outlook.ContactItem
    ''' <summary>
    ''' When True, both merge routines copy every source value, blanks included, and skip the
    ''' per-field guards that protect target data.
    ''' </summary>
    Public allow_syncing_blank_fields As Boolean = False
    ''' <summary>
    ''' Accumulates one Field_Change_Log line per altered field; the merge passes and
    ''' CompareCandidateFields clear it at their start.
    ''' </summary>
    Public changed_fields As String = ""
    ''' <summary>
    ''' Creates a new unsaved contact. UID and Candidate_Id are written only when non-empty, so a
    ''' bare contact gets none of the tracking user properties.
    ''' </summary>
    Public Sub New(Optional ByVal UID As String = "", Optional ByVal Candidate_Id As String = "")
        oContact = Globals.OlApp.CreateItem(Outlook.OlItemType.olContactItem)
        If Len(UID) > 0 Then Me.UID = UID
        If Len(Candidate_Id) > 0 Then Me.Candidate_Id = Candidate_Id
    End Sub
    ''' <summary>
    ''' Wraps an existing contact instead of creating one; auto_release decides whether the caller's
    ''' reference is kept as-is.
    ''' </summary>
    Public Sub New(ByVal oContact As Outlook.ContactItem, ByVal auto_release As Boolean)
        Try
            ' When False, the contact is reached again through its IUnknown pointer rather than by
            ' keeping the caller's reference. GetIUnknownForObject adds a COM reference, and
            ' Marshal.Release returns it once the stored object exists.
            If auto_release = False Then
                Dim iUnk As IntPtr = Runtime.InteropServices.Marshal.GetIUnknownForObject(oContact)
                Me.oContact = UniqueObjectForIUnknown(iUnk)
                Marshal.Release(iUnk)
            Else
                Me.oContact = oContact
            End If
        Catch ex As Exception : Error_Logging.Log_Error("")
        End Try
    End Sub
    ''' <summary>
    ''' The connection identifier stored in the PCRUID user property; Get_Connection_Offset uses it
    ''' to choose the database connection. Reads give "" when the property is missing or reading
    ''' fails.
    ''' </summary>
    Public Property UID As String
        Get
            Dim res As String = ""
            Try : res = MAPIHelpers.Property_Value(oContact.UserProperties, "PCRUID")
            Catch ex As Exception : Error_Logging.Log_Error("")
            End Try
            Return res
        End Get
        Set(value As String)
            Try
                ' The property is added first so the Value assignment on the next line has an item
                ' to write to; True also registers the field in the folder.
                oContact.UserProperties.Add("PCRUID", Outlook.OlUserPropertyType.olText, True, Missing.Value)
                oContact.UserProperties.Item("PCRUID").Value = value
            Catch ex As Exception : Error_Logging.Log_Error("")
            End Try
        End Set
    End Property
    ''' <summary>
    ''' The remote record id. It is read from the PCRrecordid user property, falling back to
    ''' CustomerID, so contacts that only carry CustomerID still resolve.
    ''' </summary>
    Public Property Candidate_Id As String
        Get
            Dim res As String = ""
            Try : res = MAPIHelpers.Property_Value(oContact.UserProperties, "PCRrecordid")
            Catch ex As Exception : Error_Logging.Log_Error("")
            End Try
            ' The fallback runs outside the Try, so an empty or failed user-property read still
            ' returns CustomerID.
            If res = "" Then res = oContact.CustomerID
            Return res
        End Get
        Set(value As String)
            Try
                ' The setter writes the id to CustomerID and to the user property so both lookups
                ' in the getter agree.
                oContact.CustomerID = value
                oContact.UserProperties.Add("PCRrecordid", Outlook.OlUserPropertyType.olText, True, Missing.Value)
                oContact.UserProperties.Item("PCRrecordid").Value = value
            Catch ex As Exception : Error_Logging.Log_Error("")
            End Try
        End Set
    End Property
    ''' <summary>
    ''' First line of the home street, taken by splitting on CRLF; for "12 Main St" CRLF "Apt 4" it
    ''' is "12 Main St".
    ''' </summary>
    Public Property HomeAddressStreet_1 As String
        Get
            Try
                Dim tmp() As String = Split(oContact.HomeAddressStreet, vbCrLf)
                Return tmp(0)
            Catch ex As Exception : Error_Logging.Log_Error("")
            End Try
            Return ""
        End Get
        Set(value As String)
            Try
                ' Only element 0 is replaced, so any second and later lines are kept when the
                ' street is rebuilt.
                Dim tmp() As String = Split(oContact.HomeAddressStreet, vbCrLf)
                tmp(0) = value
                oContact.HomeAddressStreet = tmp.Join(vbCrLf)
            Catch ex As Exception : Error_Logging.Log_Error("")
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Second line of the home street, or "" when the street has one line or fewer.
    ''' </summary>
    Public Property HomeAddressStreet_2 As String
        Get
            Try
                Dim tmp() As String = Split(oContact.HomeAddressStreet, vbCrLf)
                If UBound(tmp) > 0 Then Return tmp(1)
            Catch ex As Exception : Error_Logging.Log_Error("")
            End Try
            Return ""
        End Get
        Set(value As String)
            Try
                Dim tmp() As String = Split(oContact.HomeAddressStreet, vbCrLf)
                ' A one-line street is grown to two elements so index 1 exists; setting "Apt 4" on
                ' "12 Main St" gives "12 Main St" CRLF "Apt 4".
                If UBound(tmp) < 1 Then ReDim Preserve tmp(1)
                tmp(1) = value
                oContact.HomeAddressStreet = tmp.Join(vbCrLf)
            Catch ex As Exception : Error_Logging.Log_Error("")
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Business counterpart of HomeAddressStreet_1; the company merges map Address_1 to it.
    ''' </summary>
    Public Property BusinessAddressStreet_1 As String
        Get
            Try
                Dim tmp() As String = Split(oContact.BusinessAddressStreet, vbCrLf)
                Return tmp(0)
            Catch ex As Exception : Error_Logging.Log_Error("")
            End Try
            Return ""
        End Get
        Set(value As String)
            Try
                Dim tmp() As String = Split(oContact.BusinessAddressStreet, vbCrLf)
                tmp(0) = value
                oContact.BusinessAddressStreet = tmp.Join(vbCrLf)
            Catch ex As Exception : Error_Logging.Log_Error("")
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Business counterpart of HomeAddressStreet_2; the company merges map Address_2 to it.
    ''' </summary>
    Public Property BusinessAddressStreet_2 As String
        Get
            Try
                Dim tmp() As String = Split(oContact.BusinessAddressStreet, vbCrLf)
                If UBound(tmp) > 0 Then Return tmp(1)
            Catch ex As Exception : Error_Logging.Log_Error("")
            End Try
            Return ""
        End Get
        Set(value As String)
            ' This setter follows the same two-line rebuild as HomeAddressStreet_2, but without
            ' its own Try block.
            Dim tmp() As String = Split(oContact.BusinessAddressStreet, vbCrLf)
            If UBound(tmp) < 1 Then ReDim Preserve tmp(1)
            tmp(1) = value
            oContact.BusinessAddressStreet = tmp.Join(vbCrLf)
        End Set
    End Property
    ''' <summary>
    ''' Saved contacts are tracked by EntryID in ContactCopyBackToTALVINOR. Unsaved ones have no EntryID,
    ''' so the mark is kept in the PCRCOPYBACK user property instead. The getter checks both.
    ''' </summary>
    Public Property SyncNextSave As Boolean
        Get
            Dim found As Boolean = False
            ' EntryID is checked only when non-empty, because an unsaved contact has none and can
            ' only carry the user-property mark.
            If Len(oContact.EntryID) > 0 Then found = ContactCopyBackToTALVINOR.Contains(oContact.EntryID)
            If found = False Then
                ' Only the exact text "1" counts as marked.
                Try : found = MAPIHelpers.Property_Value(oContact.UserProperties, "PCRCOPYBACK") = "1"
                Catch ex As Exception : Error_Logging.Log_Error("")
                End Try
            End If
            Return found
        End Get
        Set(value As Boolean)
            Try
                If value = True Then
                    ' An item with an EntryID goes into the shared list; AddUnique keeps it from
                    ' appearing twice.
                    If Len(oContact.EntryID) > 0 Then
                        ContactCopyBackToTALVINOR.AddUnique(oContact.EntryID)
                    Else
                        oContact.UserProperties.Add("PCRCOPYBACK", Outlook.OlUserPropertyType.olText, Missing.Value, Missing.Value)
                        oContact.UserProperties.Item("PCRCOPYBACK").Value = "1"
                    End If
                Else
                    ' Clearing removes both kinds of mark, so the getter returns False whichever
                    ' way the mark was stored.
                    ContactCopyBackToTALVINOR.Remove(oContact.EntryID)
                    Dim prop As Outlook.UserProperty = oContact.UserProperties.Item("PCRCOPYBACK")
                    If Not prop Is Nothing Then prop.Delete()
                End If
            Catch ex As Exception : Error_Logging.Log_Error("")
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Saves the contact with skip_ContactSyncNextSave raised, so any code that reads the flag
    ''' while the save runs sees it set.
    ''' </summary>
    Public Sub Save()
        Try
            skip_ContactSyncNextSave = True
            oContact.Save()
            DoEvents(True, 0)
        Catch ex As Exception : Error_Logging.Log_Error("")
        Finally
            ' The flag is cleared in Finally, so a failed save cannot leave it raised.
            skip_ContactSyncNextSave = False
        End Try
    End Sub
    ''' <summary>
    ''' Classifies the contact against its remote record. UNKNOWN is returned only when an exception
    ''' is logged.
    ''' </summary>
    Public Function SyncStatus() As eCONTACT_SYNCSTATUS
        Try
            Dim Candidate_Id As String = Me.Candidate_Id
            ' Without a stored id the method looks up the contact by email. A match only reports
            ' NOT_SYNCED_BUT_EMAIL_EXISTS; the id is not stored here.
            If Len(Candidate_Id) = 0 Then
                Candidate_Id = LookupTALVINORCandidateByEmail()
                If Len(Candidate_Id) = 0 Then Return eCONTACT_SYNCSTATUS.NOT_SYNCED
                Return eCONTACT_SYNCSTATUS.NOT_SYNCED_BUT_EMAIL_EXISTS
            End If
            ' Fetches the record through the cache or the API. A returned Candidate_Id value shows
            ' the record exists on the remote side.
            Dim candidate() As CandidateField = GetCandidateFields(Candidate_Id)
            If Len(candidate.Field(CandidateFieldList.Candidate_Id)) > 0 Then
                ' IDENTICAL means every compared field matches; fields that differ still fall to
                ' the date test below.
                If CompareCandidateFields(candidate) = True Then Return eCONTACT_SYNCSTATUS.IDENTICAL
                ' A missing or unparsable date on either side counts as TALVINOR_NEWER. Equal times
                ' also go to TALVINOR_NEWER because the test is strict.
                If IsDate(candidate.Field(CandidateFieldList.Last_Modified)) AndAlso IsDate(oContact.LastModificationTime) Then
                    ' Example: a record last modified at 09:00 against a contact modified at 09:30
                    ' gives OUTLOOK_NEWER; swapping the two times gives TALVINOR_NEWER.
                    If candidate.Field(CandidateFieldList.Last_Modified).CVDate < oContact.LastModificationTime Then
                        Return eCONTACT_SYNCSTATUS.OUTLOOK_NEWER
                    Else
                        Return eCONTACT_SYNCSTATUS.TALVINOR_NEWER
                    End If
                Else
                    Return eCONTACT_SYNCSTATUS.TALVINOR_NEWER
                End If
            Else
                ' A stored id whose record cannot be opened is treated like a contact that was
                ' never synced.
                Return eCONTACT_SYNCSTATUS.NOT_SYNCED
            End If
        Catch ex As Exception : Error_Logging.Log_Error("")
        End Try
        Return eCONTACT_SYNCSTATUS.UNKNOWN
    End Function
    ''' <summary>
    ''' Finds a remote record id by the contact's first email address, or returns "" when there is
    ''' no connection, no email or no match.
    ''' </summary>
    Private Function LookupTALVINORCandidateByEmail() As String
        Dim res As String = ""
        Try
            ' The connection is chosen by the contact's UID; an offset of -1 means no configured
            ' connection matches, and the lookup is skipped.
            Dim idx As Integer = Get_Connection_Offset(UID)
            If idx > -1 Then
                If Len(oContact.Email1Address) > 0 Then
                    ' The email-to-id cache is checked first, so a repeated lookup for the same
                    ' address makes no API call.
                    res = cache_candidate_email_to_id(oContact.Email1Address)
                    If res = "" Then
                        ' FixWord is applied to the address before it goes into the quoted search
                        ' clause. The search asks for at most one record.
                        Dim candidate_id() As String = connection_config(idx).API.SearchCandidateRecords(connection_config(idx).cred_api, "", "Email_Address='" & FixWord(oContact.Email1Address) & "'", 1, 1, CandidateFieldList.UNDEFINED, Nothing)
                        If UBound(candidate_id) >= 0 Then
                            res = candidate_id(0)
                            ' Only successful lookups are cached; a miss is searched again on the
                            ' next call.
                            cache_candidate_email_to_id.AddRecord(oContact.Email1Address, res)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception : Error_Logging.Log_Error("")
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Runs one sync step in the direction chosen by SyncStatus; the status is computed once per
    ''' call.
    ''' </summary>
    Public Sub SyncWithTALVINOR()
        ' IDENTICAL, TALVINOR_NEWER, NOT_SYNCED_BUT_EMAIL_EXISTS and UNKNOWN all fall to Case Else,
        ' which copies from the database into the contact.
        Select Case SyncStatus()
            Case eCONTACT_SYNCSTATUS.NOT_SYNCED
                ' Never-synced contacts also get their company created or found before the
                ' candidate record is created.
                Copy_ContactToTALVINOR()
            Case eCONTACT_SYNCSTATUS.OUTLOOK_NEWER
                ' When Outlook is newer, the contact's fields are sent without the company step.
                Copy_ContactToTALVINORCandidate()
            Case Else
                Copy_TALVINORCandidateToContact()
        End Select
    End Sub
    ''' <summary>
    ''' Pulls the remote record into the contact and returns the id used, or "" when none was found
    ''' or the user lacks rights.
    ''' </summary>
    Public Function Copy_TALVINORCandidateToContact(Optional first_time_synced As Boolean = False) As String
        Dim new_candidate_id As String = ""
        ' Data_Transfer values 1 and 2 allow this incoming direction; the outgoing methods accept
        ' 1 and 3 instead, and Administrator 1 allows both.
        If User_Security(UserSecurityList.Data_Transfer) = 1 Or User_Security(UserSecurityList.Data_Transfer) = 2 Or User_Security(UserSecurityList.Administrator) = 1 Then
            Try
                new_candidate_id = Candidate_Id
                ' A contact without a stored id falls back to an email match.
                If Len(new_candidate_id) = 0 Then new_candidate_id = LookupTALVINORCandidateByEmail()
                If Len(new_candidate_id) > 0 Then

                    ' SetContactFields fetches the record, writes merged values into the contact
                    ' and fills changed_fields.
                    Call SetContactFields(new_candidate_id)

                    ' Nothing is saved or logged when no field changed, which keeps a repeated
                    ' sync of an identical contact quiet.
                    If Len(changed_fields) > 0 Then
                        ' On a first sync, the detailed change list is replaced by a single line.
                        If first_time_synced = True Then changed_fields = "Outlook contact created"
                        ' Candidate_Id was set during SetContactFields, so CustomerID now carries
                        ' the same id.
                        oContact.CustomerID = Candidate_Id
                        ' A contact without UID is bound to the current connection so later
                        ' lookups find its database.
                        If Len(UID) = 0 Then UID = connection_config(current_connection_offset).UID
                        ' The activity records the sync on the remote record, with the change list
                        ' as its text; it is queued rather than sent here.
                        Dim activity As New CandidateActivity With {.UID = UID, .activity = New CandidateActivityWithMerge With {.MergeIds = New IdSet, .Id = new_candidate_id, .ActivityDateTime = Now, .ActivityText = "Name Record Synchronized To Outlook Contact:" & vbCrLf & changed_fields, .ActivityType = "PORTALSYNC"}}
                        queue_candidateactivity.Push(activity, 0)
                        Save()
                    End If
                End If
            Catch ex As Exception : Error_Logging.Log_Error("")
            End Try
        End If
        Return new_candidate_id
    End Function
    ''' <summary>
    ''' Creates or finds the company first, then creates the candidate and returns the candidate id.
    ''' The company id is not passed on, because GetContactFields finds it again by company name.
    ''' </summary>
    Public Function Copy_ContactToTALVINOR(Optional first_time_synced As Boolean = False) As String
        Call Copy_ContactToTALVINORCompany()
        Return Copy_ContactToTALVINORCandidate(first_time_synced)
    End Function
    Public Function Copy_ContactToTALVINORCompany() As String
        Dim new_company_id As String = ""
        ' Outgoing rights: Data_Transfer 1 or 3, or Administrator 1.
        If User_Security(UserSecurityList.Data_Transfer) = 1 Or User_Security(UserSecurityList.Data_Transfer) = 3 Or User_Security(UserSecurityList.Administrator) = 1 Then
            Try
                ' A missing UID is filled from the current connection before the lookup, so the
                ' contact is bound to that database from now on.
                If Len(UID) = 0 Then UID = connection_config(current_connection_offset).UID
                Dim idx As Integer = Get_Connection_Offset(UID)
                If idx > -1 Then
                    ' Contacts without a company name create no company record, and the method
                    ' returns "".
                    If Len(oContact.CompanyName) > 0 Then
                        ' GetContactCompanyFields searches by company name and, on a match, fills
                        ' Company_Id and the stored values.
                        Dim company() As CompanyField = GetContactCompanyFields()
                        new_company_id = company.Field(CompanyFieldList.Company_Id)
                        ' No match means a new company is created from the merged field array.
                        If Len(new_company_id) = 0 Then
                            new_company_id = connection_config(idx).API.CreateCompanyRecord(connection_config(idx).cred_api, New CompanyRecord With {.CompanyField = company})
                            ' The new record is cached under upper bound and id, for example
                            ' "10_42" for the 11-field list, which matches the key
                            ' GetCompanyFields looks up.
                            If Len(new_company_id) > 0 Then cache_company.AddRecord(UBound(company) & "_" & new_company_id, company)
                        End If
                    End If
                End If
            Catch ex As Exception : Error_Logging.Log_Error("")
            End Try
        End If
        Return new_company_id
    End Function
    ''' <summary>
    ''' Sends the contact's fields to the remote side and returns the resulting id, or "" on
    ''' failure, missing rights or unknown database.
    ''' </summary>
    Public Function Copy_ContactToTALVINORCandidate(Optional first_time_synced As Boolean = False) As String
        Dim new_candidate_id As String = ""
        If User_Security(UserSecurityList.Data_Transfer) = 1 Or User_Security(UserSecurityList.Data_Transfer) = 3 Or User_Security(UserSecurityList.Administrator) = 1 Then
            Try
                Dim idx As Integer = Get_Connection_Offset(UID)
                ' Unlike the company step, a missing connection is reported to the user with a
                ' message box.
                If idx < 0 Then
                    MsgBox("Cannot find contact's database " & UID & vbCrLf & "Perhaps it is missing form the Portal database dropdown in the toolbar?")
                    Return ""
                End If
                ' GetContactFields also returns every user property in custom and fills
                ' changed_fields with the differences from the stored record.
                Dim custom() As CustomField = Nothing : Dim candidate() As CandidateField = GetContactFields(custom)
                Try
                    new_candidate_id = connection_config(idx).API.CreateCandidateRecord(connection_config(idx).cred_api, New CandidateRecord With {.CandidateField = candidate, .CustomField = custom})
                Catch
                    Error_Logging.Log_Error(ToString2(candidate))
                End Try
                If Len(new_candidate_id) > 0 Then
                    ' The cached copy is dropped so the next GetCandidateFields reads the updated
                    ' record from the API.
                    cache_candidate.RemoveRecord(UBound(candidate) & "_" & new_candidate_id)

                    ' As in the incoming direction, the contact is saved and an activity queued
                    ' only when some field differed.
                    If Len(changed_fields) > 0 Then
                        If first_time_synced = True Then changed_fields = "PCRecruiter record created"
                        ' CustomerID takes the returned id, so the Candidate_Id getter can fall
                        ' back to it.
                        oContact.CustomerID = new_candidate_id
                        If Len(UID) = 0 Then UID = connection_config(current_connection_offset).UID
                        Dim activity As New CandidateActivity With {.UID = UID, .activity = New CandidateActivityWithMerge With {.MergeIds = New IdSet, .Id = new_candidate_id, .ActivityDateTime = Now, .ActivityText = "Outlook Contact Synchronized To Name Record:" & vbCrLf & changed_fields, .ActivityType = "PORTALSYNC"}}
                        queue_candidateactivity.Push(activity, 0)
                        Save()
                    End If
                End If
            Catch ex As Exception : Error_Logging.Log_Error("")
            End Try
        End If
        Return new_candidate_id
    End Function

    ''' <summary>
    ''' Builds the default 11-field company list. GetCompanyFields builds the same list in the same
    ''' order, so both share cache keys of the form "10_&lt;id&gt;".
    ''' </summary>
    Public Function GetContactCompanyFields() As CompanyField()
        Dim res(10) As CompanyField : For x As Integer = 0 To UBound(res) : res(x) = New CompanyField : Next
        res(0).FieldName = CompanyFieldList.Company_Id
        res(1).FieldName = CompanyFieldList.Company_Name
        res(2).FieldName = CompanyFieldList.DefaultCo
        res(3).FieldName = CompanyFieldList.Address_1
        res(4).FieldName = CompanyFieldList.Address_2
        res(5).FieldName = CompanyFieldList.City
        res(6).FieldName = CompanyFieldList.State
        res(7).FieldName = CompanyFieldList.Zip
        res(8).FieldName = CompanyFieldList.Phone
        res(9).FieldName = CompanyFieldList.Fax
        res(10).FieldName = CompanyFieldList.Last_Modified
        Return GetContactCompanyFields(res)
    End Function
    ''' <summary>
    ''' Fills the given company array from the contact; the array is both input and result.
    ''' Changed_fields is reset at the start.
    ''' </summary>
    Public Function GetContactCompanyFields(ByRef company() As CompanyField) As CompanyField()
        Try
            changed_fields = ""
            For x As Integer = 0 To UBound(company)
                Select Case company(x).FieldName
                    Case CompanyFieldList.Company_Id
                        ' Logs on before the search; its True argument is passed as-is.
                        TALVINORLogon(True)
                        Dim idx As Integer = Get_Connection_Offset(UID)
                        If idx > -1 Then
                            ' The company is found by exact name through FixWord, and the first
                            ' hit is used.
                            Dim company_id() As String = connection_config(idx).API.SearchCompanyRecords(connection_config(idx).cred_api, "", "Company_Name='" & FixWord(oContact.CompanyName) & "'", 1, 1, CompanyFieldList.UNDEFINED, Nothing)
                            If UBound(company_id) >= 0 Then company(x).FieldValue = company_id(0)
                            ' Opening the record loads the stored values into the array, so the
                            ' merges that follow compare contact values with remote ones and log
                            ' only real differences. This relies on Company_Id coming before the
                            ' other fields.
                            If Len(company(x).FieldValue) > 0 Then connection_config(idx).API.OpenCompanyRecord(connection_config(idx).cred_api, company(x).FieldValue, New CompanyRecord With {.CompanyField = company})
                        End If
                    ' The contact's value is the source and the array entry the target. DefaultCo
                    ' and Last_Modified are not merged.
                    Case CompanyFieldList.Company_Name : Merge_Company_Field(company(x).FieldName, oContact.CompanyName, company(x).FieldValue)
                    Case CompanyFieldList.Address_1 : Merge_Company_Field(company(x).FieldName, BusinessAddressStreet_1, company(x).FieldValue)
                    Case CompanyFieldList.Address_2 : Merge_Company_Field(company(x).FieldName, BusinessAddressStreet_2, company(x).FieldValue)
                    Case CompanyFieldList.City : Merge_Company_Field(company(x).FieldName, oContact.BusinessAddressCity, company(x).FieldValue)
                    Case CompanyFieldList.State : Merge_Company_Field(company(x).FieldName, oContact.BusinessAddressState, company(x).FieldValue)
                    Case CompanyFieldList.Zip : Merge_Company_Field(company(x).FieldName, oContact.BusinessAddressPostalCode, company(x).FieldValue)
                    ' Company Phone maps to the contact's second business number, not the first.
                    Case CompanyFieldList.Phone : Merge_Company_Field(company(x).FieldName, oContact.Business2TelephoneNumber, company(x).FieldValue)
                    Case CompanyFieldList.Fax : Merge_Company_Field(company(x).FieldName, oContact.BusinessFaxNumber, company(x).FieldValue)
                End Select
            Next
        Catch ex As Exception : Error_Logging.Log_Error("")
        End Try
        Return company
    End Function
    ''' <summary>
    ''' Fetches the company by id and applies it to the contact; it stops when no record with that
    ''' id is returned.
    ''' </summary>
    Public Sub SetContactCompanyFields(ByVal Company_Id As String, Optional ByVal company() As CompanyField = Nothing)
        GetCompanyFields(Company_Id, company)
        If company Is Nothing OrElse Len(company.Field(CompanyFieldList.Company_Id)) = 0 Then Exit Sub
        SetContactCompanyFields(company)
    End Sub
    ''' <summary>
    ''' Reverse of GetContactCompanyFields: the array values are the source, and the contact's
    ''' business fields are the targets, written back through ByRef.
    ''' </summary>
    Public Sub SetContactCompanyFields(ByVal company() As CompanyField)
        Try
            changed_fields = ""
            For x As Integer = 0 To UBound(company)
                Select Case company(x).FieldName
                    Case CompanyFieldList.Company_Name : Merge_Company_Field(company(x).FieldName, company(x).FieldValue, oContact.CompanyName)
                    Case CompanyFieldList.Address_1 : Merge_Company_Field(company(x).FieldName, company(x).FieldValue, BusinessAddressStreet_1)
                    Case CompanyFieldList.Address_2 : Merge_Company_Field(company(x).FieldName, company(x).FieldValue, BusinessAddressStreet_2)
                    Case CompanyFieldList.City : Merge_Company_Field(company(x).FieldName, company(x).FieldValue, oContact.BusinessAddressCity)
                    Case CompanyFieldList.State : Merge_Company_Field(company(x).FieldName, company(x).FieldValue, oContact.BusinessAddressState)
                    Case CompanyFieldList.Zip : Merge_Company_Field(company(x).FieldName, company(x).FieldValue, oContact.BusinessAddressPostalCode)
                    Case CompanyFieldList.Phone : Merge_Company_Field(company(x).FieldName, company(x).FieldValue, oContact.Business2TelephoneNumber)
                    Case CompanyFieldList.Fax : Merge_Company_Field(company(x).FieldName, company(x).FieldValue, oContact.BusinessFaxNumber)
                End Select
            Next
        Catch ex As Exception : Error_Logging.Log_Error("")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the default 20-field candidate list and merges the contact into it.
    ''' GetCandidateFields uses the same list, so cache keys have the form "19_&lt;id&gt;".
    ''' </summary>
    Public Function GetContactFields(Optional ByRef custom() As CustomField = Nothing) As CandidateField()
        Dim res(19) As CandidateField : For x As Integer = 0 To UBound(res) : res(x) = New CandidateField : Next
        res(0).FieldName = CandidateFieldList.Candidate_Id
        res(1).FieldName = CandidateFieldList.Company_Id
        res(2).FieldName = CandidateFieldList.First_Name
        res(3).FieldName = CandidateFieldList.Last_Name
        res(4).FieldName = CandidateFieldList.Middle_Init
        res(5).FieldName = CandidateFieldList.Salute
        res(6).FieldName = CandidateFieldList.Email_Address
        res(7).FieldName = CandidateFieldList.Title
        res(8).FieldName = CandidateFieldList.Address
        res(9).FieldName = CandidateFieldList.Address2
        res(10).FieldName = CandidateFieldList.City
        res(11).FieldName = CandidateFieldList.State
        res(12).FieldName = CandidateFieldList.Zip
        res(13).FieldName = CandidateFieldList.Home_Phone
        res(14).FieldName = CandidateFieldList.Work_Phone
        res(15).FieldName = CandidateFieldList.Fax_Phone
        res(16).FieldName = CandidateFieldList.Pager_Phone
        res(17).FieldName = CandidateFieldList.Cell_Phone
        res(18).FieldName = CandidateFieldList.Notes
        res(19).FieldName = CandidateFieldList.Last_Modified
        Return GetContactFields(res, custom)
    End Function
    ''' <summary>
    ''' Core of outgoing sync: resolves the record id, loads the stored values, then merges contact
    ''' values over them and collects user properties into custom.
    ''' </summary>
    Public Function GetContactFields(ByRef candidate() As CandidateField, Optional ByRef custom() As CustomField = Nothing) As CandidateField()
        Try
            changed_fields = ""
            For x As Integer = 0 To UBound(candidate)
                Select Case candidate(x).FieldName
                    ' These fields have no contact counterpart; matching them here leaves them
                    ' untouched.
                    Case CandidateFieldList.County
                    Case CandidateFieldList.Country
                    Case CandidateFieldList.Extension
                    Case CandidateFieldList.Current_Occupation
                    Case CandidateFieldList.Relocate
                    Case CandidateFieldList.Current_Salary
                    Case CandidateFieldList.Desired_Salary
                    Case CandidateFieldList.Education_Rank
                    Case CandidateFieldList.School
                    Case CandidateFieldList.Degree_Type
                    Case CandidateFieldList.Grad_Year
                    Case CandidateFieldList.Date_Entered
                    Case CandidateFieldList.Company_Id
                        ' GetContactCompanyFields resets changed_fields, so Company_Id must stay
                        ' before every logged field or their change entries would be lost. In the
                        ' default list it sits right after Candidate_Id.
                        Dim company() As CompanyField = GetContactCompanyFields()
                        Merge_Candidate_Field(candidate(x).FieldName, company.Field(CompanyFieldList.Company_Id), candidate(x).FieldValue)
                    Case CandidateFieldList.Candidate_Id
                        ' The stored id is tried first; an empty one falls back to email lookup,
                        ' and a match is saved on the contact.
                        candidate(x).FieldValue = Candidate_Id
                        If Len(candidate(x).FieldValue) = 0 Then
                            candidate(x).FieldValue = LookupTALVINORCandidateByEmail()
                            If Len(candidate(x).FieldValue) > 0 Then Candidate_Id = candidate(x).FieldValue
                        Else
                            Dim idx As Integer = Get_Connection_Offset(UID)
                            If idx > -1 Then
                                Dim rec As New CandidateRecord With {.CandidateField = candidate}
                                ' If the stored id no longer opens, an email match replaces it. A
                                ' successful open swaps in the returned array, so later iterations
                                ' merge against remote values.
                                If connection_config(idx).API.OpenCandidateRecord(connection_config(idx).cred_api, candidate(x).FieldValue, rec) = False Then
                                    candidate(x).FieldValue = LookupTALVINORCandidateByEmail()
                                    If Len(candidate(x).FieldValue) > 0 Then Candidate_Id = candidate(x).FieldValue
                                Else
                                    candidate = rec.CandidateField
                                End If
                            End If
                        End If
                    ' Contact values are the source and the array entries the target. Middle_Init
                    ' receives the full middle name, Salute comes from Title and Title from
                    ' JobTitle.
                    Case CandidateFieldList.First_Name : Merge_Candidate_Field(candidate(x).FieldName, oContact.FirstName, candidate(x).FieldValue)
                    Case CandidateFieldList.Last_Name : Merge_Candidate_Field(candidate(x).FieldName, oContact.LastName, candidate(x).FieldValue)
                    Case CandidateFieldList.Middle_Init : Merge_Candidate_Field(candidate(x).FieldName, oContact.MiddleName, candidate(x).FieldValue)
                    Case CandidateFieldList.Salute : Merge_Candidate_Field(candidate(x).FieldName, oContact.Title, candidate(x).FieldValue)
                    Case CandidateFieldList.Email_Address : Merge_Candidate_Field(candidate(x).FieldName, oContact.Email1Address, candidate(x).FieldValue)
                    Case CandidateFieldList.Title : Merge_Candidate_Field(candidate(x).FieldName, oContact.JobTitle, candidate(x).FieldValue)
                    Case CandidateFieldList.Address : Merge_Candidate_Field(candidate(x).FieldName, HomeAddressStreet_1, candidate(x).FieldValue)
                    Case CandidateFieldList.Address2 : Merge_Candidate_Field(candidate(x).FieldName, HomeAddressStreet_2, candidate(x).FieldValue)
                    Case CandidateFieldList.City : Merge_Candidate_Field(candidate(x).FieldName, oContact.HomeAddressCity, candidate(x).FieldValue)
                    Case CandidateFieldList.State : Merge_Candidate_Field(candidate(x).FieldName, oContact.HomeAddressState, candidate(x).FieldValue)
                    Case CandidateFieldList.Zip : Merge_Candidate_Field(candidate(x).FieldName, oContact.HomeAddressPostalCode, candidate(x).FieldValue)
                    Case CandidateFieldList.Home_Phone : Merge_Candidate_Field(candidate(x).FieldName, oContact.HomeTelephoneNumber, candidate(x).FieldValue)
                    Case CandidateFieldList.Work_Phone : Merge_Candidate_Field(candidate(x).FieldName, oContact.BusinessTelephoneNumber, candidate(x).FieldValue)
                    ' Fax_Phone maps to the home fax number and Work_Phone to the first business
                    ' number.
                    Case CandidateFieldList.Fax_Phone : Merge_Candidate_Field(candidate(x).FieldName, oContact.HomeFaxNumber, candidate(x).FieldValue)
                    Case CandidateFieldList.Pager_Phone : Merge_Candidate_Field(candidate(x).FieldName, oContact.PagerNumber, candidate(x).FieldValue)
                    Case CandidateFieldList.Cell_Phone : Merge_Candidate_Field(candidate(x).FieldName, oContact.MobileTelephoneNumber, candidate(x).FieldValue)
                    ' Under the Notes rule in Merge_Candidate_Field, the body is copied only when
                    ' the remote notes are empty.
                    Case CandidateFieldList.Notes : Merge_Candidate_Field(candidate(x).FieldName, oContact.Body, candidate(x).FieldValue)
                End Select
            Next

            ' Outlook collections are 1-based and custom is 0-based. With no user properties this
            ' gives an empty array. The TALVINOR* properties are included in the copy.
            ReDim custom(oContact.UserProperties.Count - 1)
            ' Outlook numbers user properties from 1, so element x-1 receives property x.
            For x As Integer = 1 To oContact.UserProperties.Count
                custom(x - 1) = New CustomField With {.FieldName = oContact.UserProperties.Item(x).Name, .FieldValue = MAPIHelpers.Property_Value(oContact.UserProperties, x)}
            Next

        Catch ex As Exception : Error_Logging.Log_Error("")
        End Try
        Return candidate
    End Function
    ''' <summary>
    ''' Fetches the record, through the cache or the API, and applies it to the contact; it stops
    ''' when no record or no id is returned.
    ''' </summary>
    Public Sub SetContactFields(ByVal Candidate_Id As String, Optional ByVal candidate() As CandidateField = Nothing)
        GetCandidateFields(Candidate_Id, candidate)
        If candidate Is Nothing OrElse Len(candidate.Field(CandidateFieldList.Candidate_Id)) = 0 Then Exit Sub
        SetContactFields(candidate)
    End Sub
    ''' <summary>
    ''' Reverse of GetContactFields: array values are the source, and contact properties are the
    ''' targets, written back through ByRef.
    ''' </summary>
    Public Sub SetContactFields(ByVal candidate() As CandidateField)
        Try
            changed_fields = ""
            For x As Integer = 0 To UBound(candidate)
                Select Case candidate(x).FieldName
                    Case CandidateFieldList.County
                    Case CandidateFieldList.Country
                    Case CandidateFieldList.Extension
                    Case CandidateFieldList.Current_Occupation
                    Case CandidateFieldList.Relocate
                    Case CandidateFieldList.Current_Salary
                    Case CandidateFieldList.Desired_Salary
                    Case CandidateFieldList.Education_Rank
                    Case CandidateFieldList.School
                    Case CandidateFieldList.Degree_Type
                    Case CandidateFieldList.Grad_Year
                    Case CandidateFieldList.Date_Entered
                    ' SetContactCompanyFields resets changed_fields, so Company_Id must come
                    ' before any logged field; in the default order only Candidate_Id, which logs
                    ' nothing, precedes it.
                    Case CandidateFieldList.Company_Id : If Len(candidate(x).FieldValue) > 0 Then SetContactCompanyFields(candidate(x).FieldValue, Nothing)
                    ' Assigning the property writes both CustomerID and the PCRrecordid user
                    ' property.
                    Case CandidateFieldList.Candidate_Id : Candidate_Id = candidate(x).FieldValue
                    Case CandidateFieldList.First_Name : Merge_Candidate_Field(candidate(x).FieldName, candidate(x).FieldValue, oContact.FirstName)
                    Case CandidateFieldList.Last_Name : Merge_Candidate_Field(candidate(x).FieldName, candidate(x).FieldValue, oContact.LastName)
                    Case CandidateFieldList.Middle_Init : Merge_Candidate_Field(candidate(x).FieldName, candidate(x).FieldValue, oContact.MiddleName)
                    Case CandidateFieldList.Salute : Merge_Candidate_Field(candidate(x).FieldName, candidate(x).FieldValue, oContact.Title)
                    Case CandidateFieldList.Email_Address : Merge_Candidate_Field(candidate(x).FieldName, candidate(x).FieldValue, oContact.Email1Address)
                    Case CandidateFieldList.Title : Merge_Candidate_Field(candidate(x).FieldName, candidate(x).FieldValue, oContact.JobTitle)
                    Case CandidateFieldList.Address : Merge_Candidate_Field(candidate(x).FieldName, candidate(x).FieldValue, HomeAddressStreet_1)
                    Case CandidateFieldList.Address2 : Merge_Candidate_Field(candidate(x).FieldName, candidate(x).FieldValue, HomeAddressStreet_2)
                    Case CandidateFieldList.City : Merge_Candidate_Field(candidate(x).FieldName, candidate(x).FieldValue, oContact.HomeAddressCity)
                    Case CandidateFieldList.State : Merge_Candidate_Field(candidate(x).FieldName, candidate(x).FieldValue, oContact.HomeAddressState)
                    Case CandidateFieldList.Zip : Merge_Candidate_Field(candidate(x).FieldName, candidate(x).FieldValue, oContact.HomeAddressPostalCode)
                    Case CandidateFieldList.Home_Phone : Merge_Candidate_Field(candidate(x).FieldName, candidate(x).FieldValue, oContact.HomeTelephoneNumber)
                    Case CandidateFieldList.Work_Phone : Merge_Candidate_Field(candidate(x).FieldName, candidate(x).FieldValue, oContact.BusinessTelephoneNumber)
                    Case CandidateFieldList.Fax_Phone : Merge_Candidate_Field(candidate(x).FieldName, candidate(x).FieldValue, oContact.HomeFaxNumber)
                    Case CandidateFieldList.Pager_Phone : Merge_Candidate_Field(candidate(x).FieldName, candidate(x).FieldValue, oContact.PagerNumber)
                    Case CandidateFieldList.Cell_Phone : Merge_Candidate_Field(candidate(x).FieldName, candidate(x).FieldValue, oContact.MobileTelephoneNumber)
                    Case CandidateFieldList.Notes : Merge_Candidate_Field(candidate(x).FieldName, candidate(x).FieldValue, oContact.Body)
                End Select
            Next
        Catch ex As Exception : Error_Logging.Log_Error("")
        End Try
    End Sub

    ''' <summary>
    ''' Loads a company by id into the given array, or into the default 11-field list when none is
    ''' given. The cache is tried before the API.
    ''' </summary>
    Public Function GetCompanyFields(ByVal Company_Id As String, Optional ByRef company() As CompanyField = Nothing) As CompanyField()
        Try
            Dim idx As Integer = Get_Connection_Offset(UID)
            If idx > -1 Then
                If company Is Nothing Then
                    ReDim company(10) : For x As Integer = 0 To UBound(company) : company(x) = New CompanyField : Next
                    company(0).FieldName = CompanyFieldList.Company_Id
                    company(1).FieldName = CompanyFieldList.Company_Name
                    company(2).FieldName = CompanyFieldList.DefaultCo
                    company(3).FieldName = CompanyFieldList.Address_1
                    company(4).FieldName = CompanyFieldList.Address_2
                    company(5).FieldName = CompanyFieldList.City
                    company(6).FieldName = CompanyFieldList.State
                    company(7).FieldName = CompanyFieldList.Zip
                    company(8).FieldName = CompanyFieldList.Phone
                    company(9).FieldName = CompanyFieldList.Fax
                    company(10).FieldName = CompanyFieldList.Last_Modified
                End If
                Dim found As Boolean = False
                ' The key combines upper bound and id, so a company fetched with a different field
                ' list is cached separately.
                Dim cached() As CompanyField = cache_company.GetRecord(UBound(company) & "_" & Company_Id, found)
                TrimWhitespace(cached)
                If found = True Then
                    company = cached
                Else
                    Try
                        ' Only a successful open is trimmed and cached; on failure the array is
                        ' returned with whatever it held.
                        If connection_config(idx).API.OpenCompanyRecord(connection_config(idx).cred_api, Company_Id, New CompanyRecord With {.CompanyField = company}) = True Then
                            TrimWhitespace(company)
                            cache_company.AddRecord(UBound(company) & "_" & Company_Id, company)
                        End If
                    Catch ex As Exception : Error_Logging.Log_Error("")
                    End Try
                End If
            End If
        Catch ex As Exception : Error_Logging.Log_Error("")
        End Try
        Return company
    End Function
    ''' <summary>
    ''' Loads a candidate by id into the given array, or into the default 20-field list, and returns
    ''' Nothing when no id can be found.
    ''' </summary>
    Public Function GetCandidateFields(Optional ByVal Candidate_Id As String = "", Optional ByRef candidate() As CandidateField = Nothing) As CandidateField()
        Try
            ' Resolution order: the argument, then the contact's stored id, then an email match.
            If Len(Candidate_Id) = 0 Then
                Candidate_Id = Me.Candidate_Id
                If Len(Candidate_Id) = 0 Then Candidate_Id = LookupTALVINORCandidateByEmail()
                If Len(Candidate_Id) = 0 Then Return Nothing
            End If
            Dim idx As Integer = Get_Connection_Offset(UID)
            If idx > -1 Then
                If candidate Is Nothing Then
                    ReDim candidate(19) : For x As Integer = 0 To UBound(candidate) : candidate(x) = New CandidateField : Next
                    candidate(0).FieldName = CandidateFieldList.Candidate_Id
                    candidate(1).FieldName = CandidateFieldList.Company_Id
                    candidate(2).FieldName = CandidateFieldList.First_Name
                    candidate(3).FieldName = CandidateFieldList.Last_Name
                    candidate(4).FieldName = CandidateFieldList.Middle_Init
                    candidate(5).FieldName = CandidateFieldList.Salute
                    candidate(6).FieldName = CandidateFieldList.Email_Address
                    candidate(7).FieldName = CandidateFieldList.Title
                    candidate(8).FieldName = CandidateFieldList.Address
                    candidate(9).FieldName = CandidateFieldList.Address2
                    candidate(10).FieldName = CandidateFieldList.City
                    candidate(11).FieldName = CandidateFieldList.State
                    candidate(12).FieldName = CandidateFieldList.Zip
                    candidate(13).FieldName = CandidateFieldList.Home_Phone
                    candidate(14).FieldName = CandidateFieldList.Work_Phone
                    candidate(15).FieldName = CandidateFieldList.Fax_Phone
                    candidate(16).FieldName = CandidateFieldList.Pager_Phone
                    candidate(17).FieldName = CandidateFieldList.Cell_Phone
                    candidate(18).FieldName = CandidateFieldList.Notes
                    candidate(19).FieldName = CandidateFieldList.Last_Modified
                End If
                Dim found As Boolean = False
                ' The key is "19_<id>" for the default list.
                Dim cached() As CandidateField = cache_candidate.GetRecord(UBound(candidate) & "_" & Candidate_Id, found)
                If found = True Then
                    candidate = cached
                Else
                    Try
                        Dim rec As New CandidateRecord With {.CandidateField = candidate}
                        If connection_config(idx).API.OpenCandidateRecord(connection_config(idx).cred_api, Candidate_Id, rec) = True Then
                            ' The API result replaces the array, and only that result is trimmed
                            ' and cached.
                            candidate = rec.CandidateField
                            TrimWhitespace(candidate)
                            cache_candidate.AddRecord(UBound(candidate) & "_" & Candidate_Id, candidate)
                        End If
                    Catch ex As Exception : Error_Logging.Log_Error("")
                    End Try
                End If
            End If
        Catch ex As Exception : Error_Logging.Log_Error("")
        End Try
        Return candidate
    End Function
    ''' <summary>
    ''' Returns True only when every compared field matches; the first mismatch returns False at
    ''' once. Notes, Company_Id and Last_Modified are not compared.
    ''' </summary>
    Public Function CompareCandidateFields(ByVal candidate() As CandidateField) As Boolean
        Dim res As Boolean = True
        Try
            changed_fields = ""
            For x As Integer = 0 To UBound(candidate)
                Select Case candidate(x).FieldName
                    ' Text fields must match exactly, spaces included, whereas the merge routines
                    ' ignore spaces.
                    Case CandidateFieldList.First_Name : If candidate(x).FieldValue <> oContact.FirstName Then Return False
                    Case CandidateFieldList.Last_Name : If candidate(x).FieldValue <> oContact.LastName Then Return False
                    Case CandidateFieldList.Middle_Init : If candidate(x).FieldValue <> oContact.MiddleName Then Return False
                    Case CandidateFieldList.Salute : If candidate(x).FieldValue <> oContact.Title Then Return False
                    Case CandidateFieldList.Email_Address : If candidate(x).FieldValue <> oContact.Email1Address Then Return False
                    Case CandidateFieldList.Title : If candidate(x).FieldValue <> oContact.JobTitle Then Return False
                    Case CandidateFieldList.Address : If candidate(x).FieldValue <> HomeAddressStreet_1 Then Return False
                    Case CandidateFieldList.Address2 : If candidate(x).FieldValue <> HomeAddressStreet_2 Then Return False
                    Case CandidateFieldList.City : If candidate(x).FieldValue <> oContact.HomeAddressCity Then Return False
                    Case CandidateFieldList.State : If candidate(x).FieldValue <> oContact.HomeAddressState Then Return False
                    Case CandidateFieldList.Zip : If candidate(x).FieldValue <> oContact.HomeAddressPostalCode Then Return False
                    ' Phone numbers are compared with PhoneNumbers.Compare instead of plain string
                    ' equality.
                    Case CandidateFieldList.Home_Phone : If PhoneNumbers.Compare(candidate(x).FieldValue, oContact.HomeTelephoneNumber) = False Then Return False
                    Case CandidateFieldList.Work_Phone : If PhoneNumbers.Compare(candidate(x).FieldValue, oContact.BusinessTelephoneNumber) = False Then Return False
                    Case CandidateFieldList.Fax_Phone : If PhoneNumbers.Compare(candidate(x).FieldValue, oContact.HomeFaxNumber) = False Then Return False
                    Case CandidateFieldList.Pager_Phone : If PhoneNumbers.Compare(candidate(x).FieldValue, oContact.PagerNumber) = False Then Return False
                    Case CandidateFieldList.Cell_Phone : If PhoneNumbers.Compare(candidate(x).FieldValue, oContact.MobileTelephoneNumber) = False Then Return False
                End Select
            Next
        Catch ex As Exception : Error_Logging.Log_Error("") : Return False
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Copies source_value into target_value under the blank-field rules and logs the change; field
    ''' is ByVal here, so the UNDEFINED assignment at the end does not reach the caller.
    ''' </summary>
    Private Sub Merge_Company_Field(ByVal [field] As CompanyFieldList, ByVal source_value As String, ByRef target_value As String)
        Dim altered As Boolean = False
        Try
            If allow_syncing_blank_fields = True Then
                ' The change is logged only when the values differ after removing spaces, but the
                ' target is overwritten either way.
                If Replace(source_value, " ", "") <> Replace(target_value, " ", "") Then changed_fields &= Field_Change_Log([field].ToString, target_value, source_value)
                target_value = source_value : altered = True : Exit Sub
            Else
                Select Case [field]
                    ' Address parts have no guard, so a blank source can clear them.
                    Case CompanyFieldList.Address_1, _
                         CompanyFieldList.Address_2, _
                         CompanyFieldList.City, _
                         CompanyFieldList.State, _
                         CompanyFieldList.Zip
                    Case CompanyFieldList.Notes
                        ' Notes are only filled in, never overwritten: any existing target text
                        ' leaves them as they are.
                        If Len(target_value) > 0 Then Exit Try
                    Case Else
                        ' Other fields ignore blank sources, so an empty value never erases data.
                        If Len(source_value) = 0 Then Exit Try
                End Select
                ' "12 Main St" and "12MainSt" count as equal, so neither a log entry nor a write
                ' happens.
                If Replace(source_value, " ", "") <> Replace(target_value, " ", "") Then changed_fields &= Field_Change_Log([field].ToString, target_value, source_value) : target_value = source_value : altered = True
            End If
        Catch ex As Exception : Error_Logging.Log_Error("")
        End Try
        If altered = False Then [field] = CompanyFieldList.UNDEFINED
    End Sub
    ''' <summary>
    ''' Same rules as Merge_Company_Field, but field is ByRef. An unaltered entry has its caller's
    ''' FieldName set to UNDEFINED, so only changed fields keep their names in the array.
    ''' </summary>
    Private Sub Merge_Candidate_Field(ByRef [field] As CandidateFieldList, ByVal source_value As String, ByRef target_value As String)
        Dim altered As Boolean = False
        Try
            If allow_syncing_blank_fields = True Then
                If Replace(source_value, " ", "") <> Replace(target_value, " ", "") Then changed_fields &= Field_Change_Log([field].ToString, target_value, source_value)
                ' Exit Sub skips the UNDEFINED step, so with blanks allowed every field keeps its
                ' name.
                target_value = source_value : altered = True : Exit Sub
            Else
                Select Case [field]
                    Case CandidateFieldList.Address, _
                         CandidateFieldList.Address2, _
                         CandidateFieldList.City, _
                         CandidateFieldList.State, _
                         CandidateFieldList.Zip
                    Case CandidateFieldList.Notes
                        If Len(target_value) > 0 Then Exit Try
                    Case Else
                        If Len(source_value) = 0 Then Exit Try
                End Select
                If Replace(source_value, " ", "") <> Replace(target_value, " ", "") Then changed_fields &= Field_Change_Log([field].ToString, target_value, source_value) : target_value = source_value : altered = True
            End If
        Catch ex As Exception : Error_Logging.Log_Error("")
        End Try
        If altered = False Then [field] = CandidateFieldList.UNDEFINED
    End Sub
    ''' <summary>
    ''' Formats one change line. For example, First_Name changing from "Bob" to "Robert" gives:
    ''' First Name New value="Robert" Former value="Bob", followed by CRLF.
    ''' </summary>
    Private Function Field_Change_Log(ByVal fieldname As String, ByVal oldvalue As String, ByVal newvalue As String) As String
        Select Case UCase(fieldname)
            ' Two enum names are renamed before underscores become spaces.
            Case "PHONE_1" : fieldname = "Home_Phone"
            Case "CAR_PHONE" : fieldname = "Cell_Phone"
        End Select
        Return Replace(fieldname, "_", " ") & " New value=""" & newvalue & """ Former value=""" & oldvalue & """" & vbCrLf
    End Function
    ''' <summary>
    ''' Opens the contact window and brings it to the front.
    ''' </summary>
    Public Sub Display()
        Try
            oContact.Display()
            ' The title is built from the non-empty name parts; first "Ann", last "Lee" and no
            ' middle name gives the pattern "Ann Lee - Contact*".
            Dim wnd As IntPtr = FindWindowWild((If(Len(oContact.FirstName) > 0, oContact.FirstName & " ", "")) & (If(Len(oContact.MiddleName) > 0, oContact.MiddleName & " ", "")) & (If(Len(oContact.LastName) > 0, oContact.LastName & " ", "")) & "- Contact*", True)
            SetForegroundWindow(wnd, False)
        Catch ex As Exception : Error_Logging.Log_Error("")
        End Try
    End Sub
#Region "IDisposable Support"
    ''' <summary>
    ''' Set after the first Dispose so the COM reference is released only once.
    ''' </summary>
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If

            ' The contact is released whether or not disposing is True; a release error is logged
            ' and not thrown.
            Try : Extensions.ReleaseComWrapper(oContact) : Catch ex As Exception : Error_Logging.Log_Error("") : End Try
        End If
        Me.disposedValue = True
    End Sub

    ''' <summary>
    ''' Suppressing finalization is standard for the dispose pattern once cleanup has run.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class

' Wraps one Outlook ReportItem and exposes its tracking values, MAPI fields and derived facts such
' as direction, sender and campaign ID. Tracking values are read through
' MAPIHelpers.Property_Value from text user properties whose names begin with "PCR". Getters
' return a fixed default and log when Outlook throws, while most user-property setters swallow
' errors silently. A typical path is: construct with an item, read or set values, call TagAndQueue
' to stamp a PCRID and push an EMAIL_POST_PROCESS record onto queue_mailprocessor, then Dispose.
' Dispose writes changes back only for items that already have an EntryID.
Imports System.IO
Imports System.Security.Permissions
Imports System.Runtime.Serialization

''' <summary>
''' Wraps an Outlook ReportItem. Tracking values are kept as text user properties named TALVINOR*.
''' Setters mark the wrapper dirty so Dispose can save the item. When serialized, the item travels
''' as template bytes under the "msg" key.
''' </summary>
<Serializable()> _
Friend Class ReportMailComposer
    Inherits SerialWrapper
    Implements IDisposable

    Private Shared temp_folder_counter As Integer = 0

    ''' <summary>
    ''' Excluded from the formatter. GetObjectData and the serialization constructor carry the item
    ''' instead. It may be Nothing after a failed deserialization, and Dispose allows for that.
    ''' </summary>
    <NonSerialized()> Public oReport As Microsoft.Office.Interop.Outlook.ReportItem
    ''' <summary>
    ''' Every setter sets this before it tries the write, so a write that fails still marks the item
    ''' dirty. The constructor can seed it, and TagAndQueue clears it after its own Save. VB is
    ''' case-insensitive, so "Dirty_flag" in the setters is this same field.
    ''' </summary>
    Private dirty_flag As Boolean = False

    Public ReadOnly Property PCRID() As String
        Get
            ' Read-only here; only TagAndQueue assigns a PCRID. It is empty when the property is
            ' missing or the read throws.
            PCRID = ""
            Try
                PCRID = MAPIHelpers.Property_Value(oReport.UserProperties, "PCRID")
            Catch
                Error_Logging.Log_Error("")
            End Try
        End Get
    End Property
    Public ReadOnly Property Profile() As String
        Get
            Profile = ""
            Try
                ' Display name of the store that holds the item's parent folder. It is empty if
                ' any step of the lookup throws.
                Profile = oReport.Parent.Store.DisplayName
            Catch
                Error_Logging.Log_Error("")
            End Try
        End Get
    End Property
    Public Property Rollup_Code() As String
        Get
            Rollup_Code = ""
            Try
                Rollup_Code = MAPIHelpers.Property_Value(oReport.UserProperties, "PCRrollupcode")
            Catch
                Error_Logging.Log_Error("")
            End Try
            ' A missing or unreadable value is reported as "N", so callers never get an empty
            ' rollup code.
            If Rollup_Code = "" Then
                Rollup_Code = "N"
            End If
        End Get
        Set(ByVal value As String)
            Try
                Dirty_flag = True
                ' Each setter follows the same pattern: Add the text property, then assign through
                ' the name-indexed collection. Any error is discarded without logging.
                oReport.UserProperties.Add("PCRrollupcode", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText)
                oReport.UserProperties("PCRrollupcode").Value = value
            Catch
            End Try
        End Set
    End Property
    Public Property Rollup_List() As String
        Get
            Rollup_List = ""
            Try
                Rollup_List = MAPIHelpers.Property_Value(oReport.UserProperties, "PCRrolluplist")
            Catch
                Error_Logging.Log_Error("")
            End Try
        End Get
        Set(ByVal value As String)
            Try
                Dirty_flag = True
                oReport.UserProperties.Add("PCRrolluplist", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText)
                oReport.UserProperties("PCRrolluplist").Value = value
            Catch
            End Try
        End Set
    End Property
    Public Property Record_Type() As TALVINOR_Record_Type
        Get
            Record_Type = TALVINOR_Record_Type.RECORD_TYPE_NONE
            Try
                ' Val parses the leading number, so text that is not numeric gives 0 and "3abc"
                ' gives 3. The result is then converted to the enum.
                Record_Type = Val(MAPIHelpers.Property_Value(oReport.UserProperties, "PCRrecordtype"))
            Catch
                Error_Logging.Log_Error("")
            End Try
        End Get
        Set(ByVal value As TALVINOR_Record_Type)
            Try
                Dirty_flag = True
                oReport.UserProperties.Add("PCRrecordtype", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText)
                ' The enum is stored as a text property, and the getter turns it back into a
                ' number with Val.
                oReport.UserProperties("PCRrecordtype").Value = value
            Catch
            End Try
        End Set
    End Property
    Public Property Record_Id() As String
        Get
            Record_Id = ""
            Try
                Record_Id = MAPIHelpers.Property_Value(oReport.UserProperties, "PCRrecordid")
            Catch
                Error_Logging.Log_Error("")
            End Try
        End Get
        Set(ByVal value As String)
            Try
                Dirty_flag = True
                oReport.UserProperties.Add("PCRrecordid", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText)
                oReport.UserProperties("PCRrecordid").Value = value
            Catch
            End Try
        End Set
    End Property
    Public Property Sendout_Id() As String
        Get
            Sendout_Id = ""
            Try
                Sendout_Id = MAPIHelpers.Property_Value(oReport.UserProperties, "PCRsendoutid")
            Catch
                Error_Logging.Log_Error("")
            End Try
        End Get
        Set(ByVal value As String)
            Try
                Dirty_flag = True
                oReport.UserProperties.Add("PCRsendoutid", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText)
                oReport.UserProperties("PCRsendoutid").Value = value
            Catch
            End Try
        End Set
    End Property
    Public Property Record_Email() As String
        Get
            Record_Email = ""
            Try
                Record_Email = MAPIHelpers.Property_Value(oReport.UserProperties, "PCRrecordemail")
            Catch
                Error_Logging.Log_Error("")
            End Try
        End Get
        Set(ByVal value As String)
            Try
                Dirty_flag = True
                oReport.UserProperties.Add("PCRrecordemail", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText)
                oReport.UserProperties("PCRrecordemail").Value = value
            Catch
            End Try
        End Set
    End Property
    Public ReadOnly Property Usage() As eMAIL_USAGE
        Get
            Usage = eMAIL_USAGE.NONE
            Try
                Usage = Val(MAPIHelpers.Property_Value(oReport.UserProperties, "PCRusage"))
            Catch
                Error_Logging.Log_Error("")
            End Try
        End Get
    End Property
    Public Property Post_Action() As ePOST_PROCESSING
        Get
            ' WRITE_ACTIVITY is the default when the property is missing or empty. The Len check
            ' keeps Val("") from replacing it with 0.
            Post_Action = ePOST_PROCESSING.WRITE_ACTIVITY
            Try
                Dim s As String = MAPIHelpers.Property_Value(oReport.UserProperties, "PCRpostaction")
                If Len(s) > 0 Then
                    Post_Action = Val(s)
                End If
            Catch
                Error_Logging.Log_Error("")
            End Try
        End Get
        Set(ByVal value As ePOST_PROCESSING)
            Try
                Dirty_flag = True
                oReport.UserProperties.Add("PCRpostaction", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText)
                oReport.UserProperties("PCRpostaction").Value = value
            Catch
            End Try
        End Set
    End Property
    Public Property Feedback_Id() As String
        Get
            Feedback_Id = ""
            Try
                Feedback_Id = MAPIHelpers.Property_Value(oReport.UserProperties, "PCRfeedbackid")
            Catch
                Error_Logging.Log_Error("")
            End Try
        End Get
        Set(ByVal value As String)
            Try
                Dirty_flag = True
                ' An empty value removes the property instead of storing empty text. If the
                ' removal fails, the error is swallowed and the dirty flag stays set.
                If value = "" Then
                    oReport.UserProperties("PCRfeedbackid").Delete()
                Else
                    oReport.UserProperties.Add("PCRfeedbackid", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText)
                    oReport.UserProperties("PCRfeedbackid").Value = value
                End If
            Catch
            End Try
        End Set
    End Property
    Public Property Feedback_Link() As String
        Get
            Feedback_Link = ""
            Try
                Feedback_Link = MAPIHelpers.Property_Value(oReport.UserProperties, "PCRfeedbacklink")
            Catch
                Error_Logging.Log_Error("")
            End Try
        End Get
        Set(ByVal value As String)
            Try
                Dirty_flag = True
                If value = "" Then
                    oReport.UserProperties("PCRfeedbacklink").Delete()
                Else
                    oReport.UserProperties.Add("PCRfeedbacklink", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText)
                    oReport.UserProperties("PCRfeedbacklink").Value = value
                End If
            Catch
            End Try
        End Set
    End Property
    Public Property Subject() As String
        Get
            Subject = ""
            Try
                Subject = oReport.Subject
            Catch
                Error_Logging.Log_Error("")
            End Try
        End Get
        Set(ByVal value As String)
            Try
                Dirty_flag = True
                ' Unlike the user-property setters, a failure here is logged.
                oReport.Subject = value
            Catch
                Error_Logging.Log_Error("")
            End Try
        End Set
    End Property
    Private _Headers As String = Nothing
    Public ReadOnly Property Headers() As String
        Get
            ' Cached on the first non-empty read. Because the test is on length, an empty or
            ' failed read (the indexer returns Nothing) is tried again on the next call.
            If Len(_Headers) = 0 Then
                _Headers = Me(MAPI.MAPI_PROPERTIES.PR_TRANSPORT_MESSAGE_HEADERS_A)
            End If
            Return _Headers
        End Get
    End Property
    Private _CampaignID As String = Nothing
    Public ReadOnly Property CampaignID() As String
        Get
            Try
                ' Nothing means not yet computed. Setting "" first means the header parsing runs
                ' at most once, even when nothing matches or an exception occurs.
                If _CampaignID Is Nothing Then
                    _CampaignID = ""
                    ' Only incoming items can carry a campaign ID; for outgoing items it stays "".
                    If Direction = eMAIL_DIRECTION.INCOMING Then
                        Dim m As String = Headers
                        If Len(m) > 0 Then
                            Dim e As New RegExp
                            Dim p() As String = Nothing
                            ' The first capture is the run of characters just before
                            ' "@campaignkey" on a References header line. A negative result means
                            ' no match.
                            Dim n As Integer = e.RegMatch(0, m, "/^References:.*?([^<\s\r\n]+)@campaignkey/ims", p)
                            If Not n < 0 Then
                                Dim r1 As String = p(1)
                                n = e.RegMatch(0, m, "/^Message-Id:.*?([^<\s\r\n]+)@campaignkey/im", p)
                                If Not n < 0 Then
                                    ' Example: References holds "abc@campaignkey" and Message-Id
                                    ' holds "xyz@campaignkey", so the ID is "abc". If Message-Id
                                    ' also holds "abc", the ID stays "" because the item's own
                                    ' message ID is not a reference to a campaign.
                                    If r1 = p(1) Then
                                    Else
                                        _CampaignID = r1
                                    End If
                                Else
                                    ' There is no campaign key in Message-Id, so the References
                                    ' token is used as is.
                                    _CampaignID = r1
                                End If
                            End If
                        End If
                    End If
                End If
            Catch
                Error_Logging.Log_Error("")
            End Try
            Return _CampaignID
        End Get
    End Property

    Public ReadOnly Property Body() As String
        Get
            Dim strBody As String = oReport.Body
            ' The text is copied to bytes at two per character ("Hi" gives 4 bytes), and the
            ' GetString extension then converts those bytes back to a string.
            strBody = SmashStringToBytes(strBody).GetString
            Return strBody
        End Get
    End Property
    Private Function SmashStringToBytes(ByVal str As String) As Byte()
        Const CONST_UNICODE_STR_LENGTH As Integer = 2
        ' Two bytes per UTF-16 character. An empty string gives length 0 and an upper bound of -1,
        ' which makes an empty array.
        Dim length As Double = (str.Length * CONST_UNICODE_STR_LENGTH)
        Dim bytes(length - 1) As Byte
        ' BlockCopy copies the raw char memory, so the bytes follow the machine's byte order.
        System.Buffer.BlockCopy(str.ToCharArray, 0, bytes, 0, bytes.Length)
        Return bytes

    End Function

    Public ReadOnly Property From() As String
        Get
            From = ""
            Try
                ' For Exchange ("EX") senders, the SMTP address is resolved from the sender's
                ' display name. If that throws, control jumps to z in the other branch.
                If Me(MAPI.MAPI_PROPERTIES.PR_SENDER_ADDRTYPE_A) = "EX" Then
                    Try
                        From = MAPI.GetSMTPAddress(Me(MAPI.MAPI_PROPERTIES.PR_SENDER_NAME_A))
                    Catch
                        GoTo z
                    End Try
                Else
z:
                    Try
                        ' This path handles non-Exchange senders and also the Exchange fallback.
                        ' It reads the stored sender address, and if that throws it resolves the
                        ' address from the sender name instead.
                        From = Me(MAPI.MAPI_PROPERTIES.PR_SENDER_EMAIL_ADDRESS_A)
                    Catch ex As Exception
                        From = MAPI.GetSMTPAddress(Me(MAPI.MAPI_PROPERTIES.PR_SENDER_NAME_A))
                    End Try
                End If
            Catch
                Error_Logging.Log_Error("")
            End Try
        End Get
    End Property
    Public ReadOnly Property [To]() As String
        Get
            ' Display string of the To recipients, or Nothing when the property can't be read.
            Return Me(MAPI.MAPI_PROPERTIES.PR_DISPLAY_TO_A)
        End Get
    End Property
    Public ReadOnly Property CC() As String
        Get
            Return Me(MAPI.MAPI_PROPERTIES.PR_DISPLAY_CC_A)
        End Get
    End Property
    Public ReadOnly Property BCC() As String
        Get
            Return ""
        End Get
    End Property
    Public Property IsPrivate() As Boolean
        Get
            ' An explicit PCRprivate property wins, and only the exact text "true" counts. Without
            ' it, any Sensitivity other than Normal makes the item private.
            IsPrivate = False
            Try
                Dim v As String = MAPIHelpers.Property_Value(oReport.UserProperties, "PCRprivate")
                If Len(v) > 0 Then
                    IsPrivate = (v = "true")
                Else
                    IsPrivate = (oReport.Sensitivity <> Microsoft.Office.Interop.Outlook.OlSensitivity.olNormal)
                End If
            Catch
                Error_Logging.Log_Error("")
            End Try
        End Get
        Set(ByVal value As Boolean)
            Try
                Dirty_flag = True
                ' The override property is removed, so from now on only Sensitivity decides the
                ' getter's result. True raises only Normal to Private and keeps other non-normal
                ' levels; False forces Normal.
                Dim p As Microsoft.Office.Interop.Outlook.UserProperty = oReport.UserProperties("PCRprivate")
                If Not p Is Nothing Then
                    p.Delete()
                End If
                If value Then
                    If oReport.Sensitivity = Microsoft.Office.Interop.Outlook.OlSensitivity.olNormal Then
                        oReport.Sensitivity = Microsoft.Office.Interop.Outlook.OlSensitivity.olPrivate
                    End If
                Else
                    oReport.Sensitivity = Microsoft.Office.Interop.Outlook.OlSensitivity.olNormal
                End If
            Catch
            End Try
        End Set
    End Property
    Public ReadOnly Property ParentFolderName() As String
        Get
            ParentFolderName = ""
            Try
                ParentFolderName = oReport.Parent.FolderPath
            Catch
                Error_Logging.Log_Error("")
            End Try
        End Get
    End Property
    Public ReadOnly Property Direction() As eMAIL_DIRECTION
        Get
            Try
                ' The mere presence of TALVINORDirection, whatever its value, marks the item outgoing.
                Dim up As Microsoft.Office.Interop.Outlook.UserProperty = oReport.UserProperties("TALVINORDirection")
                If Not up Is Nothing Then
                    Return eMAIL_DIRECTION.OUTGOING
                End If
                ' The item is outgoing if its folder path contains sentitems_name or outbox_name,
                ' compared as case-insensitive substrings. Otherwise it is incoming.
                If InStr(1, oReport.Parent.FolderPath, sentitems_name, CompareMethod.Text) > 0 _
                OrElse InStr(1, oReport.Parent.FolderPath, outbox_name, CompareMethod.Text) > 0 Then
                    Direction = eMAIL_DIRECTION.OUTGOING
                Else
                    Direction = eMAIL_DIRECTION.INCOMING
                End If
            Catch
                Error_Logging.Log_Error("")
                ' After any exception the error is logged and the item is treated as incoming.
                GoTo x
            End Try
            Exit Property
x:
            Direction = eMAIL_DIRECTION.INCOMING
        End Get
    End Property
    Public ReadOnly Property Template() As String
        Get
            Template = ""
            Try
                Template = MAPIHelpers.Property_Value(oReport.UserProperties, "PCRtemplate")
            Catch
                Error_Logging.Log_Error("")
            End Try
        End Get
    End Property
    Public Sub New(ByVal oMail As Microsoft.Office.Interop.Outlook.ReportItem, ByVal auto_release As Boolean, Optional ByVal force_save_on_dispose As Boolean = False)
        Try
            ' Seeding the flag lets Dispose save an item that no setter touched. Dispose still
            ' requires an EntryID and an unsaved item.
            dirty_flag = force_save_on_dispose
            If auto_release = False Then
                ' When auto_release is False, the wrapper returned by UniqueObjectForIUnknown for
                ' the item's IUnknown pointer is kept instead of the caller's object. Release
                ' balances the reference that GetIUnknownForObject added.
                Dim p As IntPtr = Runtime.InteropServices.Marshal.GetIUnknownForObject(oMail)
                oReport = CType(UniqueObjectForIUnknown(p), Microsoft.Office.Interop.Outlook.ReportItem)
                Runtime.InteropServices.Marshal.Release(p)
            Else
                ' The caller's object is kept as is.
                oReport = oMail
            End If
        Catch
            Error_Logging.Log_Error("")
        End Try
    End Sub
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
        Try
            ' Reverses GetObjectData: the template bytes under "msg" are written to a temp file
            ' and reopened as an item. On failure the error is logged and oReport stays Nothing.
            Dim bla() As Byte = info.GetValue("msg", GetType(Byte()))
            Dim ff As String = System.IO.Path.GetTempFileName
            System.IO.File.WriteAllBytes(ff, bla)
            oReport = OlApp.CreateItemFromTemplate(ff)
            System.IO.File.Delete(ff)
        Catch
            Error_Logging.Log_Error("")
        End Try
    End Sub


    Public Property UID() As String
        Get
            UID = ""
            Try
                UID = MAPIHelpers.Property_Value(oReport.UserProperties, "PCRUID")
            Catch
                Error_Logging.Log_Error("")
            End Try
        End Get
        Set(ByVal value As String)
            Try
                Dirty_flag = True
                ' Unlike the other tracking properties, this one is added with AddToFolderFields
                ' set to True.
                oReport.UserProperties.Add("PCRUID", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText, True)
                oReport.UserProperties("PCRUID").Value = value
            Catch
            End Try
        End Set
    End Property
    Public Sub TagAndQueue(Optional ByVal queueActivity As Boolean = True, Optional ByVal setCategory As String = Nothing)
        Dim q As EMAIL_POST_PROCESS
        ' q starts at its default, so every field not filled below stays empty. A private item, or
        ' queueActivity False, leaves q.Profile empty, and that later blocks the push.
        q = Nothing
        If queueActivity Then
            If Not IsPrivate Then
                q.Profile = Me.Profile
                q.Action = Me.Post_Action
                q.Direction = Me.Direction
                q.Record_Type = Me.Record_Type
                q.Record_Id = Me.Record_Id
                q.Record_Email = Me.Record_Email
                q.Rollup_List = Me.Rollup_List
                q.Rollup_Code = Me.Rollup_Code
                ' CreationTime is used as the received time.
                q.ReceivedTime = oReport.CreationTime
                q.Subject = Me.Subject
                q.From = Me.From
                q.To = Me.To
                q.CC = Me.CC
                q.BCC = Me.BCC
                q.CampaignID = Me.CampaignID
                If Len(q.CampaignID) > 0 Then
                    ' Headers travel with the record only when a campaign ID was found.
                    q.Headers = Me.Headers
                End If
                Dim bd As String = Nothing
                bd = Body
                ' Body text is limited through Left(64000). Each attachment name is appended on
                ' its own line after a blank line. For example, "Hi" with a.pdf and b.doc gives
                ' "Hi", an empty line, "Attachment: a.pdf", "Attachment: b.doc". Outlook's
                ' Attachments collection is 1-based.
                bd = bd.Left(64000) & If(oReport.Attachments.Count > 0, vbCrLf, "")
                For j As Integer = 1 To oReport.Attachments.Count
                    bd = bd & vbCrLf & "Attachment: " & oReport.Attachments(j).DisplayName
                Next
                q.Body = bd
            End If
        End If
        ' The PCRID is assigned once per item. An item that already has one keeps it and is
        ' neither re-categorised nor saved here.
        If Len(Me.PCRID) = 0 Then
            Me.Dirty_flag = True
            oReport.UserProperties.Add("PCRID", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText, False).Value = GUIDS.EncodeGUID(GUIDS.GUIDGen)
            If Len(setCategory) > 0 Then
                Try
                    oReport.Categories = setCategory
                Catch
                End Try
            End If
            ' Only stored items are saved here. For an unstored item the dirty flag stays True.
            If Len(oReport.EntryID) > 0 Then
                oReport.Save()
                dirty_flag = False
            End If
        End If
        If queueActivity Then
            If Len(q.Profile) > 0 Then
                ' Records marked WRITE_ACTIVITY_ONLY_FOR_RECORD_ID are dropped when no record ID
                ' is set.
                If q.Action = ePOST_PROCESSING.WRITE_ACTIVITY_ONLY_FOR_RECORD_ID Then
                    If Len(q.Record_Id) = 0 Then
                        GoTo x
                    End If
                End If
                ' Read after tagging, so the queued record carries a PCRID assigned in this call.
                q.PCRID = Me.PCRID
                q.UID = Me.UID
                queue_mailprocessor.Push(q, 0)
            End If
        End If
x:
    End Sub
    Public Enum eMAIL_DIRECTION
        INCOMING
        OUTGOING
    End Enum
    Public Enum eRECIPIENT_TYPE
        RECIPIENT_NA
        RECIPIENT_TO
        RECIPIENT_CC
        RECIPIENT_BCC
        RECIPIENT_BULK
    End Enum
    Public Structure Recipient
        Dim name As String, email As String
    End Structure
    ''' <summary>
    ''' This is the default member, so Me(tag) reads or writes a raw MAPI property. A caller can
    ''' pass a PropertyAccessor to reuse it. Reads return Nothing on any failure without logging;
    ''' writes mark the item dirty and log failures.
    ''' </summary>
    Default Public Property MAPIProperty(ByVal tag As MAPI.MAPI_PROPERTIES, Optional ByVal pa As Microsoft.Office.Interop.Outlook.PropertyAccessor = Nothing) As Object
        Get
            Try
                If pa Is Nothing Then
                    pa = oReport.PropertyAccessor
                End If
                Return pa.GetProperty(GetMAPIPropertyURN(tag))
            Catch
            End Try
            Return Nothing
        End Get
        Set(ByVal value As Object)
            Try
                Dirty_flag = True
                If pa Is Nothing Then
                    pa = oReport.PropertyAccessor
                End If
                pa.SetProperty(GetMAPIPropertyURN(tag), value)
            Catch
                Error_Logging.Log_Error("")
            End Try
        End Set
    End Property
    Private Function GetMAPIPropertyURN(ByVal tag As MAPI.MAPI_PROPERTIES) As String
        ' The tag is written as eight hex digits, zero-padded: &H1A becomes "0000001A" and is
        ' appended to the MAPI proptag namespace.
        Return "http://schemas.microsoft.com/mapi/proptag/0x" & Right("0000000" & Hex(tag), 8)
    End Function

    Private Function Get_Mail_Address(ByVal m As ReportMailComposer.Recipient) As String
        Get_Mail_Address = ""
        Try
            If Len(m.name) = 0 Then
                Get_Mail_Address = m.email
            Else
                If Len(m.email) = 0 Then
                    Get_Mail_Address = m.name
                Else
                    Get_Mail_Address = m.name & " <" & m.email & ">"
                End If
            End If
            Get_Mail_Address = Replace(Replace(Get_Mail_Address, "[[", "<"), "]]", ">")
            Dim i As Integer = If(InStrRev(m.email, "<") > 0, InStrRev(Get_Mail_Address, "<"), 0)
            If i > 0 Then
                Get_Mail_Address = Replace(Left(Get_Mail_Address, i - 1), "@", "") & Mid(Get_Mail_Address, i)
            End If
        Catch
            Error_Logging.Log_Error("")
        End Try
    End Function
    ''' <summary>
    ''' The PCRID identifies the wrapper, and it is empty before TagAndQueue runs.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.PCRID
    End Function
    Public Overrides Sub GetObjectData(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.GetObjectData(info, context)
        Dim ff As String = System.IO.Path.GetTempFileName
        ' The item is saved as a template into a temp file, and the file's bytes are stored under
        ' "msg". Unlike the deserializing constructor, failures here are not caught and reach the
        ' caller.
        oReport.SaveAs(ff, Microsoft.Office.Interop.Outlook.OlSaveAsType.olTemplate)
        info.AddValue("msg", IO.File.ReadAllBytes(ff), GetType(Byte()))
        System.IO.File.Delete(ff)
    End Sub

    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Later calls do nothing because disposedValue is set on the first pass, even if that pass
        ' failed.
        If Not Me.disposedValue Then
            If disposing Then
            End If
            If Not oReport Is Nothing Then
                Try
                    ' Items without an EntryID were never stored. They are not saved here.
                    If Len(oReport.EntryID) > 0 Then
                        If dirty_flag Then
                            Dim saved_flag As Boolean = True
                            Try
                                ' If Saved can't be read, saved_flag stays True and no save
                                ' happens.
                                saved_flag = oReport.Saved
                            Catch
                            End Try
                            If Not saved_flag Then
                                Try
                                    oReport.Save()
                                Catch
                                    Error_Logging.Log_Error("")
                                End Try
                            End If
                        End If
                    End If
                    ' The COM wrapper is released for both stored and unstored items, once any
                    ' save is done.
                    oReport.ReleaseComWrapper()
                Catch
                    Error_Logging.Log_Error("")
                End Try
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        ' Cleanup has already run, so the finalizer is not needed for this object.
        GC.SuppressFinalize(Me)
    End Sub
End Class

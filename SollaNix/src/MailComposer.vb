' Wraps one Outlook mail item so the add-in can read and change its addresses, attachments and its
' own text user properties (record link, rollup, usage, feedback, privacy and bulk lists),
' catching COM failures and mostly logging them instead of throwing. An instance either creates a
' new HTML draft or wraps an existing item; setters and change methods mark the wrapper dirty, and
' Dispose saves a dirty, unsaved item only if it already has an EntryID. Reading or changing To,
' CC or BCC goes through ResolveAll, which on displayed, unsent mail forces Outlook to synchronize
' the recipient fields through a send that the send handling is expected to cancel. Attachments
' carry a CATEGORY:ID tag in a MAPI property, and several methods filter on it together with the
' display name. TagAndQueue gives the mail a PCRID and, unless the mail is private, pushes a
' snapshot of its fields to a shared processing queue. GetObjectData and the serialization
' constructor carry the item across as Outlook template bytes.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization

''' <summary>
''' Wraps one Outlook MailItem. Record links and settings are kept as text user properties named
''' TALVINOR..., and dirty_flag decides whether Dispose saves the item.
''' </summary>
<Serializable()> Friend Class MailComposer
    Inherits SerialWrapper
    Implements IDisposable

    ''' <summary>
    ''' Recipient kinds accepted by Add_Recipient, Remove_Recipient and Clear_Recipients.
    ''' RECIPIENT_NA means every kind when clearing. RECIPIENT_BULK has no Outlook counterpart:
    ''' those addresses are only kept as text in the PCRbulkrecipients user property, never in the
    ''' Recipients collection. Add_Recipient passes these values straight to Offset_EmailAddress as
    ''' OlMailRecipientType, so TO, CC and BCC must keep the numbers 1, 2 and 3.
    ''' </summary>
    Public Enum eRECIPIENT_TYPE
        'values correspond to Microsoft.Office.Interop.Outlook.OlMailRecipientType
        'olBCC/olCC/olTo, so it is possible to test of value >0 for a use as recipient
        RECIPIENT_NA = 0
        RECIPIENT_TO = 1
        RECIPIENT_CC = 2
        RECIPIENT_BCC = 3
        RECIPIENT_BULK = 4
    End Enum
    ''' <summary>
    ''' Answer of the Direction property. INCOMING is also what Direction returns when the folder
    ''' cannot be read, and CampaignID only parses headers of INCOMING mail.
    ''' </summary>
    Public Enum eMAIL_DIRECTION
        INCOMING = 0
        OUTGOING = 1
    End Enum

    ''' <summary>
    ''' The COM item is not serialized directly. GetObjectData saves it as a template and stores the
    ''' bytes under "msg", and the serialization constructor rebuilds a new item from them.
    ''' </summary>
    <[NonSerialized]>
    Public oMail As Outlook.MailItem
    <[NonSerialized]>
    Public DisableSignatureAddWhenSettingHtmlBody As Boolean
    ''' <summary>
    ''' Starts True, so wrapped existing items are treated as displayed. Only the new-draft
    ''' constructor sets it False, and Display sets it back. While it is False, SynchronizeTOCCBCC
    ''' returns at once, so no cancelled send is tried on a hidden draft.
    ''' </summary>
    Private displayed As Boolean = True
    ''' <summary>
    ''' Set by every setter and change method, and cleared only in TagAndQueue after an explicit
    ''' save. Dispose reads it to decide whether to save. The setters set it before the write, so a
    ''' write that fails silently still leaves it True.
    ''' </summary>
    Private dirty_flag As Boolean = False

    ''' <summary>
    ''' The add-in's own id for this mail, kept in the PCRID user property. TagAndQueue writes it
    ''' once, Copy removes it from copies, and ToString returns it. An empty string means the mail
    ''' has not been tagged yet.
    ''' </summary>
    ReadOnly Property PCRID As String
        Get
            Dim ret As String = ""

            Try
                ret = Property_Value(oMail.UserProperties, "PCRID")
            Catch
                Error_Logging.Log_Error()
            End Try

            Return ret
        End Get
    End Property

#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Display name of the store that holds the item's parent folder. TagAndQueue copies it into
    ''' the queued record and skips queueing when it is empty, so a logged failure here also means
    ''' no activity is queued.
    ''' </summary>
    ReadOnly Property Profile As String
        Get
            Dim ret As String = ""
            Try
                ret = oMail.Parent.Store.DisplayName
            Catch
                Error_Logging.Log_Error()
            End Try
            Return ret
        End Get
    End Property
#Enable Warning IDE1006 ' Naming Styles

    ''' <summary>
    ''' Reads PCRrollupcode and reports a missing or empty value as "N", so callers never see an
    ''' empty code. The setter adds the text property and then assigns it. Any failure in the setter
    ''' is swallowed without logging.
    ''' </summary>
    Property Rollup_Code As String
        Get
            Dim ret As String = ""

            Try
                ret = Property_Value(oMail.UserProperties, "PCRrollupcode")
            Catch
                Error_Logging.Log_Error()
            End Try

            If ret = "" Then ret = "N"
            Return ret
        End Get
        Set(value As String)
            Try
                dirty_flag = True
                oMail.UserProperties.Add("PCRrollupcode", OlUserPropertyType.olText)
                oMail.UserProperties("PCRrollupcode").Value = value
            Catch
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Same storage pattern as Rollup_Code but with no default: empty means nothing is stored. Copy
    ''' removes this property from copies but keeps PCRrollupcode.
    ''' </summary>
    Property Rollup_List As String
        Get
            Dim ret As String = ""

            Try
                ret = Property_Value(oMail.UserProperties, "PCRrolluplist")
            Catch
                Error_Logging.Log_Error()
            End Try

            Return ret
        End Get
        Set(value As String)
            Try
                dirty_flag = True
                oMail.UserProperties.Add("PCRrolluplist", OlUserPropertyType.olText)
                oMail.UserProperties("PCRrolluplist").Value = value
            Catch
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Stored as text and turned back into the enum with Val. For example "3" reads as 3, while
    ''' empty or non-numeric text reads as 0 and becomes the enum value 0. RECORD_TYPE_NONE is
    ''' returned only when reading throws. The setter writes the enum's number into a text property.
    ''' </summary>
    Property Record_Type As Structures.TALVINOR_Record_Type
        Get
            Dim ret = Structures.TALVINOR_Record_Type.RECORD_TYPE_NONE

            Try
                ret = Val(Property_Value(oMail.UserProperties, "PCRrecordtype"))
            Catch
                Error_Logging.Log_Error()
            End Try

            Return ret
        End Get
        Set(value As Structures.TALVINOR_Record_Type)
            Try
                dirty_flag = True
                oMail.UserProperties.Add("PCRrecordtype", OlUserPropertyType.olText)
                oMail.UserProperties("PCRrecordtype").Value = value
            Catch
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Id of the linked record. TagAndQueue copies it into the queued record. When Post_Action is
    ''' WRITE_ACTIVITY_ONLY_FOR_RECORD_ID, an empty Record_Id keeps the mail from being queued at
    ''' all.
    ''' </summary>
    Property Record_Id As String
        Get
            Dim ret As String = ""

            Try
                ret = Property_Value(oMail.UserProperties, "PCRrecordid")
            Catch
                Error_Logging.Log_Error()
            End Try

            Return ret
        End Get
        Set(value As String)
            Try
                dirty_flag = True
                oMail.UserProperties.Add("PCRrecordid", OlUserPropertyType.olText)
                oMail.UserProperties("PCRrecordid").Value = value
            Catch
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Plain text property with an empty default. Copy deletes it, so a copied mail carries no
    ''' sendout link.
    ''' </summary>
    Property Sendout_Id As String
        Get
            Dim ret As String = ""

            Try
                ret = Property_Value(oMail.UserProperties, "PCRsendoutid")
            Catch
                Error_Logging.Log_Error()
            End Try

            Return ret
        End Get
        Set(value As String)
            Try
                dirty_flag = True
                oMail.UserProperties.Add("PCRsendoutid", OlUserPropertyType.olText)
                oMail.UserProperties("PCRsendoutid").Value = value
            Catch
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Text property that TagAndQueue copies into the queued record and Copy removes from copies.
    ''' </summary>
    Property Record_Email As String
        Get
            Dim ret As String = ""

            Try
                ret = Property_Value(oMail.UserProperties, "PCRrecordemail")
            Catch
                Error_Logging.Log_Error()
            End Try

            Return ret
        End Get
        Set(value As String)
            Try
                dirty_flag = True
                oMail.UserProperties.Add("PCRrecordemail", OlUserPropertyType.olText)
                oMail.UserProperties("PCRrecordemail").Value = value
            Catch
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Read-only here: only the new-draft constructor writes PCRusage. Val turns the stored text
    ''' into the enum, so a missing property gives 0. MailItem_Write uses the result to decide which
    ''' dropdown processing runs before a save.
    ''' </summary>
    ReadOnly Property Usage As Structures.eMAIL_USAGE
        Get
            Dim ret = Structures.eMAIL_USAGE.NONE

            Try
                Dim p = Property_Value(oMail.UserProperties, "PCRusage")
                ret = Val(p)
            Catch
                Error_Logging.Log_Error()
            End Try

            Return ret
        End Get
    End Property

    ''' <summary>
    ''' Unlike Record_Type, an empty property keeps the WRITE_ACTIVITY default instead of becoming
    ''' 0. Only non-empty text goes through Val, so "2" gives 2 and "abc" gives 0.
    ''' </summary>
    Property Post_Action As Structures.ePOST_PROCESSING
        Get
            Dim ret = Structures.ePOST_PROCESSING.WRITE_ACTIVITY

            Try
                Dim p = Property_Value(oMail.UserProperties, "PCRpostaction")
                If Len(p) > 0 Then ret = Val(p)
            Catch
                Error_Logging.Log_Error()
            End Try

            Return ret
        End Get
        Set(value As Structures.ePOST_PROCESSING)
            Try
                dirty_flag = True
                oMail.UserProperties.Add("PCRpostaction", OlUserPropertyType.olText)
                oMail.UserProperties("PCRpostaction").Value = value
            Catch
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Setting an empty string deletes the property instead of storing an empty value. Deleting a
    ''' property that does not exist raises inside the Try and is ignored, but dirty_flag has
    ''' already been set.
    ''' </summary>
    Property Feedback_Id As String
        Get
            Dim ret As String = ""

            Try
                ret = Property_Value(oMail.UserProperties, "PCRfeedbackid")
            Catch
                Error_Logging.Log_Error()
            End Try

            Return ret
        End Get
        Set(value As String)
            Try
                dirty_flag = True
                If value = "" Then
                    oMail.UserProperties("PCRfeedbackid").Delete()
                Else
                    oMail.UserProperties.Add("PCRfeedbackid", OlUserPropertyType.olText)
                    oMail.UserProperties("PCRfeedbackid").Value = value
                End If
            Catch
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Same delete-on-empty rule as Feedback_Id: an empty value removes PCRfeedbacklink, and any
    ''' other value adds or overwrites it.
    ''' </summary>
    Property Feedback_Link As String
        Get
            Dim ret As String = ""

            Try
                ret = Property_Value(oMail.UserProperties, "PCRfeedbacklink")
            Catch
                Error_Logging.Log_Error()
            End Try

            Return ret
        End Get
        Set(value As String)
            Try
                dirty_flag = True
                If value = "" Then
                    oMail.UserProperties("PCRfeedbacklink").Delete()
                Else
                    oMail.UserProperties.Add("PCRfeedbacklink", OlUserPropertyType.olText)
                    oMail.UserProperties("PCRfeedbacklink").Value = value
                End If
            Catch
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Unlike the user-property setters, this setter logs its failures. Apply_Template sets the
    ''' subject through here, and TagAndQueue copies it into the queued record.
    ''' </summary>
    Property Subject As String
        Get
            Dim ret As String = ""

            Try
                ret = oMail.Subject
            Catch
                Error_Logging.Log_Error()
            End Try
            Return ret
        End Get
        Set(value As String)
            Try
                dirty_flag = True
                oMail.Subject = value
            Catch
                Error_Logging.Log_Error()
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Apply_Template sets this from the template. TagAndQueue strips the HTML from it when the
    ''' plain Body is empty.
    ''' </summary>
    Property HtmlBody As String
        Get
            Dim ret As String = ""

            Try
                ret = oMail.HTMLBody
            Catch
                Error_Logging.Log_Error()
            End Try
            Return ret
        End Get
        Set(value As String)
            Try
                dirty_flag = True
                oMail.HTMLBody = value
            Catch
                Error_Logging.Log_Error()
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Cache for Headers. Nothing and "" both count as not yet loaded.
    ''' </summary>
    Private _Headers As String = Nothing
    ReadOnly Property Headers() As String
        Get
            ' Only a non-empty result is cached. A mail whose header property is empty or
            ' unreadable therefore re-reads the MAPI property on every access.
            If Len(_Headers) = 0 Then _Headers = MAPIProperty(MAPI.MAPI_PROPERTIES.PR_TRANSPORT_MESSAGE_HEADERS_A)
            Return _Headers
        End Get
    End Property

    ''' <summary>
    ''' Nothing means not yet computed. After the first read the field holds either "" or the
    ''' campaign token, so the header parse runs only once per wrapper, even when nothing was found.
    ''' </summary>
    Private _CampaignID As String = Nothing
    ReadOnly Property CampaignID As String
        Get
            Try
                If _CampaignID Is Nothing Then
                    _CampaignID = ""
                    ' Outgoing mail never gets a campaign id. Direction is evaluated again on this
                    ' first read.
                    If Direction = eMAIL_DIRECTION.INCOMING Then
                        Dim h = Headers
                        If Len(h) > 0 Then
                            Dim r As New RegExp
                            Dim st() As String = Nothing
                            ' Looks in the References header for a token written in front of
                            ' "@campaignkey". The code treats a non-negative result as a match and
                            ' reads the captured token from st(1).
                            Dim m = r.RegMatch(0, h, "/^References:.*?([^<\s\r\n]+)@campaignkey/ims", st)
                            If m >= 0 Then
                                Dim talvinorCID = st(1)
                                ' A Message-Id with the same token means the campaign key belongs
                                ' to this message itself, and the code then ignores it as a
                                ' signature. Example: References <abc@campaignkey> with Message-Id
                                ' <abc@campaignkey> leaves "", while Message-Id <xyz@campaignkey>,
                                ' or no such Message-Id, gives "abc".
                                m = r.RegMatch(0, h, "/^Message-Id:.*?([^<\s\r\n]+)@campaignkey/im", st)
                                If m >= 0 Then
                                    If talvinorCID = st(1) Then
                                        'signature
                                    Else
                                        _CampaignID = talvinorCID
                                    End If
                                Else
                                    _CampaignID = talvinorCID
                                End If
                            End If
                        End If
                    End If
                End If
            Catch
                Error_Logging.Log_Error()
            End Try
            Return _CampaignID
        End Get
    End Property
    ''' <summary>
    ''' Not wrapped in a Try, unlike the other getters, so a COM failure here reaches the caller.
    ''' TagAndQueue reads it directly and falls back to HtmlBody when it is empty.
    ''' </summary>
    ReadOnly Property Body As String
        Get
            Return oMail.Body
        End Get
    End Property
    ''' <summary>
    ''' When the sender's address type is "EX", the SMTP address is looked up from the sender name
    ''' through MAPI.GetSMTPAddress. If that lookup throws, the code falls through to the raw sender
    ''' e-mail address property, which other address types use directly.
    ''' </summary>
    ReadOnly Property From As String
        Get
            Dim retval As String = ""
            Try
                If MAPIProperty(MAPI.MAPI_PROPERTIES.PR_SENDER_ADDRTYPE_A) = "EX" Then
                    Try
                        retval = MAPI.GetSMTPAddress(MAPIProperty(MAPI.MAPI_PROPERTIES.PR_SENDER_NAME_A))
                        Return retval
                    Catch
                        'fall through and uses sender email address directly
                    End Try
                End If
                Try
                    retval = MAPIProperty(MAPI.MAPI_PROPERTIES.PR_SENDER_EMAIL_ADDRESS_A)
                Catch
                    'ignore - can not determine address. Sender name should be in available to be placed in NA recipient
                    retval = MAPI.GetSMTPAddress(MAPIProperty(MAPI.MAPI_PROPERTIES.PR_SENDER_NAME_A))
                End Try
            Catch
                Error_Logging.Log_Error()
            End Try

            Return retval
        End Get
    End Property
    ''' <summary>
    ''' Runs ResolveAll first, which may trigger SynchronizeTOCCBCC, then joins the SMTP addresses
    ''' of the olTo recipients with ";". Example: two To recipients a@x and b@y give "a@x;b@y".
    ''' Recipients is 1-based, hence the loop from 1 to Count.
    ''' </summary>
    ReadOnly Property [To] As String
        Get
            Dim retval As String = ""
            Try
                ResolveAll()
                For i As Integer = 1 To oMail.Recipients.Count
                    If oMail.Recipients(i).Type = OlMailRecipientType.olTo Then
                        If Not oMail.Recipients(i).Resolved Then oMail.Recipients(i).Resolve()
                        retval = (If(retval = "", "", retval & ";")) & MAPI.GetSMTPAddress(oMail.Recipients(i).AddressEntry)
                    End If
                Next
            Catch
                Error_Logging.Log_Error()
            End Try
            Return retval
        End Get
    End Property
    ''' <summary>
    ''' Same as To but for olCC recipients. Unresolved entries are resolved one by one before their
    ''' SMTP address is taken.
    ''' </summary>
    ReadOnly Property CC As String
        Get
            Dim retval As String = ""
            Try
                ResolveAll()
                For i As Integer = 1 To oMail.Recipients.Count
                    With oMail
                        If .Recipients(i).Type = OlMailRecipientType.olCC Then
                            If Not .Recipients(i).Resolved Then .Recipients(i).Resolve()
                            retval = (If(retval = "", "", retval & ";")) & MAPI.GetSMTPAddress(.Recipients(i).AddressEntry)
                        End If
                    End With
                Next
            Catch
                Error_Logging.Log_Error()
            End Try
            Return retval
        End Get
    End Property
    ''' <summary>
    ''' Same as To but for olBCC recipients. An error part-way through returns the addresses joined
    ''' so far.
    ''' </summary>
    ReadOnly Property BCC As String
        Get
            Dim retval As String = ""
            Try
                ResolveAll()
                For i As Integer = 1 To oMail.Recipients.Count
                    With oMail
                        If .Recipients(i).Type = OlMailRecipientType.olBCC Then
                            If Not .Recipients(i).Resolved Then .Recipients(i).Resolve()
                            retval = (If(retval = "", "", retval & ";")) & MAPI.GetSMTPAddress(.Recipients(i).AddressEntry)
                        End If
                    End With
                Next
            Catch
                Error_Logging.Log_Error()
            End Try
            Return retval
        End Get
    End Property

    ''' <summary>
    ''' A non-empty PCRprivate property overrides Sensitivity, and only the exact text "true" gives
    ''' True. Without that property, any sensitivity other than normal (private, personal or
    ''' confidential) counts as private.
    ''' </summary>
    Property IsPrivate As Boolean
        Get
            Dim retval As Boolean = False
            Try
                Dim v = Property_Value(oMail.UserProperties, "PCRprivate")
                If Len(v) > 0 Then
                    retval = v = "true"
                Else
                    retval = (oMail.Sensitivity <> OlSensitivity.olNormal)
                End If
            Catch
                Error_Logging.Log_Error()
            End Try
            Return retval
        End Get
        Set(value As Boolean)
            Try
                dirty_flag = True
                ' The setter removes PCRprivate, so later reads follow Sensitivity alone.
                Dim userprop As UserProperty = oMail.UserProperties("PCRprivate")
                If userprop IsNot Nothing Then userprop.Delete()
                If value Then
                    ' Setting True upgrades only normal mail to private and leaves personal or
                    ' confidential as they are. Setting False always resets the mail to normal.
                    If oMail.Sensitivity = OlSensitivity.olNormal Then oMail.Sensitivity = OlSensitivity.olPrivate
                Else
                    oMail.Sensitivity = OlSensitivity.olNormal
                End If
            Catch
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Full path of the item's parent folder. It is empty, and the failure is logged, when the
    ''' parent cannot be read as a folder.
    ''' </summary>
    ReadOnly Property ParentFolderName As String
        Get
            Dim ret As String = ""

            Try
                ret = oMail.Parent.FolderPath
            Catch
                Error_Logging.Log_Error()
            End Try

            Return ret
        End Get
    End Property

    ''' <summary>
    ''' Any TALVINORDirection property, whatever its value, makes the mail outgoing. Otherwise the folder
    ''' path is searched case-insensitively for the sent-items or outbox name. No match, or an
    ''' error, gives INCOMING.
    ''' </summary>
    ReadOnly Property Direction As eMAIL_DIRECTION
        Get
            Dim ret As eMAIL_DIRECTION

            Try
                Dim up As UserProperty = oMail.UserProperties("TALVINORDirection")
                If up IsNot Nothing Then Return eMAIL_DIRECTION.OUTGOING
                If InStr(1, oMail.Parent.FolderPath, Globals.sentitems_name, CompareMethod.Text) > 0 OrElse InStr(1, oMail.Parent.FolderPath, Globals.outbox_name, CompareMethod.Text) > 0 Then
                    ret = eMAIL_DIRECTION.OUTGOING
                    Return ret
                End If
            Catch
                Error_Logging.Log_Error()
            End Try
            ret = eMAIL_DIRECTION.INCOMING
            Return ret
        End Get
    End Property

    ''' <summary>
    ''' Collects AddressEntry.Address of every recipient whose Address is not empty, whatever its
    ''' type, and stops after 100 entries. Bulk recipients are not included. An error ends the loop
    ''' but still returns what was gathered, as a String array that may be empty.
    ''' </summary>
    ReadOnly Property AllRecipients As String()
        Get
            Dim r As New ArrayList

            Try
                ResolveAll()
                For i As Integer = 1 To oMail.Recipients.Count
                    If i > 100 Then Exit For 'just in case   
                    If oMail.Recipients(i).Address <> "" Then
                        r.Add(oMail.Recipients(i).AddressEntry.Address)
                    End If
                Next
            Catch
                Error_Logging.Log_Error()
            End Try

            Return r.ToArray(GetType(String))
        End Get
    End Property

    ''' <summary>
    ''' Name of the last template applied by Apply_Template; empty when none has been applied.
    ''' </summary>
    ReadOnly Property Template As String
        Get
            Dim ret As String = ""

            Try
                ret = Property_Value(oMail.UserProperties, "PCRtemplate")
            Catch
                Error_Logging.Log_Error()
            End Try

            Return ret
        End Get
    End Property

    ''' <summary>
    ''' Replaces the inline images, HTML body and subject with those held in hi. It then records
    ''' template_name in PCRtemplate and shows it on the ribbon label.
    ''' </summary>
    Sub Apply_Template(template_name As String, hi As PCRAPI.HTMLWithImages)
        Try
            dirty_flag = True

            'remove all inline attachments
            Dim icount As Integer = 1
            Dim acount As Integer = oMail.Attachments.Count
            ' Walks backwards, so removing attachment i does not shift the attachments still to be
            ' checked. An attachment counts as inline when it has a content id, which is what
            ' Add_Attachment_Inline sets; ordinary attachments stay. A content id that cannot be
            ' read comes back as Nothing, so that attachment is kept.
            For i As Integer = acount To 1 Step -1
                If Len(CType(Me.MAPIProperty(MAPI.MAPI_PROPERTIES.PR_ATTACH_CONTENT_ID_A, oMail.Attachments(i).PropertyAccessor), String)) > 0 Then
                    oMail.Attachments.Remove(i)
                End If
            Next

            'add inline attachments
            For i As Integer = 0 To hi.Images.Length - 1
                ' Each entry of hi.Images is attached again through Add_Attachment_Inline, using
                ' its FileName and FileData, before the body that refers to the images is set.
                Me.Add_Attachment_Inline(hi.Images(i).FileName, hi.Images(i).FileData)
            Next
            ' Setting HtmlBody and Subject through the properties marks the wrapper dirty and logs
            ' failures.
            Me.HtmlBody = hi.HtmlBody
            Me.Subject = hi.Subject
            oMail.UserProperties.Add("PCRtemplate", OlUserPropertyType.olText)
            oMail.UserProperties("PCRtemplate").Value = template_name
            Globals.AddinModule_Ref.AdxRibbonNewMailLabelTemplate.Caption = template_name
        Catch
            Error_Logging.Log_Error()
        End Try
    End Sub

    ''' <summary>
    ''' Creates a new HTML draft that starts as not displayed, so recipient synchronization is
    ''' skipped until Display is called. dirty_flag starts True, but Dispose still saves nothing
    ''' while the draft has no EntryID.
    ''' </summary>
    Sub New(Optional mail_usage As Structures.eMAIL_USAGE = Structures.eMAIL_USAGE.NONE)
        Try
            Select Case mail_usage
                Case Structures.eMAIL_USAGE.RESUMEROUTING, Structures.eMAIL_USAGE.SMAIL, Structures.eMAIL_USAGE.POSMAIL, Structures.eMAIL_USAGE.PLACEMAIL
                    'displayed for all but the EMBEDDED NEW MAIL EMAILS (DON'T WANT CHANGES TO DRAFT WHILE WAITING FOR SEARCH/CLICK IN EMBO
                    Globals.AddinModule_Ref.TALVINORMailDropdown.InspectorItemTypes = CType(512, AddinExpress.OL.ADXOlInspectorItemTypes)
            End Select

            oMail = Globals.OlApp.CreateItem(Outlook.OlItemType.olMailItem)
            displayed = False
            dirty_flag = True
            oMail.BodyFormat = Outlook.OlBodyFormat.olFormatHTML
            ' Writes Globals.DatabaseId into PCRUID through the UID setter.
            UID = Globals.DatabaseId
            ' A nonzero usage converts to True, so the usage property and the ribbon activation
            ' only happen for usages whose numeric value is nonzero.
            If mail_usage Then

                ' False as the third argument keeps PCRusage out of the folder's field list.
                oMail.UserProperties.Add("PCRusage", Outlook.OlUserPropertyType.olText, False).Value = mail_usage
                Globals.AddinModule_Ref.Activate_Ribbon(oMail)
            End If
        Catch
            Error_Logging.Log_Error()
        End Try
    End Sub

    'TURNING EXISTING EMAIL INTO A MAILCOMPOSER EMAIL
    Sub New(oMail As Outlook.MailItem, auto_release As Boolean, Optional force_save_on_dispose As Boolean = False)
        ' Wraps an existing item. force_save_on_dispose presets dirty_flag, so Dispose saves an
        ' unsaved item even when nothing was changed through this wrapper. The item keeps the
        ' default displayed = True, so recipient reads on an unsent item trigger
        ' SynchronizeTOCCBCC.
        Try
            dirty_flag = force_save_on_dispose
            If Not auto_release Then
                'auto_release does not handle Inspector listed items
                Dim ptr = Marshal.GetIUnknownForObject(oMail)
                Me.oMail = UniqueObjectForIUnknown(ptr)
                Marshal.Release(ptr)
            Else
                Me.oMail = oMail
            End If
        Catch
            Error_Logging.Log_Error()
        End Try
    End Sub

#Region "SERIALIZATION"
    ''' <summary>
    ''' Serialization counterpart of GetObjectData. The "msg" bytes are written to a temporary file
    ''' and opened with CreateItemFromTemplate, which gives a new item with no EntryID, so Dispose
    ''' neither saves nor releases it unless it is saved first. A failure before the item is created
    ''' leaves oMail as Nothing and is only logged.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
        Try
            Dim b = CType(info.GetValue("msg", GetType(Byte())), Byte())
            Dim tmpf = IO.Path.GetTempFileName()
            IO.File.WriteAllBytes(tmpf, b)
            oMail = Globals.OlApp.CreateItemFromTemplate(tmpf)
            IO.File.Delete(tmpf)
        Catch
            Error_Logging.Log_Error()
        End Try
    End Sub

    ''' <summary>
    ''' Saves the item as an Outlook template into a temporary file, stores the file's bytes under
    ''' "msg" and deletes the file. Errors here are not caught, so they reach the serializer.
    ''' </summary>
    Public Overrides Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.GetObjectData(info, context)
        Dim tmpf = IO.Path.GetTempFileName()
        oMail.SaveAs(tmpf, OlSaveAsType.olTemplate)
        info.AddValue("msg", IO.File.ReadAllBytes(tmpf), GetType(Byte()))
        IO.File.Delete(tmpf)
    End Sub
#End Region

#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Text property PCRUID. It is filled from Globals.DatabaseId for new drafts and copied into
    ''' the queued record by TagAndQueue. The setter passes True, so the field is added to the
    ''' folder's fields.
    ''' </summary>
    Property UID As String
        Get
            Dim ret As String = ""

            Try
                ret = Property_Value(oMail.UserProperties, "PCRUID")
            Catch
                Error_Logging.Log_Error()
            End Try

            Return ret
        End Get
        Set(value As String)
            Try
                dirty_flag = True
                oMail.UserProperties.Add("PCRUID", OlUserPropertyType.olText, True)
                oMail.UserProperties("PCRUID").Value = value
            Catch
            End Try
        End Set
    End Property
#Enable Warning IDE1006 ' Naming Styles

#Region "RECIPIENTS MANAGEMENT"
    ''' <summary>
    ''' TALVINORCancel is set just before Send. The send handling is expected to cancel the send and
    ''' remove the property. If the property is still there afterwards, the send was not cancelled.
    ''' The error raised for that case is caught by the Catch below, which only tries the delete
    ''' again, so callers never see it.
    ''' </summary>
    Private Sub SynchronizeTOCCBCC()
        'TO/CC/BCC not synchronized when not saved. This is a problem with MAPI/Outlook in general.
        'Click in TO field and out, and saving after click out again and CC/BCC will then have been synchronized.
        'If we force a save before setting TO/CC/BCC - without MAPI knowing it's coming, we seem so to trick the system into synchronizing.
        'We have to do that with a send because it seems Saving the email is intercepted  and seen as a send
        Try
            ' dirty_flag is set only after this check, so a hidden draft is not marked dirty by a
            ' skipped sync.
            If Not displayed Then Exit Sub 'for some reason synchronizing will not work on un-displayed emails
            dirty_flag = True
            oMail.UserProperties.Add("TALVINORCancel", OlUserPropertyType.olText)
            oMail.UserProperties("TALVINORCancel").Value = "1"
            If Globals.OutlookVersion >= 2 Then
                If Len(oMail.Subject) = 0 Then oMail.Subject = "~~~~" 'only because OUTLOOK 2016 insists on having a valid email subject to send
            End If
            Try
                ' Errors from Send are swallowed here. Whether the send was cancelled is judged
                ' only by the marker check that follows.
                oMail.Send() 'No email will be sent as cancel flag is set
            Catch
            End Try
            If Globals.OutlookVersion >= 2 Then
                ' Only the exact placeholder is cleared, so a real subject set before the call is
                ' never touched.
                If oMail.Subject = "~~~~" Then oMail.Subject = "" 'reset to empty just for EMBO 
            End If
            Dim p = oMail.UserProperties("TALVINORCancel")
            If p IsNot Nothing Then
                p.Delete()
                Err.Raise(1, , "SynchronizeTOCCBCC: Error, did not cancel email send when synchronizing TO/CC/BCC")
            End If
        Catch
            Try
                oMail.UserProperties("TALVINORCancel").Delete()
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Opens the mail in its own window. From then on it counts as displayed, so its To, CC and
    ''' BCC are synchronized (SynchronizeTOCCBCC).
    ''' </summary>
    Sub Display()
        oMail.Display()
        displayed = True
    End Sub
    ''' <summary>
    ''' Synchronization is skipped for sent mail and for any mail carrying a PCRsyncTOCCBCC user
    ''' property, whatever its value. The result is Outlook's ResolveAll answer, or False after any
    ''' error. To, CC, BCC and AllRecipients call this before reading recipients, and Add_Recipient
    ''' calls it after each add that resolves.
    ''' </summary>
    Function ResolveAll() As Boolean
        Dim ret As Boolean = False

        Try
            If Not oMail.Sent Then
                Dim UProp = oMail.UserProperties("PCRsyncTOCCBCC")
                If UProp Is Nothing Then SynchronizeTOCCBCC()
            End If
            ret = oMail.Recipients.ResolveAll()
        Catch
            Error_Logging.Log_Error()
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' RECIPIENT_NA clears all three Outlook kinds and the bulk list. Each kind is removed
    ''' backwards through the 1-based collection, then its address field is blanked and a sync
    ''' follows. Clearing everything therefore runs SynchronizeTOCCBCC three times on displayed
    ''' mail.
    ''' </summary>
    Sub Clear_Recipients(Optional rt As eRECIPIENT_TYPE = eRECIPIENT_TYPE.RECIPIENT_NA)
        Try
            dirty_flag = True
            If rt = eRECIPIENT_TYPE.RECIPIENT_TO OrElse rt = eRECIPIENT_TYPE.RECIPIENT_NA Then
                For i As Integer = oMail.Recipients.Count To 1 Step -1
                    If oMail.Recipients(i).Type = OlMailRecipientType.olTo Then oMail.Recipients.Remove(i)
                Next
                oMail.To = ""
                SynchronizeTOCCBCC()
            End If
            If rt = eRECIPIENT_TYPE.RECIPIENT_CC OrElse rt = eRECIPIENT_TYPE.RECIPIENT_NA Then
                For i As Integer = oMail.Recipients.Count To 1 Step -1
                    If oMail.Recipients(i).Type = OlMailRecipientType.olCC Then oMail.Recipients.Remove(i)
                Next
                oMail.CC = ""
                SynchronizeTOCCBCC()
            End If
            If rt = eRECIPIENT_TYPE.RECIPIENT_BCC OrElse rt = eRECIPIENT_TYPE.RECIPIENT_NA Then
                For i As Integer = oMail.Recipients.Count To 1 Step -1
                    If oMail.Recipients(i).Type = OlMailRecipientType.olBCC Then oMail.Recipients.Remove(i)
                Next
                oMail.BCC = ""
                SynchronizeTOCCBCC()
            End If

            If rt = eRECIPIENT_TYPE.RECIPIENT_BULK OrElse rt = eRECIPIENT_TYPE.RECIPIENT_NA Then
                Try
                    ' Deleting fails when the property does not exist, and that case is ignored.
                    oMail.UserProperties("PCRbulkrecipients").Delete()
                Catch
                End Try
            End If
        Catch
            Error_Logging.Log_Error()
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when a new address that resolves was added. Name and email are combined by
    ''' Get_Mail_Address first, so the text handed to Outlook can be "Name &lt;address&gt;".
    ''' invalid_email is reset on entry and set when bulk text is empty, an address does not
    ''' resolve, or the type is unknown. Empty text for TO, CC or BCC just returns False without
    ''' setting the flag.
    ''' </summary>
    Function Add_Recipient(rt As eRECIPIENT_TYPE, name As String, email As String, Optional candidate_id As String = "", Optional allow_toggle As Boolean = False, Optional quiet As Boolean = False, Optional ByRef invalid_email As Boolean = False) As Boolean
        Dim ret As Boolean = False

        Try
            dirty_flag = True
            invalid_email = False
            Dim r As New Recipient
            r.name = name
            r.email = email
            Dim this_email = Get_Mail_Address(r)

            Dim rcpt As Outlook.Recipient
            Dim rcptoffs As Integer
            Select Case rt
                Case eRECIPIENT_TYPE.RECIPIENT_TO
                    If Len(this_email) > 0 Then
                        rcpt = oMail.Recipients.Add(this_email)
                        rcpt.Resolve()
                        ' Only the TO branch shows a message box for an address that does not
                        ' resolve. CC and BCC only set invalid_email.
                        If Not rcpt.Resolved Then
                            invalid_email = True
                            MsgBox("Email address could not be resolved for: '" & this_email & "'", MsgBoxStyle.MsgBoxSetForeground)
                            rcpt.Delete()
                        Else
                            rcpt.Type = OlMailRecipientType.olTo
                            ResolveAll()
                            ' Duplicate check. Offset_EmailAddress gives the first recipient of
                            ' this type with the same address, and the code treats the new one as
                            ' the last entry. An index from 1 to Count-1 therefore means an
                            ' earlier copy. Example: with a@x already at index 1, adding a@x makes
                            ' Count 2 and the offset 1, so the new entry is removed. With no
                            ' earlier copy the offset equals Count and the add stands.
                            rcptoffs = Offset_EmailAddress(r.email, rt)
                            If rcptoffs > 0 AndAlso rcptoffs < oMail.Recipients.Count Then
                                If allow_toggle Then
                                    rcpt.Delete()
                                    ' With allow_toggle a duplicate switches the address off: the
                                    ' new entry and every earlier one of the same type with that
                                    ' address are removed, and the result is False.
                                    Remove_Recipient(rt, r.email)
                                Else
                                    If Not quiet Then MsgBox("Address " & r.email & " is already a recipient for this email.", MsgBoxStyle.MsgBoxSetForeground)
                                    rcpt.Delete()
                                End If
                            Else
                                ret = True
                            End If
                        End If
                        rcpt.ReleaseComWrapper()
                    End If
                Case eRECIPIENT_TYPE.RECIPIENT_CC
                    If Len(this_email) > 0 Then
                        rcpt = oMail.Recipients.Add(this_email)
                        rcpt.Resolve()
                        If Not rcpt.Resolved Then
                            invalid_email = True
                            rcpt.Delete()
                        Else
                            rcpt.Type = OlMailRecipientType.olCC
                            ResolveAll()
                            rcptoffs = Offset_EmailAddress(r.email, rt)
                            If rcptoffs > 0 AndAlso rcptoffs < oMail.Recipients.Count Then
                                If allow_toggle Then
                                    rcpt.Delete()
                                    Remove_Recipient(rt, r.email)
                                Else
                                    If Not quiet Then MsgBox("Address " & r.email & " is already a recipient for this email.", MsgBoxStyle.MsgBoxSetForeground)
                                    rcpt.Delete()
                                End If
                            Else
                                ret = True
                            End If
                        End If
                        rcpt.ReleaseComWrapper()
                    End If
                Case eRECIPIENT_TYPE.RECIPIENT_BCC
                    If Len(this_email) > 0 Then
                        rcpt = oMail.Recipients.Add(this_email)
                        rcpt.Resolve()
                        If Not rcpt.Resolved Then
                            invalid_email = True
                            rcpt.Delete()
                        Else
                            rcpt.Type = OlMailRecipientType.olBCC
                            ResolveAll()
                            rcptoffs = Offset_EmailAddress(r.email, rt)
                            If rcptoffs > 0 AndAlso rcptoffs < oMail.Recipients.Count Then
                                If allow_toggle Then
                                    rcpt.Delete()
                                    Remove_Recipient(rt, r.email)
                                Else
                                    If Not quiet Then MsgBox("Address " & r.email & " is already a recipient for this email.", MsgBoxStyle.MsgBoxSetForeground)
                                    rcpt.Delete()
                                End If
                            Else
                                ret = True
                            End If
                        End If
                        rcpt.ReleaseComWrapper()
                    End If

                Case eRECIPIENT_TYPE.RECIPIENT_BULK
                    If Len(this_email) > 0 Then
                        oMail.UserProperties.Add("PCRbulkrecipients", OlUserPropertyType.olText)
                        Dim bulkrecipients = Property_Value(oMail.UserProperties, "PCRbulkrecipients")
                        ' Entries are joined with ";" and carry an optional "candidate|" prefix.
                        ' Example: adding candidate 17 with Ann <a@x> to an empty list gives
                        ' "17|Ann <a@x>", and then adding b@y without a candidate gives "17|Ann
                        ' <a@x>;b@y". No duplicate check is made here.
                        oMail.UserProperties("PCRbulkrecipients").Value = If(bulkrecipients = "", "", bulkrecipients & ";") & If(Len(candidate_id) > 0, candidate_id.ToString & "|", "") & this_email
                        ret = True
                    Else
                        invalid_email = True
                    End If
                Case Else
                    invalid_email = True
                    ' Raised inside the Try, so it is logged and the call returns False with
                    ' invalid_email set.
                    Err.Raise(-1, , "Unknown Recipient Type=" & rt & " Email: " & name & " <" & email & ">")
            End Select
        Catch
            Error_Logging.Log_Error()
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Removes recipients by address, compared in lower case. An empty email makes the whole call
    ''' do nothing.
    ''' </summary>
    Sub Remove_Recipient(rt As eRECIPIENT_TYPE, Optional email As String = "", Optional candidate_id As String = "")
        Try
            dirty_flag = True
            Dim otype As OlMailRecipientType
            If Len(email) > 0 Then
                email = email.ToLower
                Select Case rt
                    Case eRECIPIENT_TYPE.RECIPIENT_TO
                        otype = OlMailRecipientType.olTo
                    Case eRECIPIENT_TYPE.RECIPIENT_CC
                        otype = OlMailRecipientType.olCC
                    Case eRECIPIENT_TYPE.RECIPIENT_BCC
                        otype = OlMailRecipientType.olBCC
                    Case eRECIPIENT_TYPE.RECIPIENT_BULK
                        GoTo BULK_RECIPIENTS
                    Case Else
                        GoTo UNKNOWN_RECIPIENT_TYPE

                End Select
                ' For TO, CC and BCC, every recipient of that type whose AddressEntry address
                ' matches is deleted. The loop walks backwards so deletions do not shift unchecked
                ' items, and a recipient that throws is skipped.
                For i As Integer = oMail.Recipients.Count To 1 Step -1
                    Try
                        Dim RCPT As Outlook.Recipient = oMail.Recipients(i)
                        If RCPT.Type = otype AndAlso RCPT.AddressEntry.Address.ToLower = email Then RCPT.Delete()
                        RCPT.ReleaseComWrapper()
                    Catch
                        'this recipient is just screwed up - no email or no name, etc.
                    End Try
                Next
                Exit Sub
BULK_RECIPIENTS:
                Try
                    Dim bulkrecipients = Property_Value(oMail.UserProperties, "PCRbulkrecipients")
                    If Len(bulkrecipients) > 0 Then
                        Dim pts() As String = Split(bulkrecipients, ";")
                        Dim k As Integer = 0
                        Do
                            If k > UBound(pts) Then Exit Do
                            Dim removed As Boolean = False
                            ' Only entries of the form "candidate|address" can be removed. The
                            ' part after the first "|" must equal the lower-cased email, so
                            ' entries without "|" never match, and "17|Ann <a@x>" does not match
                            ' "a@x". After a removal the later entries move down one slot and k
                            ' stays put, so the moved entry is checked too. Example:
                            ' "17|a@x;b@y;18|a@x" without a@x leaves "b@y".
                            Dim vs() As String = Split(pts(k), "|", 2)
                            If UBound(vs) > 0 Then
                                If vs(1).ToLower = email Then
                                    For j As Integer = k To UBound(pts) - 1
                                        pts(j) = pts(j + 1)
                                    Next
                                    ReDim Preserve pts(0 To UBound(pts) - 1)
                                    removed = True
                                End If
                            End If
                            If Not removed Then k += 1
                        Loop
                        bulkrecipients = Join(pts, ";")
                        oMail.UserProperties("PCRbulkrecipients").Value = bulkrecipients
                    End If
                Catch
                    'bulk recipients property does not exist - we have nobody to delete
                End Try

                Exit Sub
UNKNOWN_RECIPIENT_TYPE:
                ' Unknown types raise here, and the outer Catch logs the error.
                Err.Raise(-1, , "Unknown Recipient Type=" & rt & " Email: <" & email & ">")
            End If
        Catch
            Error_Logging.Log_Error()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the 1-based index of the first recipient whose AddressEntry address equals email,
    ''' ignoring case. The match is limited to type rt unless rt is left at -9999, which means any
    ''' type. Returns 0 for an empty email or when nothing matches. A recipient that throws is
    ''' skipped.
    ''' </summary>
    Function Offset_EmailAddress(email As String, Optional rt As OlMailRecipientType = -9999) As Integer
        Dim ret As Integer = 0

        Try
            If Len(email) > 0 Then
                For i As Integer = 1 To oMail.Recipients.Count
                    Try
                        With oMail.Recipients(i)
                            If (rt = -9999 OrElse .Type = rt) AndAlso .AddressEntry.Address.ToLower = email.ToLower Then
                                ret = i
                                .ReleaseComWrapper()
                                Exit For
                            End If
                            .ReleaseComWrapper()
                        End With
                    Catch
                    End Try
                Next
            End If
        Catch
            Error_Logging.Log_Error()
        End Try

        Return ret
    End Function
#End Region

#Region "BULK RECIPIENTS"
    ''' <summary>
    ''' Splits PCRbulkrecipients at ";" and returns the entries as stored, including any
    ''' "candidate|" prefix. When the list is empty it returns Nothing, not an empty array.
    ''' </summary>
    ReadOnly Property Bulk_Recipients As String()
        Get
            Dim ret() As String = Nothing

            Try
                Dim bulkrecipients = Property_Value(oMail.UserProperties, "PCRbulkrecipients")

                If Len(bulkrecipients) > 0 Then ret = Split(bulkrecipients, ";")
            Catch
                Error_Logging.Log_Error()
            End Try

            Return ret
        End Get
    End Property

    ''' <summary>
    ''' Compares whole entries of PCRbulkrecipientssent with email, both lower-cased. The entries
    ''' are whatever Bulk_Recipients_Done_Sent appended. Example: the list "A@x;b@y" with email
    ''' "a@X" gives True.
    ''' </summary>
    ReadOnly Property Bulk_Recipients_Already_Sent(email As String) As Boolean
        Get
            Dim ret As Boolean = False
            Dim als() As String = Nothing

            email = LCase(email)

            Try
                Dim bulkrecipientssent = Property_Value(oMail.UserProperties, "PCRbulkrecipientssent")
                If Len(bulkrecipientssent) > 0 Then
                    als = Split(bulkrecipientssent, ";")
                    For i As Integer = 0 To UBound(als)
                        If LCase(als(i)) = email Then
                            Return True
                        End If
                    Next
                End If
            Catch
                Error_Logging.Log_Error()
            End Try

            Return ret
        End Get
    End Property

    ''' <summary>
    ''' Appends value to PCRbulkrecipientssent with a ";" separator, without checking for
    ''' duplicates. Bulk_Recipients_Already_Sent reads the same list.
    ''' </summary>
    WriteOnly Property Bulk_Recipients_Done_Sent As String
        'Via User Property Tracking
        Set(value As String)
            Try
                dirty_flag = True
                oMail.UserProperties.Add("PCRbulkrecipientssent", OlUserPropertyType.olText)
                Dim bulkrecipientssent = Property_Value(oMail.UserProperties, "PCRbulkrecipientssent")
                oMail.UserProperties("PCRbulkrecipientssent").Value = If(bulkrecipientssent = "", "", bulkrecipientssent & ";") & value
            Catch
            End Try
        End Set
    End Property
#End Region

#Region "ATTACHMENT FUNCTIONS"
    ''' <summary>
    ''' Attaches a file from disk. When a category or id is given, the attachment's PR_ATTACH_TAG is
    ''' set to the upper-cased "CATEGORY:ID" text converted with GetBytes. For example "routing" and
    ''' "a1" give "ROUTING:A1", and an id alone gives ":A1". Delete_Attachments, Count_Attachment,
    ''' Recategorize_Attachments and Rename_Attachments split this tag at the first ":".
    ''' </summary>
    Sub Add_Attachment(fullpath As String, Optional category As String = "", Optional id As String = "")
        Try
            dirty_flag = True
            Dim att = oMail.Attachments.Add(fullpath)
            If Len(category) > 0 OrElse Len(id) > 0 Then _
                MAPIProperty(MAPI.MAPI_PROPERTIES.PR_ATTACH_TAG, att.PropertyAccessor) = (category.ToUpper & ":" & id.ToUpper).GetBytes()
        Catch
            Error_Logging.Log_Error()
        End Try
    End Sub
    ''' <summary>
    ''' Writes the bytes to a fresh numbered folder under the temp path, attaches that file, and
    ''' deletes the file afterwards even after an error; the folder itself stays. An empty filename
    ''' becomes "file", and any directory part is dropped before Clean_Filename.
    ''' </summary>
    Sub Add_Attachment(filename As String, filedata As Byte(), Optional category As String = "", Optional id As String = "")
        If filename = "" Then filename = "file"
        temp_folder_counter += 1
        ' temp_folder_counter gives each call its own folder, so within one run two attachments
        ' with the same cleaned name do not overwrite each other on disk.
        Dim d As String = IO.Path.GetTempPath() & "~TALVINORTemp\" & temp_folder_counter
        filename = IO.Path.GetFileName(filename)
        Dim f As String = TALVINORAuthentication.Clean_Filename(filename)

        Try
            'outlook chokes on special characters - need to clean the name of the document we attach
            IO.Directory.CreateDirectory(d)
            IO.File.WriteAllBytes(d & "\" & f, filedata)

            Add_Attachment(d & "\" & f, category, id)
        Catch
            Error_Logging.Log_Error()
        Finally
            'tries to remove even if there was an error
            Try
                IO.File.Delete(d & "\" & f)
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Shared by all instances and starts again at 0 in each process, so folder names repeat across
    ''' runs. CreateDirectory accepts an existing folder, and WriteAllBytes overwrites any file
    ''' already there.
    ''' </summary>
    Private Shared temp_folder_counter As Integer = 0

    ''' <summary>
    ''' Deletes every attachment that passes all the given filters: display name equal ignoring
    ''' case, tag category equal and tag id equal. At least one filter is required. When a category
    ''' or id is given, an attachment whose tag does not split into two parts is kept.
    ''' </summary>
    Sub Delete_Attachments(Optional filename As String = "", Optional category As String = "", Optional id As String = "")
        If Len(filename) = 0 AndAlso Len(category) = 0 AndAlso Len(id) = 0 Then Exit Sub 'delete all attachments not allowed
        Try
            dirty_flag = True
            filename = filename.ToUpper
            category = category.ToUpper()
            id = id.ToUpper
            Dim b As Integer = 0
            Do
                b += 1
                If b > oMail.Attachments.Count Then Exit Do
                If Len(filename) > 0 AndAlso oMail.Attachments(b).DisplayName.ToUpper <> filename Then Continue Do
                If Len(category) > 0 OrElse Len(id) > 0 Then     'check outlook specific category & ID bindings
                    Dim vs() As String = Split(CType(Me.MAPIProperty(MAPI.MAPI_PROPERTIES.PR_ATTACH_TAG, oMail.Attachments(b).PropertyAccessor), Byte()).GetString, ":", 2)
                    If UBound(vs) = 1 Then
                        If Len(category) > 0 AndAlso vs(0) <> category Then Continue Do
                        If Len(id) > 0 AndAlso vs(1) <> id Then Continue Do
                    Else
                        Continue Do
                    End If
                End If
                oMail.Attachments(b).Delete()
                ' Stepping back after a delete makes the next pass look at the attachment that
                ' moved into this slot. Example: with three attachments and only the second
                ' matching, b returns to 1 after the delete and then moves to 2, which now holds
                ' the old third attachment.
                b = b - 1
            Loop
        Catch
            Error_Logging.Log_Error()
        End Try
    End Sub

    ''' <summary>
    ''' Counts attachments with the same filters as Delete_Attachments; giving no filter at all
    ''' returns 0. MailItem_Write uses it to count attachments in category ROUTING.
    ''' </summary>
    Function Count_Attachment(Optional filename As String = "", Optional category As String = "", Optional id As String = "") As Integer
        Dim ret As Integer = 0

        Try
            If Len(filename) = 0 AndAlso Len(category) = 0 AndAlso Len(id) = 0 Then Exit Try
            filename = filename.ToUpper
            category = category.ToUpper()
            id = id.ToUpper
            For i As Integer = 1 To oMail.Attachments.Count
                If Len(filename) > 0 AndAlso oMail.Attachments(i).DisplayName.ToUpper <> filename Then Continue For
                If Len(category) > 0 OrElse Len(id) > 0 Then     'check outlook specific category & ID bindings
                    Dim vs() As String = Split(CType(Me.MAPIProperty(MAPI.MAPI_PROPERTIES.PR_ATTACH_TAG, oMail.Attachments(i).PropertyAccessor), Byte()).GetString, ":", 2)
                    If UBound(vs) = 1 Then
                        If Len(category) > 0 AndAlso vs(0) <> category Then Continue For
                        If Len(id) > 0 AndAlso vs(1) <> id Then Continue For
                    Else
                        Continue For
                    End If
                End If
                ret += 1
            Next
        Catch
            Error_Logging.Log_Error()
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Moves attachments tagged oldcategory to newcategory and keeps the id part; when id is given,
    ''' only tags with that id change. Matching is exact on the stored text, which the add methods
    ''' in this class always write in upper case. dirty_flag is set even when nothing matches.
    ''' </summary>
    Sub Recategorize_Attachments(oldcategory As String, newcategory As String, Optional id As String = "")
        dirty_flag = True
        Try
            oldcategory = oldcategory.ToUpper
            id = id.ToUpper
            For i As Integer = 1 To oMail.Attachments.Count
                Dim s() As String = Split(CType(Me.MAPIProperty(MAPI.MAPI_PROPERTIES.PR_ATTACH_TAG, oMail.Attachments(i).PropertyAccessor), Byte()).GetString, ":", 2)
                If UBound(s) = 1 AndAlso s(0) = oldcategory Then
                    If Len(id) > 0 Then
                        If s(1) = id Then Me.MAPIProperty(MAPI.MAPI_PROPERTIES.PR_ATTACH_TAG, oMail.Attachments(i).PropertyAccessor) = (newcategory.ToUpper & ":" & s(1)).GetBytes()
                    Else
                        Me.MAPIProperty(MAPI.MAPI_PROPERTIES.PR_ATTACH_TAG, oMail.Attachments(i).PropertyAccessor) = (newcategory.ToUpper & ":" & s(1)).GetBytes()
                    End If
                End If
            Next
        Catch
            Error_Logging.Log_Error()
        End Try
    End Sub

    ''' <summary>
    ''' Sets the display name of every attachment that matches the filters, with the same rules as
    ''' Delete_Attachments; a call with no filter at all is refused. Nothing is removed, so the
    ''' index simply moves on.
    ''' </summary>
    Sub Rename_Attachments(newfilename As String, Optional filename As String = "", Optional category As String = "", Optional id As String = "")
        If Len(filename) = 0 AndAlso Len(category) = 0 AndAlso Len(id) = 0 Then Exit Sub 'rename all attachments not allowed
        Try
            dirty_flag = True
            filename = filename.ToUpper
            category = category.ToUpper()
            id = id.ToUpper
            Dim b As Integer = 0
            Do
                b += 1
                If b > oMail.Attachments.Count Then Exit Do
                If Len(filename) > 0 AndAlso oMail.Attachments(b).DisplayName.ToUpper <> filename Then Continue Do
                If Len(category) > 0 OrElse Len(id) > 0 Then     'check outlook specific category & ID bindings
                    Dim vs() As String = Split(CType(Me.MAPIProperty(MAPI.MAPI_PROPERTIES.PR_ATTACH_TAG, oMail.Attachments(b).PropertyAccessor), Byte()).GetString, ":", 2)
                    If UBound(vs) = 1 Then
                        If Len(category) > 0 AndAlso vs(0) <> category Then Continue Do
                        If Len(id) > 0 AndAlso vs(1) <> id Then Continue Do
                    Else
                        Continue Do
                    End If
                End If
                oMail.Attachments(b).DisplayName = newfilename
            Loop
        Catch
            Error_Logging.Log_Error()
        End Try
    End Sub

    ''' <summary>
    ''' Adds the file as an inline part. Its content id is the given ContentId, or else the file
    ''' name, in angle brackets, so HTML can refer to it as cid:name. Example: C:\img\logo.png gives
    ''' &lt;logo.png&gt;, which matches src="cid:logo.png". Apply_Template recognises inline
    ''' attachments by this content id.
    ''' </summary>
    Sub Add_Attachment_Inline(fullpath As String, Optional ContentId As String = "", Optional category As String = "", Optional id As String = "")
        Try
            dirty_flag = True
            Dim att = oMail.Attachments.Add(fullpath,, 0)
            MAPIProperty(MAPI.MAPI_PROPERTIES.PR_ATTACH_CONTENT_ID_A, att.PropertyAccessor) = "<" & If(ContentId = "", System.IO.Path.GetFileName(fullpath), ContentId) & ">"
            If Len(category) > 0 OrElse Len(id) > 0 Then _
               MAPIProperty(MAPI.MAPI_PROPERTIES.PR_ATTACH_TAG, att.PropertyAccessor) = (category.ToUpper & ":" & id.ToUpper).GetBytes()
        Catch
            Error_Logging.Log_Error()
        End Try
    End Sub

    ''' <summary>
    ''' Byte-array version of the inline add, using the same numbered temp folder as Add_Attachment.
    ''' The content id uses the name taken before Clean_Filename, so an HTML cid reference keeps the
    ''' original name even when the file on disk was renamed. Only the file is deleted afterwards.
    ''' </summary>
    Sub Add_Attachment_Inline(filename As String, filedata As Byte(), Optional ContentId As String = "", Optional category As String = "", Optional id As String = "")
        Dim s_dir As String = ""
        Dim s_file As String = ""

        Try
            dirty_flag = True
            temp_folder_counter += 1
            s_dir = IO.Path.GetTempPath() & "~TALVINORTemp\" & temp_folder_counter
            IO.Directory.CreateDirectory(s_dir)
            filename = IO.Path.GetFileName(filename)
            s_file = TALVINORAuthentication.Clean_Filename(filename)
            IO.File.WriteAllBytes(s_dir & "\" & s_file, filedata)

            Dim att = oMail.Attachments.Add(s_dir & "\" & s_file,, 0)
            MAPIProperty(MAPI.MAPI_PROPERTIES.PR_ATTACH_CONTENT_ID_A, att.PropertyAccessor) = "<" & If(ContentId = "", filename, ContentId) & ">"
            If Len(category) > 0 OrElse Len(id) > 0 Then _
                MAPIProperty(MAPI.MAPI_PROPERTIES.PR_ATTACH_TAG, att.PropertyAccessor) = (category.ToUpper & ":" & id.ToUpper).GetBytes()
        Catch
            Error_Logging.Log_Error()
        Finally
            'tries to remove even if there was an error
            Try
                IO.File.Delete(s_dir & "\" & s_file)
            Catch
            End Try
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Runs at most once per PCRcheckdraft marker, because the marker is deleted first. For
    ''' RESUMEROUTING, SMAIL, POSMAIL and PLACEMAIL it asks the dropdown's browser to run
    ''' createRecipients and waits through Wait_For_External_Processing_To_Complete(20), stopping if
    ''' that reports CANCELLED. For SMAIL and RESUMEROUTING it then looks for ROUTING attachments
    ''' and, if there are none, asks the user whether to add them.
    ''' </summary>
    Private Sub MailItem_Write(ByRef Cancel As Boolean)
        Try

            'Here we make sure that we setup the various attachments and values
            'that we promise without accessing the dropdown box
            Dim up As UserProperty = oMail.UserProperties("PCRcheckdraft")
            If up IsNot Nothing Then
                up.Delete()

                Select Case Usage
                    Case Structures.eMAIL_USAGE.RESUMEROUTING, Structures.eMAIL_USAGE.SMAIL, Structures.eMAIL_USAGE.POSMAIL, Structures.eMAIL_USAGE.PLACEMAIL
                        Try
                            Dim dropdown As frmEmbeddedDropdown = CType(Globals.AddinModule_Ref.TALVINORMailDropdown.GetCurrentForm, frmEmbeddedDropdown)
                            dropdown.WebBrowser1.WebCommand(WebControlConsts.eFRAMES_PROCESSING.EXECUTE, "createRecipients", "")
                            If Navigate_TALVINOR.Wait_For_External_Processing_To_Complete(20) = Navigate_TALVINOR.eEXTERNAL_PROCESSING_STATE.CANCELLED Then Exit Sub
                        Catch
                            Error_Logging.Log_Error()
                        End Try
                        ' Usage is read again here; both reads go to the same user property.
                        If Usage = Structures.eMAIL_USAGE.SMAIL OrElse Usage = Structures.eMAIL_USAGE.RESUMEROUTING Then 'check that there are at least attachments selected
                            If Count_Attachment(, "ROUTING") = 0 Then
                                ' Answering No leaves the Select, and processing ends without
                                ' adding attachments. Answering Yes runs createAttachments and
                                ' waits again, this time without checking for CANCELLED.
                                If MsgBox("Your attachment selections have not been added yet," & vbNewLine & "would you like to add them now?", MsgBoxStyle.YesNo Or MsgBoxStyle.MsgBoxSetForeground) = vbNo Then
                                    Exit Select
                                Else
                                    'add attachments
                                    Try
                                        Dim dropdown As frmEmbeddedDropdown = CType(Globals.AddinModule_Ref.TALVINORMailDropdown.GetCurrentForm, frmEmbeddedDropdown)
                                        dropdown.WebBrowser1.WebCommand(WebControlConsts.eFRAMES_PROCESSING.EXECUTE, "createAttachments", "")
                                        Navigate_TALVINOR.Wait_For_External_Processing_To_Complete(20)
                                    Catch
                                        Error_Logging.Log_Error()
                                    End Try
                                End If
                            End If
                        End If
                End Select
            End If

        Catch
            Error_Logging.Log_Error()
        End Try
    End Sub

    ''' <summary>
    ''' Makes an Outlook copy of the item and wraps it with auto_release. It then strips the record
    ''' links (PCRID, rollup list, record type, record id, record e-mail and sendout id) and
    ''' addresses the copy to ToEmail only. Other user properties, such as PCRrollupcode, PCRusage
    ''' and PCRUID, stay on the copy, and without PCRID the copy gets its own id on its first
    ''' TagAndQueue. Returns Nothing if oMail.Copy throws.
    ''' </summary>
    Function Copy(ToEmail As String) As MailComposer
        Dim m As MailComposer = Nothing

        Try
            m = New MailComposer(oMail.Copy, True)
            ' The wrapped copy counts as displayed, so each clear runs the cancelled-send sync of
            ' SynchronizeTOCCBCC, once for each of the three recipient kinds.
            m.Clear_Recipients()
            Try
                m.oMail.UserProperties("PCRID").Delete()
            Catch
            End Try
            Try
                m.oMail.UserProperties("PCRrolluplist").Delete()
            Catch
            End Try
            Try
                m.oMail.UserProperties("PCRrecordtype").Delete()
            Catch
            End Try
            Try
                m.oMail.UserProperties("PCRrecordid").Delete()
            Catch
            End Try
            Try
                m.oMail.UserProperties("PCRrecordemail").Delete()
            Catch
            End Try
            Try
                m.oMail.UserProperties("PCRsendoutid").Delete()
            Catch
            End Try
            m.Clear_Recipients()
            ' An empty name makes Get_Mail_Address pass ToEmail through unchanged.
            m.Add_Recipient(eRECIPIENT_TYPE.RECIPIENT_TO, "", ToEmail)
        Catch
            Error_Logging.Log_Error()
        End Try

        Return m
    End Function

#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Gives the mail a PCRID if it has none. When queueActivity is set and the mail is not
    ''' private, it also pushes a snapshot of the mail's fields to Globals.queue_mailprocessor. A
    ''' private mail leaves rec.Profile empty, which is what later stops the push.
    ''' </summary>
    Sub TagAndQueue(Optional queueActivity As Boolean = True, Optional setCategory As String = Nothing)
        Dim rec As New EMAIL_POST_PROCESS
        Dim b As String

        If queueActivity Then
            'only get data for activities that are not private (changed after email was composed/sent)
            If Not Me.IsPrivate Then
                rec.Profile = Me.Profile
                rec.Action = Me.Post_Action
                rec.Direction = Me.Direction
                rec.Record_Type = Me.Record_Type
                rec.Record_Id = Me.Record_Id
                rec.Record_Email = Me.Record_Email
                rec.Rollup_List = Me.Rollup_List
                rec.Rollup_Code = Me.Rollup_Code
                rec.ReceivedTime = oMail.ReceivedTime
                rec.Subject = Me.Subject
                rec.From = Me.From
                rec.To = Me.To
                rec.CC = Me.CC
                rec.BCC = Me.BCC
                rec.CampaignID = Me.CampaignID
                ' Headers are only passed along when a campaign id was found.
                If Len(rec.CampaignID) > 0 Then rec.Headers = Me.Headers
                b = Me.Body
                If Len(b) = 0 Then
                    b = HTML.StripHTML(Me.HtmlBody, True)
                End If
                ' The body is cut to 64000 characters, and the attachment names follow after a
                ' blank line. Example: a 70000-character body with report.pdf attached becomes its
                ' first 64000 characters, two line breaks, and then "Attachment: report.pdf".
                b = Left(b, 64000) & If(oMail.Attachments.Count > 0, vbNewLine, "")
                For j As Integer = 1 To oMail.Attachments.Count
                    b &= vbNewLine & "Attachment: " & oMail.Attachments(j).DisplayName
                Next
                rec.Body = b
            End If
        End If

        'only tag with unique PCRID if not already tagged with one (requires save after add)
        '(we can not check neither for EntryID = null nor for IsNew is false, since the MAPIProperty are not accessible until the email has been saved)
        '(attempting to get MAPIProperty on a new email will cause next save to "FAIL")
        '(but sending the Email in that state will be OK and that requires an ID)
        If Len(PCRID) = 0 Then
            dirty_flag = True
            ' The id is a new GUID encoded by GUIDS.EncodeGUID. False keeps the field out of the
            ' folder's field list.
            oMail.UserProperties.Add("PCRID", OlUserPropertyType.olText, False).Value = GUIDS.EncodeGUID(GUIDS.GUIDGen())
            If Len(setCategory) > 0 Then
                Try
                    oMail.Categories = setCategory
                Catch
                End Try
            End If
            ' Only items that are already stored (non-empty EntryID) are saved here, and
            ' dirty_flag is cleared because that save has just happened. A new draft keeps the id
            ' unsaved, and Dispose will not save it while the draft has no EntryID.
            If Len(oMail.EntryID) > 0 Then
                oMail.Save()
                dirty_flag = False
            End If
        End If

        'push into thread & insert row
        If queueActivity AndAlso Len(rec.Profile) > 0 Then                      'if profile = "" then the queueing is not going to do anything anyway
            ' With WRITE_ACTIVITY_ONLY_FOR_RECORD_ID, a mail without a record id is tagged but not
            ' queued.
            If rec.Action = Structures.ePOST_PROCESSING.WRITE_ACTIVITY_ONLY_FOR_RECORD_ID AndAlso Len(rec.Record_Id) = 0 Then
                'do nothing
            Else
                ' PCRID and UID are read after tagging, so the queued record carries any id that
                ' was just assigned.
                rec.PCRID = Me.PCRID
                rec.UID = Me.UID
                Globals.queue_mailprocessor.Push(rec, 0)
            End If
        End If
    End Sub
#Enable Warning IDE1006 ' Naming Styles

    ''' <summary>
    ''' Reads or writes a MAPI property by tag, either on the mail or on the PropertyAccessor passed
    ''' in, which the attachment methods use for per-attachment tags. Reads return Nothing on any
    ''' error without logging, and callers treat Nothing as absent. Writes log their failures and
    ''' mark the wrapper dirty, even when the target is an attachment.
    ''' </summary>
    Property MAPIProperty(tag As MAPI.MAPI_PROPERTIES, Optional pa As PropertyAccessor = Nothing) As Object
        Get
            Try
                If pa Is Nothing Then pa = oMail.PropertyAccessor
                Return pa.GetProperty(GetMAPIPropertyURN(tag))
            Catch
                Return Nothing
            End Try
        End Get
        Set(value As Object)
            Try
                dirty_flag = True
                If pa Is Nothing Then pa = oMail.PropertyAccessor
                pa.SetProperty(GetMAPIPropertyURN(tag), value)
            Catch
                Error_Logging.Log_Error()
            End Try
        End Set
    End Property

    Private Function GetMAPIPropertyURN(tag As MAPI.MAPI_PROPERTIES) As String
        ' Builds the proptag schema name from the tag's hex value, padded to eight digits.
        ' Example: tag &H1A gives a name ending in 0x0000001A.
        Return "http://schemas.microsoft.com/mapi/proptag/0x" & Right("0000000" & Hex(tag), 8)
    End Function

    ''' <summary>
    ''' Name and address pair that Add_Recipient hands to Get_Mail_Address.
    ''' </summary>
    Structure Recipient
        Dim name As String
        Dim email As String
    End Structure

    ''' <summary>
    ''' Builds the text given to Outlook: the address alone, the name alone, or "name
    ''' &lt;address&gt;" when both are set. "[[" and "]]" become angle brackets.
    ''' </summary>
    Private Function Get_Mail_Address(m As Recipient) As String
        Dim ret As String = ""

        Try
            If Len(m.name) = 0 Then
                ret = m.email
            Else
                If Len(m.email) = 0 Then
                    ret = m.name
                Else
                    ret = m.name & " <" & m.email & ">"
                End If
            End If
            ret = Replace(Replace(ret, "[[", "<"), "]]", ">")

            'remove @ from the display name part if the email value already carries a display name with an address
            Dim i As Integer = If(InStr(m.email, "<") > 0, InStrRev(ret, "<"), 0)
            If i > 0 Then
                ret = Replace(Left(ret, i - 1), "@", "") & Mid(ret, i)
            End If
        Catch
            Error_Logging.Log_Error()
        End Try

        Return ret
    End Function

    Public Overrides Function ToString() As String
        ' Returns PCRID, so an untagged mail prints as an empty string.
        Return PCRID
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean = False ' To detect redundant calls

    ''' <summary>
    ''' Saves only when the item already has an EntryID, dirty_flag is set and Outlook reports the
    ''' item unsaved; if Saved cannot be read, the item is taken as saved. Items without an EntryID,
    ''' such as new drafts or items rebuilt from serialized bytes, are neither saved nor released
    ''' here. disposedValue is set even when saving fails, so a second call does nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
            End If

            If oMail IsNot Nothing Then
                Try

                    If Len(oMail.EntryID) > 0 Then
                        If dirty_flag Then
                            Dim saved As Boolean = True
                            Try
                                saved = oMail.Saved
                            Catch
                            End Try
                            If Not saved Then
                                Try
                                    oMail.Save()
                                Catch
                                    Error_Logging.Log_Error()
                                End Try
                            End If
                        End If
                        ' Every stored item is released here, whether or not it was dirty or
                        ' saved.
                        oMail.ReleaseComWrapper()
                    End If
                Catch
                    Error_Logging.Log_Error()
                End Try
            End If
        End If
        disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class

Imports Microsoft.Office.Interop.Outlook

Module MAPIHelpers

    ''' <summary>
    ''' Returns the folder of the requested type. With an empty profile name it asks the given
    ''' namespace directly. Otherwise it uses the name as a key into the session's Stores and picks
    ''' a named child of that store's root folder, taking the folder names from Globals. Calendar,
    ''' contacts and tasks come from the session's default folders instead, and any other type
    ''' raises an error.
    ''' </summary>
    Public Function GetDefaultFolder(source As [NameSpace], ByVal FolderType As OlDefaultFolders, ByVal outlook_profile_name As String) As Folder
        Dim found_folder As MAPIFolder = Nothing
        ' Len counts Nothing as zero, so a null profile name also takes the namespace path.
        If Len(outlook_profile_name) = 0 Then
            found_folder = source.GetDefaultFolder(FolderType)
        Else
            ' The Finally below releases the session wrapper on every way out of this block, the
            ' early Returns included.
            With Globals.OlApp.Session
                Try
                    Select Case FolderType
                        Case OlDefaultFolders.olFolderDeletedItems
                            With .Stores(outlook_profile_name)
                                With .GetRootFolder
                                    ' The root and store wrappers are released once the child
                                    ' reference has been taken. The child itself goes back to the
                                    ' caller and is not released here.
                                    found_folder = .Folders(Globals.deleteditems_name)
                                    .ReleaseComWrapper()
                                End With
                                .ReleaseComWrapper()
                            End With
                        Case OlDefaultFolders.olFolderDrafts
                            With .Stores(outlook_profile_name)
                                With .GetRootFolder
                                    found_folder = .Folders(Globals.drafts_name)
                                    .ReleaseComWrapper()
                                End With
                                .ReleaseComWrapper()
                            End With
                        Case OlDefaultFolders.olFolderInbox
                            With .Stores(outlook_profile_name)
                                With .GetRootFolder
                                    found_folder = .Folders(Globals.inbox_name)
                                    .ReleaseComWrapper()
                                End With
                                .ReleaseComWrapper()
                            End With
                        Case OlDefaultFolders.olFolderSentMail
                            With .Stores(outlook_profile_name)
                                With .GetRootFolder
                                    ' If no child has the configured sent-items name, the indexer
                                    ' throws and the code falls back to scanning the root's
                                    ' children.
                                    Try
                                        found_folder = .Folders(Globals.sentitems_name)
                                    Catch ex As System.Exception
                                        With .Folders
                                            For iterator As Integer = 1 To .Count
                                                Dim sub_folder As MAPIFolder = .Item(iterator)
                                                ' This is a case-insensitive substring match: the
                                                ' first child whose name contains "sent" in any
                                                ' casing, such as "Sent Mail", is kept and the scan
                                                ' stops. If nothing matches, found_folder stays
                                                ' Nothing.
                                                If InStr(1, sub_folder.Name, "Sent", CompareMethod.Text) > 0 Then
                                                    found_folder = sub_folder
                                                    Exit For
                                                End If
                                                ' Each child that does not match is released before
                                                ' the next is fetched.
                                                sub_folder.ReleaseComWrapper()
                                            Next
                                            .ReleaseComWrapper()
                                        End With
                                    End Try
                                    .ReleaseComWrapper()
                                End With
                                .ReleaseComWrapper()
                            End With
                        Case OlDefaultFolders.olFolderOutbox
                            With .Stores(outlook_profile_name)
                                With .GetRootFolder
                                    found_folder = .Folders(Globals.outbox_name)
                                    .ReleaseComWrapper()
                                End With
                                .ReleaseComWrapper()
                            End With
                        Case OlDefaultFolders.olFolderCalendar
                            ' These three types return straight from the session defaults, so the
                            ' profile name has no effect on them.
                            Return .GetDefaultFolder(FolderType)
                        Case OlDefaultFolders.olFolderContacts
                            Return .GetDefaultFolder(FolderType)
                        Case OlDefaultFolders.olFolderTasks
                            Return .GetDefaultFolder(FolderType)
                        Case Else
                            ' The Finally still runs before this error leaves the function.
                            Err.Raise(1, , "Folder type " & FolderType & " not suppoted")
                    End Select
                Finally
                    .ReleaseComWrapper()
                End Try
            End With


        End If
        Return found_folder
    End Function


    ''' <summary>
    ''' Reads a user property as text, passing prop_item straight to the collection indexer. Any
    ''' exception yields the empty string set first. That covers a property the indexer rejects and
    ''' a Nothing value whose ToString throws.
    ''' </summary>
    Public Function Property_Value(ByVal props As UserProperties, ByVal prop_item As Object) As String
        Property_Value = ""
        Try
            Dim prop As UserProperty = props(prop_item)
            If prop IsNot Nothing Then
                Property_Value = prop.Value.ToString
            End If
        Catch
        End Try
    End Function

    ''' <summary>
    ''' Collects the other party's addresses: the sender for incoming mail, the recipients
    ''' otherwise. The full split list is written back through the ByRef emails argument, but only
    ''' the first address is searched.
    ''' </summary>
    Public Function TALVINOR_LookupCandidateIdsFromEmailAddress(ByVal mi As Microsoft.Office.Interop.Outlook.MailItem, Optional ByRef emails As String() = Nothing, Optional ByVal max_Record_ids As Integer = 10) As String()
        Using composer As New MailComposer(mi, False, False)
            If composer.Direction = MailComposer.eMAIL_DIRECTION.INCOMING Then
                emails = Email_Addresses.Seperate_Email(composer.From, ",", False, False, True).Split(","c)
            Else
                emails = Split(Email_Addresses.Seperate_Email(composer.To, ",", False, False, True), ",")
            End If
        End Using

        Return TALVINOR_LookupCandidateIdsFromEmailAddress(emails(0), max_Record_ids)
    End Function

    ''' <summary>
    ''' Returns Nothing when logon fails, so callers must check before indexing the result. The
    ''' filter matches a candidate whose main address equals the given one, or who has a field row
    ''' with that text plus either FAction 1 or an FName LIKE 'EMAIL_%'. In that pattern, _ matches
    ''' any single character. The address goes through FixWord before it is placed inside the
    ''' quotes.
    ''' </summary>
    Public Function TALVINOR_LookupCandidateIdsFromEmailAddress(ByVal email_address As String, Optional ByVal max_record_ids As Integer = 10) As String()
        If TALVINORAuthentication.TALVINORLogon(True) <> True Then Return Nothing
        Return Globals.mypcr.SearchCandidateRecords(Globals.cred_api, "", "Candidate_Id IN (SELECT Candidate_Id FROM Candidates WHERE Email_Address='" & FixWord(email_address) & "' UNION SELECT Candidate_Id FROM Candidate_Fields WHERE FText='" & FixWord(email_address) & "' AND (FName LIKE 'EMAIL_%' OR FAction=1))", 1, max_record_ids, PCRAPI.CandidateFieldList.UNDEFINED, Nothing)
    End Function

    ''' <summary>
    ''' Builds the XML that Set_From_ConfigXML reads back. Items are numbered item1, item2 and so on
    ''' in dictionary order. Only the status is written, not the key, so the reader rebuilds keys
    ''' from the status. One entry with status "C", enabled True and category "Red" gives
    ''' &lt;item1&gt;&lt;status&gt;C&lt;/status&gt;&lt;enabled&gt;True&lt;/enabled&gt;&lt;category&gt;Red&lt;/category&gt;&lt;/item1&gt;.
    ''' </summary>
    Public Function Generate_ConfigXML(config As Dictionary(Of String, Structures.MailTagConfig)) As String
        Dim xml As New System.Text.StringBuilder
        xml.Append("<mailtagging>")
        xml.Append("<profile>" & Globals.mailTagging_profile & "</profile>")
        Dim i As Integer = 0
        For Each c In config
            i += 1
            xml.Append("<item" & i & ">")
            xml.Append("<status>" & c.Value.candidateStatus & "</status>")
            xml.Append("<enabled>" & c.Value.isEnabled & "</enabled>")
            xml.Append("<category>" & c.Value.setCategory & "</category>")
            xml.Append("</item" & i & ">")
        Next
        xml.Append("</mailtagging>")
        Return xml.ToString
    End Function

    ''' <summary>
    ''' Clears config and refills it from item1, item2 and onward, stopping at the first item with
    ''' no text. Statuses are upper-cased and used as keys. An item with an empty status is skipped,
    ''' but the scan goes on. A repeated status makes Add throw.
    ''' </summary>
    Public Sub Set_From_ConfigXML(config As Dictionary(Of String, Structures.MailTagConfig), configXML As String)
        If Globals.TALVINORLick.LiteVersion = True Then
            ' For the lite version the stored XML is dropped before any parsing.
            configXML = Nothing
        End If
        With config
            .Clear()
            Dim i As Integer = 1
            Do
                Dim s = ParseXMLEx("item" & i, configXML, "", "")
                If Len(s) = 0 Then
                    Exit Do
                Else
                    Dim candidateStatus As String = UCase(ParseXMLEx("status", s, "", ""))
                    Dim isEnabled = ParseXMLEx("enabled", s, "", "")
                    Dim setCategory = ParseXMLEx("category", s, "", "")
                    If Len(candidateStatus) > 0 Then
                        Dim c As New Structures.MailTagConfig
                        c.candidateStatus = candidateStatus
                        Dim enabled_bool As Boolean
                        ' Only "True" or "False", in any casing, parse. Any other text leaves
                        ' isEnabled unset.
                        If Boolean.TryParse(isEnabled, enabled_bool) Then
                            c.isEnabled = enabled_bool
                        End If

                        c.setCategory = setCategory
                        .Add(candidateStatus, c)
                    End If
                End If
                i += 1
                ' Caps the scan at item100, so the loop also ends when the numbering has no gap.
                If i > 100 Then Exit Do
            Loop
        End With
        ' The profile is read from the whole XML rather than from an item, and it overwrites the
        ' global on every call.
        Globals.mailTagging_profile = ParseXMLEx("profile", configXML, Nothing, "")

        ' Adds a disabled entry for each listed status not already loaded, while loaded entries
        ' keep their settings. Afterwards config holds at least these fifteen keys.
        Dim c1 = Sub(candidateStatus As String)

                     If config.ContainsKey(candidateStatus) = False Then
                         Dim c As New Structures.MailTagConfig
                         c.candidateStatus = candidateStatus
                         c.isEnabled = False
                         config.Add(candidateStatus, c)
                     End If
                 End Sub
        c1("C")
        c1("D")
        c1("H")
        c1("E")
        c1("M")
        c1("V")
        c1("P")
        c1("T")
        c1("A")
        c1("O")
        c1("S")
        c1("R")
        c1("I")
        c1("U")
        c1("X")
    End Sub


End Module

Module GUIDS

    Public Function GUIDGen() As String
        ' Guid.ToString gives the 36-character dashed form, so the result is 38 characters with
        ' its braces.
        Return "{" & Guid.NewGuid.ToString & "}"
    End Function

    Public Function EncodeGUIDEx(ByVal G As String, ByVal encodetype As GUIDEncode) As String
        ' On Error Resume Next swallows the Err.Raise below, so SQUARE_TO_CURLY_W_CSTR returns
        ' Nothing, as does a null G.
        On Error Resume Next
        Select Case encodetype
            Case GUIDEncode.CURLY_TO_SQUARE
                EncodeGUIDEx = EncodeGUID(G)
            Case GUIDEncode.SQUARE_TO_CURLY
                EncodeGUIDEx = TranslateGUID(G)
            Case GUIDEncode.SQUARE_TO_CURLY_W_CSTR
                Err.Raise(-1, , "Not Implemented")
            Case GUIDEncode.STRIP_CURLY_AND_DASHES
                ' For example, "{1234-5678}" becomes "12345678".
                EncodeGUIDEx = G.Replace("{", "").Replace("}", "").Replace("-", "")
            Case Else
                ' Enum values outside the four members land here and give an empty string.
                EncodeGUIDEx = ""
        End Select
    End Function

    Public Function EncodeGUID(ByVal G As String) As String
        On Error Resume Next
        ' Only the presence of "{" is checked: "{AB-CD}" becomes "[AB-CD]", while "AB-CD}" comes
        ' back unchanged.
        If G.IndexOf("{") = -1 Then
            Return G
        Else
            Return G.Replace("{", "[").Replace("}", "]")
        End If
    End Function

    Public Function TranslateGUID(ByVal G As String) As String
        On Error Resume Next
        ' This mirrors EncodeGUID but keys on "]", so "[AB-CD]" becomes "{AB-CD}".
        If G.IndexOf("]") = -1 Then
            Return G
        Else
            Return G.Replace("[", "{").Replace("]", "}")
        End If
    End Function


    ''' <summary>
    ''' Generates a GUID unique to the specified "data."
    ''' </summary>
    ''' <param name="data">Any byte which should output to the resulting GUID.</param>
    Public ReadOnly Property GenerateRepeatableGUID(ByVal data As String) As Guid
        Get
            ' The text is turned into bytes with code page 1252 before hashing, so the same string
            ' gives the same GUID. If an error is caught, it is logged and a random GUID is
            ' returned, so that result does not repeat.
            Try
                Return GenerateRepeatableGUID(System.Text.Encoding.GetEncoding(1252).GetBytes(data))
            Catch
                Error_Logging.Log_Error("")
                Return Guid.NewGuid()
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Generates a GUID unique to the specified "data."
    ''' </summary>
    ''' <param name="data">Any byte which should output to the resulting GUID.</param>
    Public ReadOnly Property GenerateRepeatableGUID(ByVal data As Byte()) As Guid
        Get
            Try
                ' MD5 always yields 16 bytes, exactly what the Guid byte constructor needs, and
                ' the digest bytes are used as they are. Null data makes ComputeHash throw, which
                ' ends in a logged error and a random GUID.
                Dim hashProvider As System.Security.Cryptography.MD5CryptoServiceProvider = New System.Security.Cryptography.MD5CryptoServiceProvider()
                Dim hashedBytes As Byte() = hashProvider.ComputeHash(data)
                Return New Guid(hashedBytes)
            Catch
                Error_Logging.Log_Error("")
                Return Guid.NewGuid()
            End Try
        End Get
    End Property

    ''' <summary>
    ''' The members take the values 0 to 3 in order, and EncodeGUIDEx switches on them.
    ''' </summary>
    Public Enum GUIDEncode
        CURLY_TO_SQUARE
        SQUARE_TO_CURLY
        SQUARE_TO_CURLY_W_CSTR
        STRIP_CURLY_AND_DASHES
    End Enum

End Module

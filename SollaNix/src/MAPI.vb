' Wraps MAPI32.DLL entry points and the COM address book and session interfaces, and turns display
' names or Exchange addresses into SMTP addresses. GetSMTPAddress checks a per-address text file
' cache first. On a miss it resolves the name through a temporary Outlook mail item and may store
' the result. GetAddrBook initializes MAPI, logs on and opens the address book, keeping the
' session pointer and the address book in static variables for later calls. SBinary, ADRENTRY and
' ADRLIST mirror native MAPI structures for marshaling, and the PT_ and MAPI_ values are the
' property type and flag numbers those calls take.
Imports System.Runtime.InteropServices

Partial Module MAPI
    ''' <summary>
    ''' GetAddrBook compares MAPIInitialize's result against this value and treats anything else as
    ''' failure.
    ''' </summary>
    Public ReadOnly S_OK As UInt32 = 0 ' Operation completed successfully

    ''' <summary>
    ''' Or-ed into a base property type to mark a multi-valued property.
    ''' </summary>
    Public ReadOnly MV_FLAG As UInt32 = &H1000
    Public ReadOnly PT_UNSPECIFIED As UInt32 = &H0UI        '(Reserved for interface use) type doesn't matter to caller
    Public ReadOnly PT_NULL As UInt32 = &H1UI        'NULL property value
    Public ReadOnly PT_I2 As UInt32 = &H2UI       'Signed 2 byte value
    Public ReadOnly PT_LONG As UInt32 = &H3UI       'Signed (4 byte) long value
    Public ReadOnly PT_R4 As UInt32 = &H4UI       '4 byte (IEEE 32-bit) floating point
    Public ReadOnly PT_DOUBLE As UInt32 = &H5UI        'Floating point double
    Public ReadOnly PT_CURRENCY As UInt32 = &H6UI     '8 byte signed int (64-bit), scaled by 10,000
    Public ReadOnly PT_APPTIME As UInt32 = &H7UI     '8 byte application time
    Public ReadOnly PT_ERROR As UInt32 = &HAUI    'SCODE (4-byte error value)
    Public ReadOnly PT_BOOLEAN As UInt32 = &HBUI        '16-bit boolean (non-zero true)
    Public ReadOnly PT_OBJECT As UInt32 = &HDUI      'Embedded object in a property
    Public ReadOnly PT_I8 As UInt32 = &H14UI        '8 byte signed int (64-bit)
    Public ReadOnly PT_STRING8 As UInt32 = &H1EUI      'Null terminated 8 bit character string
    Public ReadOnly PT_UNICODE As UInt32 = &H1FUI      'Null terminated Unicode string
    Public ReadOnly PT_SYSTIME As UInt32 = &H40UI      '8 bytes; number of 100 nanosecond units since 1/1/1601
    Public ReadOnly PT_CLSID As UInt32 = &H48UI      'OLE GUID
    Public ReadOnly PT_BINARY As UInt32 = &H102UI      'Uninterpreted (counted byte array)
    ''' <summary>
    ''' Evaluates to &amp;H101E, that is &amp;H1000 Or &amp;H1E; because it is built from
    ''' PT_STRING8, its elements are 8-bit strings rather than PT_UNICODE strings.
    ''' </summary>
    Public ReadOnly PT_MV_TSTRING As UInt32 = (MV_FLAG Or PT_STRING8) 'Array of TCHARs terminated by a NULL

    ''' <summary>
    ''' Flags for MAPILogonEx. GetAddrBook Ors MAPI_EXTENDED (&amp;H20), MAPI_USE_DEFAULT (&amp;H40)
    ''' and either MAPI_ALLOW_OTHERS (&amp;H8) or MAPI_NEW_SESSION (&amp;H2), giving &amp;H68 on the
    ''' first attempt and &amp;H62 on the fallback.
    ''' </summary>
    Public ReadOnly MAPI_NEW_SESSION As UInt32 = &H2
    Public ReadOnly MAPI_FORCE_DOWNLOAD As UInt32 = &H1000
    Public ReadOnly MAPI_LOGON_UI As UInt32 = &H1
    Public ReadOnly MAPI_ALLOW_OTHERS As UInt32 = &H8 'Provide a means to send messages using other installed transports in addition to using the MAPI transports. 
    Public ReadOnly MAPI_EXPLICIT_PROFILE As UInt32 = &H10 'Display a dialog box that asks which profile the user wants to use. When an invalid profile name is given to MAPILogon or MAPILogonEx, the default would be to put up the same dialog box as if no profile name were given. If a process does not wish to have this dialog box come up in the invalid profile case, then it should specify this flag. 
    Public ReadOnly MAPI_EXTENDED As UInt32 = &H20 'Use the extended MAPI login dialog box. 
    Public ReadOnly MAPI_SERVICE_UI_ALWAYS As UInt32 = &H2000 'Display service configuration UI even if there is only one provider. The first page of the configuration property sheet will display a list of service providers, each with a check box that can be checked or unchecked; this provides a positive way for a user to determine what providers are available to a process and to disable one or more of them if desired. 
    Public ReadOnly MAPI_NO_MAIL As UInt32 = &H8000  'MAPI should not notify user of any new mail delivered to the inbox. 
    Public ReadOnly MAPI_USE_DEFAULT As UInt32 = &H40 'This flag must be used in conjunction with the MAPI_NEW_SESSION flag. 
    ''' <summary>
    ''' AB_NO_DIALOG goes to OpenAddressBook in GetAddrBook. MAPI_DIALOG has the same value &amp;H8
    ''' as MAPI_ALLOW_OTHERS, so the two can only be told apart by which call receives them.
    ''' </summary>
    Public ReadOnly AB_NO_DIALOG As UInt32 = &H1
    Public ReadOnly MAPI_DIALOG As UInt32 = &H8



    ''' <summary>
    ''' Binds to the undecorated export name, the form a 64-bit MAPI32.DLL exports. A property
    ''' returned through ppProp is a MAPI-allocated buffer to be released with MAPIFreeBuffer.
    ''' </summary>
    Public Declare Ansi Function HrGetOneProp64 Lib "MAPI32.DLL" Alias "HrGetOneProp" (ByVal pmp As IntPtr,
         ByVal ulPropTag As Integer, ByRef ppProp As IntPtr) As Integer


    Public Declare Ansi Function HrGetOneProp32 Lib "MAPI32.DLL" Alias "HrGetOneProp@12" (ByVal pmp As IntPtr,
         ByVal ulPropTag As Integer, ByRef ppProp As IntPtr) As Integer


    ''' <summary>
    ''' Releases buffers that MAPI allocates; memory from SBinaryCreate comes from AllocHGlobal
    ''' instead and is released through SBinaryRelease.
    ''' </summary>
    Public Declare Ansi Sub MAPIFreeBuffer Lib "MAPI32.DLL" (ByVal lpBuffer As IntPtr)
    ''' <summary>
    ''' Must succeed before MAPILogonEx is called; GetAddrBook passes IntPtr.Zero, supplying no
    ''' initialization structure.
    ''' </summary>
    Public Declare Ansi Function MAPIInitialize Lib "MAPI32.DLL" (ByVal lpMapiInit As IntPtr) As Integer
    ''' <summary>
    ''' The explicit LPWStr attributes marshal both strings as wide strings despite the Ansi
    ''' declaration. GetAddrBook passes Nothing for profile and password together with
    ''' MAPI_USE_DEFAULT, and the session's IUnknown pointer comes back in lppSession.
    ''' </summary>
    Public Declare Ansi Function MAPILogonEx Lib "MAPI32.DLL" (ByVal ulUIParam As UInt32, <MarshalAs(UnmanagedType.LPWStr)> lpszProfileName As String, <MarshalAs(UnmanagedType.LPWStr)> lpszPassword As String, ByVal flFlags As UInt32, ByRef lppSession As IntPtr) As Integer


    ''' <summary>
    ''' An entry whose type is already SMTP returns its Address unchanged. Any other type passes its
    ''' Address to the String overload for resolution and caching.
    ''' </summary>
    Public Function GetSMTPAddress(ByVal address As Microsoft.Office.Interop.Outlook.AddressEntry) As String
        If address.AddressEntryUserType <> Microsoft.Office.Interop.Outlook.OlAddressEntryUserType.olSmtpAddressEntry Then
            Return GetSMTPAddress(address.Address)
        End If

        Return address.Address

    End Function
    ''' <summary>
    ''' Returns the resolved SMTP address. It returns the input string itself when there is no cache
    ''' hit and resolution finds no primary SMTP address, or when any step throws; the exception is
    ''' then logged.
    ''' </summary>
    Public Function GetSMTPAddress(address As String) As String
        Try
            ' Both parts use the upper-cased address, so lookups ignore case. A Clean_Filename
            ' result of ABC with a GenerateCRC32 value of 42 gives ABC_42.txt.
            Dim cache_file_name As String = TALVINORAuthentication.Clean_Filename(UCase(address)) + "_" + CStr(GenerateCRC32(UCase(address))) + ".txt"
            Dim tmp_address As String = ""

            If cache_exchange_addresses Then
                ' The bare relative name is checked first, against the current directory. A file
                ' found there is returned and, on a best-effort basis, moved into apppath\resolve
                ' so later calls hit the second check. A failed move is only logged, and the value
                ' is still returned.
                If System.IO.File.Exists(cache_file_name) Then
                    tmp_address = System.IO.File.ReadAllText(cache_file_name)
                    Try
                        System.IO.Directory.CreateDirectory(apppath + "\resolve")
                        System.IO.File.WriteAllText(apppath + "\resolve\" + cache_file_name, tmp_address)
                        System.IO.File.Delete(cache_file_name)
                    Catch
                        Log_Error("")
                    End Try
                    Return tmp_address
                End If
                If System.IO.File.Exists(apppath + "\resolve\" + cache_file_name) Then
                    tmp_address = System.IO.File.ReadAllText(apppath + "\resolve\" + cache_file_name)
                    Return tmp_address
                End If
            End If

            ' Marks the start of the Outlook resolution; the caching step below uses it to store
            ' only slow lookups.
            Dim timer As DateTime = Now

            Dim New_Mail_item As Microsoft.Office.Interop.Outlook.MailItem
            ' The new, unsent mail item serves only as a vehicle for Outlook's recipient
            ' resolution.
            New_Mail_item = OlApp.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)


            New_Mail_item.To = address
            New_Mail_item.Recipients.ResolveAll()
            ' Outlook collections are 1-based, so Item(1) is the recipient set through To. The
            ' null-conditional chain yields Nothing when any link is missing, such as a recipient
            ' without an Exchange user, and Len(Nothing) is 0.
            tmp_address = New_Mail_item.Recipients?.Item(1)?.AddressEntry?.GetExchangeUser?.PrimarySmtpAddress
            New_Mail_item.ReleaseComWrapper()
            If Len(tmp_address) > 0 Then

                If cache_exchange_addresses Then
                    ' Only lookups that took longer than one second are written, so fast
                    ' resolutions are repeated rather than cached: one that took 1.5 seconds is
                    ' saved, one that took 0.8 seconds is not.
                    If timer.AddSeconds(1) < Now() Then
                        Try
                            System.IO.Directory.CreateDirectory(apppath + "\resolve")
                            System.IO.File.WriteAllText(apppath + "\resolve\" + cache_file_name, tmp_address)
                        Catch
                            Log_Error("")
                        End Try
                    End If
                End If
                Return tmp_address
            End If
        Catch
            Log_Error("")
        End Try
        ' Reached when resolution produced nothing or an exception was logged; the caller gets the
        ' input back unchanged.
        Return address

    End Function


    ''' <summary>
    ''' Mirrors the native SBinary layout of a byte count followed by a pointer, so the field order
    ''' must stay as declared.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential)>
    Public Structure SBinary
        Public cb As UInt32
        Public lpb As IntPtr

        Public ReadOnly Property AsBytes As Byte()
            Get
                ' cb is UInt32, and subtracting the Integer 1 widens the result to Long. So cb = 0
                ' gives an upper bound of -1, an empty array and no loop iterations.
                Dim result As Byte() = New Byte(cb - 1) {}
                For i As Integer = 0 To cb - 1
                    ' Bytes are copied one at a time from unmanaged memory, so lpb must point at
                    ' no fewer than cb readable bytes.
                    result(i) = System.Runtime.InteropServices.Marshal.ReadByte(lpb, i)
                Next

                Return result
            End Get
        End Property

        ''' <summary>
        ''' Allocates cb bytes with AllocHGlobal and copies data into them. The caller owns that
        ''' block and must pass the result to SBinaryRelease; Nothing for data throws at
        ''' data.Length.
        ''' </summary>
        Public Shared Function SBinaryCreate(data As Byte()) As SBinary
            Dim result As SBinary = New SBinary()
            result.cb = CUInt(data.Length)
            result.lpb = System.Runtime.InteropServices.Marshal.AllocHGlobal(CInt(result.cb))
            For i As Integer = 0 To result.cb - 1
                System.Runtime.InteropServices.Marshal.WriteByte(result.lpb, i, data(i))
            Next

            Return result
        End Function

        ''' <summary>
        ''' Takes the structure ByRef so the caller's copy is cleared: zeroing lpb and cb makes a
        ''' second release a no-op. Copies of the structure made before the call still hold the old
        ''' pointer.
        ''' </summary>
        Public Shared Sub SBinaryRelease(ByRef b As SBinary)
            If b.lpb <> IntPtr.Zero Then
                System.Runtime.InteropServices.Marshal.FreeHGlobal(b.lpb)
                b.lpb = IntPtr.Zero
                b.cb = 0
            End If
        End Sub
    End Structure

    ''' <summary>
    ''' Native ADRENTRY layout: a reserved word, the count of property values, and a pointer to that
    ''' many SPropValue records.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential)>
    Public Structure ADRENTRY
        Public ulReserved1 As UInt32
        Public cValues As UInt32
        Public rgPropValues As IntPtr
    End Structure

    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential)>
    Public Structure ADRLIST
        Public cEntries As UInt32
        ''' <summary>
        ''' SizeConst 1 marshals exactly one inline entry, so only the first entry of a multi-entry
        ''' list crosses the boundary through this structure.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=1)>
        Public aEntries As ADRENTRY()
    End Structure

    ''' <summary>
    ''' Methods bind by vtable position, not by name, because the interface is declared as
    ''' IUnknown-based. The first eleven entries follow IMAPIProp's order and the rest follow
    ''' IAddrBook's, so members must not be reordered, removed or inserted.
    ''' </summary>
    <ComVisible(False), ComImport(), Runtime.InteropServices.Guid("00020309-0000-0000-C000-000000000046"), Runtime.InteropServices.InterfaceType(Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)> Public Interface IAddrBook
        Function GetLastError(ByVal hResult As Integer, ByVal ulFlags As UInt32, ByRef lppMAPIError As IntPtr) As Integer
        Function SaveChanges(ByVal ulFlags As UInt32) As Integer
        Function GetProps(ByVal lpPropTagArray As IntPtr, ByVal ulFlags As UInt32, ByRef lpcValues As IntPtr, ByRef lppPropArray As IntPtr) As Integer
        Function GetPropList(ByVal ulFlags As UInt32, ByRef lppPropTagArray As IntPtr) As Integer
        Function OpenProperty(ByVal ulPropTag As UInt32, ByRef lpiid As Guid, ByVal ulInterfaceOptions As UInt32, ByVal ulFlags As UInt32, ByRef lppUnk As IntPtr) As Integer
        Function SetProps(ByVal cValues As UInt32, ByVal lpPropArray As IntPtr, ByRef lppProblems As IntPtr) As Integer
        Function DeleteProps(ByVal lpPropTagArray As IntPtr, ByRef lppProblems As IntPtr) As Integer
        Function CopyTo(ByVal ciidExclude As UInt32, ByRef rgiidExclude As Guid, ByVal lpExcludeProps As IntPtr, ByVal ulUIParam As IntPtr, ByVal lpProgress As IntPtr, ByRef lpInterface As Guid, ByVal lpDestObj As IntPtr, ByVal ulFlags As UInt32, ByRef lppProblems As IntPtr) As Integer
        Function CopyProps(ByVal lpIncludeProps As IntPtr, ByVal ulUIParam As IntPtr, ByVal lpProgress As IntPtr, ByRef lpInterface As Guid, ByVal lpDestObj As IntPtr, ByVal ulFlags As UInt32, ByRef lppProblems As IntPtr) As Integer
        Function GetNamesFromIDs(ByRef lppPropTags As IntPtr, ByRef lpPropSetGuid As Guid, ByVal ulFlags As UInt32, ByRef lpcPropNames As UInt32, ByRef lpppPropNames As IntPtr) As Integer
        Function GetIDsFromNames(ByVal cPropNames As UInt32, ByRef lppPropNames As IntPtr, ByVal ulFlags As UInt32, ByRef lppPropTags As IntPtr) As Integer
        Function OpenEntry(ByVal cbEntryID As UInt32, ByVal lpEntryID As IntPtr, ByVal lpInterface As IntPtr, ByVal ulFlags As UInt32, ByRef lpulObjType As UInt32, ByRef lppUnk As IntPtr) As Integer
        Function CompareEntryIDs(ByVal cbEntryID1 As UInt32, ByVal lpEntryID1 As IntPtr, ByVal cbEntryID2 As UInt32, ByVal lpEntryID2 As IntPtr, ByVal ulFlags As UInt32, ByRef lpulResult As UInt32) As Integer
        Function Advise(ByVal cbEntryID As UInt32, ByVal lpEntryID As IntPtr, ByVal ulEventMask As UInt32, ByVal lpAdviseSink As IntPtr, ByRef lpulConnection As UInt32) As Integer
        Function Unadvise(ByVal ulConnection As IntPtr) As Integer
        Function CreateOneOff(<MarshalAs(UnmanagedType.LPWStr)> ByVal lpszName As String, <MarshalAs(UnmanagedType.LPWStr)> ByVal lpszAdrType As String, <MarshalAs(UnmanagedType.LPWStr)> ByVal lpszAddress As String, ByVal ulFlags As UInt32, ByRef lpcbEntryID As UInt32, ByRef lppEntryID As IntPtr) As Integer
        Function NewEntry(ByVal ulUIParam As UInt32, ByVal ulFlags As UInt32, ByVal cbEIDContainer As UInt32, ByVal lpEIDContainer As IntPtr, ByVal cbEIDNewEntryTpl As UInt32, ByVal lpEIDNewEntryTpl As IntPtr, ByRef lpcbEIDNewEntry As UInt32, ByRef lppEIDNewEntry As IntPtr) As Integer
        Function ResolveName(ByVal ulUIParam As IntPtr, ByVal ulFlags As UInt32, <MarshalAs(UnmanagedType.LPWStr)> ByVal lpszNewEntryTitle As String, ByVal lpAdrList As IntPtr) As Integer
        Function Address(ByRef lpulUIParam As UInt32, ByVal lpAdrParms As IntPtr, ByRef lppAdrList As IntPtr) As Integer
        Function Details(ByRef lpulUIParam As UInt32, ByVal lpfnDismiss As IntPtr, ByVal lpvDismissContext As IntPtr, ByVal cbEntryID As UInt32, ByVal lpEntryID As IntPtr, ByVal lpfButtonCallback As IntPtr, ByVal lpvButtonContext As IntPtr, <MarshalAs(UnmanagedType.LPWStr)> ByVal lpszButtonText As String, ByVal ulFlags As UInt32) As Integer
        Function RecipOptions(ByVal ulUIParam As UInt32, ByVal ulFlags As UInt32, ByVal lpRecip As IntPtr) As Integer
        Function QueryDefaultRecipOpt(<MarshalAs(UnmanagedType.LPWStr)> ByVal lpszAdrType As String, ByVal ulFlags As UInt32, ByRef lpcValues As UInt32, ByRef lppOptions As IntPtr) As Integer
        Function GetPAB(ByRef lpcbEntryID As UInt32, ByRef lppEntryID As IntPtr) As Integer
        Function SetPAB(ByVal cbEntryID As UInt32, ByVal lpEntryID As IntPtr) As Integer
        Function GetDefaultDir(ByRef lpcbEntryID As UInt32, ByRef lppEntryID As IntPtr) As Integer
        Function SetDefaultDir(ByVal cbEntryID As UInt32, ByVal lpEntryID As IntPtr) As Integer
        Function GetSearchPath(ByVal ulFlags As UInt32, ByRef lppSearchPath As IntPtr) As Integer
        Function SetSearchPath(ByVal ulFlags As UInt32, ByVal lpSearchPath As IntPtr) As Integer
        Function PrepareRecips(ByVal ulFlags As UInt32, ByVal lpSPropTagArray As IntPtr, ByVal lpRecipList As IntPtr) As Integer
    End Interface

    ''' <summary>
    ''' Uses the same positional binding as IAddrBook. GetAddrBook uses only OpenAddressBook, whose
    ''' last parameter is typed as IAddrBook, so the marshaler hands back a wrapped interface
    ''' instead of a raw pointer.
    ''' </summary>
    <ComVisible(False), ComImport(), Runtime.InteropServices.Guid("00020300-0000-0000-C000-000000000046"), Runtime.InteropServices.InterfaceType(Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)> Public Interface IMAPISession
        Function GetLastError(ByVal hResult As Integer, ByVal ulFlags As UInt32, ByRef lppMAPIError As IntPtr) As Integer
        Function GetMsgStoresTable(ByVal ulFlags As UInt32, ByRef lppTable As IntPtr) As Integer
        Function OpenMsgStore(ByVal ulUIParam As IntPtr, ByVal cbEntryID As UInt32, ByVal lpEntryID As IntPtr, ByRef lpInterface As Guid, ByVal ulFlags As UInt32, ByRef lppMDB As IntPtr) As Integer
        Function OpenAddressBook(ByVal ulUIParam As IntPtr, ByVal lpInterface As IntPtr, ByVal ulFlags As UInt32, ByRef lppAdrBook As IAddrBook) As Integer
        Function OpenProfileSection(ByRef lpUID As Guid, ByRef lpInterface As Guid, ByVal ulFlags As UInt32, ByRef lppProfSect As IntPtr) As Integer
        Function GetStatusTable(ByVal ulFlags As UInt32, ByRef lppTable As IntPtr) As Integer
        Function OpenEntry(ByVal cbEntryID As UInt32, ByVal lpEntryID As IntPtr, ByRef lpInterface As Guid, ByVal ulFlags As UInt32, ByRef lpulObjType As UInt32, ByRef lppUnk As IntPtr) As Integer
        Function CompareEntryIDs(ByVal cbEntryID1 As UInt32, ByVal lpEntryID1 As IntPtr, ByVal cbEntryID2 As UInt32, ByVal lpEntryID2 As IntPtr, ByVal ulFlags As UInt32, ByRef lpulResult As UInt32) As Integer
        Function Advise(ByVal cbEntryID As UInt32, ByVal lpEntryID As IntPtr, ByVal ulEventMask As UInt32, ByVal lpAdviseSink As IntPtr, ByRef lpulConnection As UInt32) As Integer
        Function Unadvise(ByVal ulConnection As UInt32) As Integer
        Function MessageOptions(ByVal ulUIParam As IntPtr, ByVal ulFlags As UInt32, <MarshalAs(UnmanagedType.LPWStr)> ByVal lpszAdrType As String, ByVal lpMessage As IntPtr) As Integer
        Function QueryDefaultMessageOpt(<MarshalAs(UnmanagedType.LPWStr)> ByVal lpszAdrType As String, ByVal ulFlags As UInt32, ByRef lpcValues As IntPtr, ByRef lppOptions As IntPtr) As Integer
        Function EnumAdrTypes(ByVal ulFlags As UInt32, ByRef lpcAdrTypes As IntPtr, ByRef lpppszAdrTypes As IntPtr) As Integer
        Function QueryIdentity(ByRef lpcbEntryID As UInt32, ByRef lppEntryID As IntPtr) As Integer
        Function Logoff(ByVal ulUIParam As IntPtr, ByVal ulFlags As UInt32, ByVal ulReserved As UInt32) As Integer
        Function SetDefaultStore(ByVal ulFlags As UInt32, ByVal cbEntryID As UInt32, ByVal lpEntryID As IntPtr) As Integer
        Function AdminServices(ByVal ulFlags As UInt32, ByRef lppServiceAdmin As IntPtr) As Integer
        Function ShowForm(ByVal ulUIParam As IntPtr, ByVal lpMsgStore As IntPtr, ByVal lpParentFolder As IntPtr, ByRef lpInterface As Guid, ByVal ulMessageToken As UInt32, ByVal lpMessageSent As IntPtr, ByVal ulFlags As UInt32, ByVal ulMessageStatus As UInt32, ByVal ulMessageFlags As UInt32, ByVal ulAccess As UInt32, <MarshalAs(UnmanagedType.LPWStr)> ByVal lpszMessageClass As String) As Integer
        Function PrepareForm(ByRef lpInterface As Guid, ByVal lpMessage As IntPtr, ByRef lpulMessageToken As IntPtr) As Integer
    End Interface

    ''' <summary>
    ''' Returns the process-wide address book, creating it on the first successful call. The Static
    ''' locals keep the raw session pointer and the address book across calls, so after a failure
    ''' the next call retries only the steps still missing. Returns Nothing when MAPI cannot be
    ''' initialized, no logon succeeds, or OpenAddressBook fails.
    ''' </summary>
    Public Function GetAddrBook() As IAddrBook
        Static mapi_addr_book As IAddrBook = Nothing
        Static mapi_session As IntPtr = IntPtr.Zero
        Dim Session As Object = Nothing

        Try
            If mapi_addr_book Is Nothing Then
                If mapi_session = IntPtr.Zero Then
                    If (MAPIInitialize(IntPtr.Zero) = S_OK) Then
                        ' First tries to join an existing shared session through
                        ' MAPI_ALLOW_OTHERS; if that leaves the pointer zero, a separate session
                        ' is created with MAPI_NEW_SESSION. Return codes are not checked, only
                        ' whether a pointer came back.
                        MAPILogonEx(0&, Nothing, Nothing, MAPI_EXTENDED Or MAPI_USE_DEFAULT Or MAPI_ALLOW_OTHERS, mapi_session)
                        If mapi_session = IntPtr.Zero Then
                            MAPILogonEx(0&, Nothing, Nothing, MAPI_EXTENDED Or MAPI_USE_DEFAULT Or MAPI_NEW_SESSION, mapi_session)
                        End If
                    End If

                End If

                If (mapi_session <> IntPtr.Zero) Then
                    ' Wraps the raw session pointer in a runtime callable wrapper so it can be
                    ' cast to IMAPISession. The wrapper is released in Finally, while mapi_session
                    ' keeps the raw pointer for later calls.
                    Session = Runtime.InteropServices.Marshal.GetObjectForIUnknown(mapi_session)
                    Dim mapiSession As IMAPISession = TryCast(Session, IMAPISession)
                    If (mapiSession IsNot Nothing) AndAlso (mapi_addr_book Is Nothing) Then mapiSession.OpenAddressBook(IntPtr.Zero, IntPtr.Zero, AB_NO_DIALOG, mapi_addr_book)
                End If
            End If
        Catch
            ' Errors are logged and swallowed, so the caller gets whatever address book is cached,
            ' possibly Nothing.
            Log_Error("")
        Finally
            If Session IsNot Nothing Then Runtime.InteropServices.Marshal.ReleaseComObject(Session)
        End Try

        Return mapi_addr_book

    End Function

End Module

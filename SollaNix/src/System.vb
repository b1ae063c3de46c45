Imports Microsoft.Win32

''' <summary>
''' Manages the per-user license for one license type. The stored license is read from the registry
''' and checked against this machine's adapters, the license type and the expiry date. A new license
''' is downloaded when the stored one scores below 11. The result is exposed through valid,
''' CustomerID and LiteVersion.
''' </summary>
Friend Class TALVINORLicense

    Enum eLic_types
        SOFTPHONE
        COURIER
        PCRECRUITER_WEB
        PCRECRUITER_WINDOWS
        OUTLOOK_PORTAL
    End Enum

    ''' <summary>
    ''' Field positions within the decoded license text, which is split on line feeds. The lick
    ''' property reads fields by these indices.
    ''' </summary>
    Private Enum eLICENSE_INFO
        MAC_ADDRESS
        LICENSE_COUNT
        LICENSE_TYPE
        LICENSE_EXPIRATION
        CUSTOMER_ID
        LICENSE_PERPETUAL
        DISABLE_UPDATE_CHECKS
        EXTRA_INFO
    End Enum
    Private WithEvents last_ditch_effort_web As New Windows.Forms.WebBrowser
    Private last_ditch_effort_web_return() As Byte

    Private Const PREWARN_DAYS As Integer = 10

    Private _version_available As String = Nothing
    Public _new_version_available As Boolean = False
    ''' <summary>
    ''' Reads and writes go through Volatile because DoCheckIn assigns these values on a background
    ''' thread while other threads may read them.
    ''' </summary>
    Property version_available As String
        Get
            Return Threading.Volatile.Read(_version_available)
        End Get
        Set(value As String)
            Threading.Volatile.Write(_version_available, value)
        End Set
    End Property
    Property new_version_available As Boolean
        Get
            Return Threading.Volatile.Read(_new_version_available)
        End Get
        Set(value As Boolean)
            Threading.Volatile.Write(_new_version_available, value)
        End Set
    End Property
    ''' <summary>
    ''' Returns the field at index info, or an empty string when the decoded license has fewer
    ''' fields. A short license therefore fails the comparisons in ValidateLick rather than
    ''' throwing.
    ''' </summary>
    Private ReadOnly Property lick(ByVal info As eLICENSE_INFO) As String
        Get
            If UBound(_lick, 1) >= info Then
                Return _lick(info)
            Else
                Return ""
            End If
        End Get
    End Property
    Private _lick() As String
    Private _CustomerID As String
    Private _LiteVersion As Boolean
    ReadOnly Property CustomerID As String
        Get
            Return _CustomerID
        End Get
    End Property
    ReadOnly Property LiteVersion As Boolean
        Get
            Return _LiteVersion
        End Get
    End Property
    ''' <summary>
    ''' Holds 0 when the license is invalid or expired; otherwise it holds the days left plus one,
    ''' as computed by ValidateLick. Run treats 11 or more as good, so 10 days left gives 11 and
    ''' raises no warning.
    ''' </summary>
    Private _valid As Integer
    ReadOnly Property valid As Integer
        Get
            Return _valid
        End Get
    End Property
    Private lick_type As eLic_types
    Private quiet As Boolean


    ''' <summary>
    ''' Removes the stored license value for the current type, so the next Run finds nothing in the
    ''' registry and has to fetch a new license from the server. Passing False to DeleteValue keeps
    ''' a missing value from throwing.
    ''' </summary>
    Sub ResetLicense(Optional ByVal quiet As Boolean = False)
        Try
            Dim reg As RegistryKey = Registry.CurrentUser
            reg = reg.OpenSubKey("Software", True).CreateSubKey("MST")
            ' CType of the enum to String yields its numeric text, so the registry value for
            ' PCRECRUITER_WEB is named "2".
            reg.DeleteValue(CType(lick_type, String), False)

            Run(lick_type, quiet)
        Catch
            Log_Error("")
        End Try
    End Sub

    ''' <summary>
    ''' The whole license check runs during construction, so valid, CustomerID and LiteVersion are
    ''' filled in when the constructor returns.
    ''' </summary>
    Sub New(ByVal lic_type As eLic_types, Optional ByVal quiet As Boolean = False, Optional ByVal checkin As Boolean = False)
        Run(lic_type, quiet, checkin)
    End Sub


    Private Sub Run(ByVal lic_type As eLic_types, ByVal quiet As Boolean, Optional ByVal checkin As Boolean = False)
        Try
            ' Forcing quiet on during the registry read and validation keeps both silent. The
            ' caller's choice is restored only before GetLick, where the serial prompt and the
            ' adapter warning can appear.
            Me.quiet = True

            ' Clearing the earlier state lets ResetLicense run the check again on the same object.
            Erase _lick
            lick_type = lic_type
            _CustomerID = ""
            _valid = 0
            If ReadLick() Then
                Log_Error(String.Format("LIC: {0}", Join(_lick, vbNewLine)))
                _valid = ValidateLick()
                ' The threshold of 11 means at least 10 days are left. For example, an expiry 30
                ' days out scores 31, so only the background check-in runs and no new license is
                ' downloaded.
                If _valid >= 11 Then
                    Call DoCheckInBackground()
                End If
            End If

            ' A missing, invalid or nearly expired license triggers a download. The CustomerID
            ' taken from the stored license is reused, so the user is asked for a serial number
            ' only when none was stored.
            If _valid < 11 Then
                Me.quiet = quiet
                If GetLick() Then
                    WriteLick()
                    _valid = ValidateLick()
                End If
            End If

            ' Warnings appear only when the score is still below 11 after the download attempt. A
            ' score of 0 means expired; any other value is shown as the day count, which is the
            ' days left plus one.
            If _valid < 11 Then
                If Not quiet Then
                    If _valid = 0 Then
                        MsgBox("License expired.  Please contact BraleTix Technologies at 555-0100 to check renewal.",
                               MsgBoxStyle.OkOnly Or MsgBoxStyle.MsgBoxSetForeground, "ERROR")
                    Else
                        MsgBox(String.Format("This license may expire in {0} Day(s).{1}Please call BraleTix at 555-0100 to check renewal.", _valid, vbNewLine),
                               MsgBoxStyle.OkOnly Or MsgBoxStyle.MsgBoxSetForeground, "Licensing")
                    End If
                End If
            End If

        Catch
            Log_Error("")
        End Try
    End Sub

    ''' <summary>
    ''' Runs DoCheckIn on a lowest-priority background thread. The network call therefore does not
    ''' hold up the caller, and the thread does not keep the process alive at exit.
    ''' </summary>
    Sub DoCheckInBackground()
        Dim _thread As New Threading.Thread(AddressOf DoCheckIn)
        _thread.IsBackground = True
        _thread.Priority = Threading.ThreadPriority.Lowest
        _thread.Start()
    End Sub

    ''' <summary>
    ''' First loads the last known version from the registry value named after the type number plus
    ''' "AVAILABLE". It then asks the server, which also receives the current type unless the
    ''' license disables update checks.
    ''' </summary>
    Private Sub DoCheckIn()
        Try
            If Len(_CustomerID) > 0 Then
                Me.version_available = DirectCast(Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software", True).CreateSubKey("MST").GetValue(CType(lick_type, String) & "AVAILABLE"), String)
                Dim version = web_request(String.Format("http://licensing.vendor.example/pcrbin/license.exe?REFRESH=1&SEED={0}{1}",
                                                        GetSeed(), If(lick(eLICENSE_INFO.DISABLE_UPDATE_CHECKS) <> "1", "&VER=" & CStr(lick_type), "")))
                ' Only a reply of 1 to 19 characters is accepted as a version string; anything
                ' else leaves the cached value in place.
                If Len(version) > 0 AndAlso Len(version) < 20 Then
                    Me.version_available = version
                    Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software", True).CreateSubKey("MST").SetValue(CType(lick_type, String) & "AVAILABLE", Me.version_available)
                    Dim vers() As String = Split(Me.version_available, ".")
                    If UBound(vers, 1) > 2 Then
                        If vers(0) > My.Application.Info.Version.Major _
                            OrElse
                        (vers(0) = My.Application.Info.Version.Major AndAlso
                            vers(1) > My.Application.Info.Version.Minor) _
                            OrElse
                        (vers(0) = My.Application.Info.Version.Major AndAlso
                            vers(1) = My.Application.Info.Version.Minor AndAlso
                            vers(2) > My.Application.Info.Version.Build) _
                            OrElse
                        (vers(0) = My.Application.Info.Version.Major AndAlso
                            vers(1) = My.Application.Info.Version.Minor AndAlso
                            vers(2) = My.Application.Info.Version.Build AndAlso
                            vers(3) > My.Application.Info.Version.Revision) Then
                            new_version_available = True
                        End If
                    End If
                End If
            End If
        Catch
            Log_Error("")
        End Try
    End Sub

    ''' <summary>
    ''' Asks the server for a license using the serial number, the type number and the machine seed.
    ''' It waits until the request finishes, then reads the reply in chunks of up to 1024 bytes
    ''' until an empty chunk arrives. It returns True only when the reply carries the success
    ''' marker.
    ''' </summary>
    Private Function GetLick() As Boolean
        Dim return_value As Boolean = False, return_value_data() As Byte = Nothing

        Try
            Erase _lick

            If Len(_CustomerID) = 0 Then
                If Not quiet Then
                    _CustomerID = InputBox("Please enter serial number", "PCRecruiter Portal")
                End If
            End If
            If Len(_CustomerID) > 0 Then
                ' The {1:D} format writes the enum as its number, which matches the type number
                ' used in the registry.
                Dim cmd As String = String.Format("/PCRBIN/LICENSE.EXE?CID={0}&LICTYPE={1:D}&SEED=" & GetSeed(), _CustomerID, lick_type)
                Log_Error(String.Format("GetLick - Transmit : {0}", cmd))
                Dim talvinorINET As New briveRen.talvinorINET
                talvinorINET.AllowProxy = True
                Dim url As String = "http://licensing.vendor.example" & cmd
                talvinorINET.Execute(url, "GET", Nothing, "")
                ' The reply is read only after the request has finished, so the chunk loop does
                ' not stop early on an empty chunk.
                Do While talvinorINET.StillExecuting()
                    Sleep(1)
                Loop
                Do While True
                    Sleep(1)
                    Dim data() As Byte = CType(talvinorINET.GetChunk(1024, briveRen.talvinorINET.eRETURN_TYPES.BYTES), Byte())
                    If data.Length = 0 Then
                        Exit Do
                    Else
                        return_value_data = If(return_value_data Is Nothing, data, return_value_data.Concat(data).ToArray())
                    End If
                Loop
                talvinorINET.Cancel()
                ' A first byte of ASCII "1" marks success. The rest of the reply goes through
                ' Slice and StrDecode, and the result is split on line feeds into the license
                ' fields.
                If UBound(return_value_data, 1) >= 0 AndAlso return_value_data(0) = Asc("1") Then
                    _lick = Split(GetString(StrDecode(Slice(return_value_data, 1, 0), 8675309, False)), vbLf)
                    _LiteVersion = (lick(eLICENSE_INFO.EXTRA_INFO) = "LITE")
                    Try
                        ' A marker file is created for licenses that are not LITE and deleted for
                        ' LITE ones. Any file error is ignored, so a missing folder does not fail
                        ' licensing.
                        If Not _LiteVersion Then
                            System.IO.File.Create(String.Format("{0}\BraleTix Technologies\{1}",
                                                                Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                                                                "useedgecontrol"))
                        Else
                            System.IO.File.Delete(String.Format("{0}\BraleTix Technologies\{1}",
                                                                Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                                                                "useedgecontrol"))
                        End If
                    Catch ex As Exception
                    End Try
                    Log_Error(String.Format("RECEIVED DECODED LICENSE: {0}", Join(_lick, vbNewLine)))
                    return_value = True
                Else
                    Log_Error(String.Format("RECEIVED INVALID LICENSE: {0}", GetString(return_value_data)))
                End If
            End If
        Catch
            Log_Error("")
        End Try
        Return return_value
    End Function

    ''' <summary>
    ''' Joins the physical addresses of the adapters that are neither loopback nor tunnel, skipping
    ''' empty and all-zero ones, with "|". For example, two adapters give
    ''' "A1B2C3D4E5F6|0A1B2C3D4E5F". When no address qualifies, the result is an empty string and a
    ''' message is shown unless quiet is set.
    ''' </summary>
    Private Function GetSeed() As String
        Dim return_value As String = "", gotMACADDRESS As Boolean = False

        For Each adapter As System.Net.NetworkInformation.NetworkInterface In System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces
            Select Case adapter.NetworkInterfaceType
                Case Net.NetworkInformation.NetworkInterfaceType.Loopback, Net.NetworkInformation.NetworkInterfaceType.Tunnel
                    Continue For
            End Select

            If Len(adapter.GetPhysicalAddress.ToString) > 0 AndAlso adapter.GetPhysicalAddress.ToString <> "000000000000" Then
                return_value &= (If(gotMACADDRESS, "|", "")) & adapter.GetPhysicalAddress.ToString
                gotMACADDRESS = True
            End If
        Next

        If Not gotMACADDRESS Then
            If Not quiet Then
                MsgBox("You Must Have a Network Adapter in Order to License This Software.",
                       MsgBoxStyle.OkOnly Or MsgBoxStyle.MsgBoxSetForeground, "ERROR")
            End If
        End If

        Return return_value
    End Function

    ''' <summary>
    ''' Scores the loaded license. The MAC field must equal the address of any non-loopback,
    ''' non-tunnel adapter, and the type field must equal the type number. The expiry date is read
    ''' as month/day/year. If any step throws, for instance on a malformed date, the result stays 0.
    ''' </summary>
    Private Function ValidateLick() As Integer
        Dim return_value As Integer

        Dim match_mac_address As Boolean = False, match_type As Boolean = False, valid_date As Boolean = False

        Try
            If UBound(_lick, 1) > 0 Then
                For Each adapter As System.Net.NetworkInformation.NetworkInterface In System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces
                    Select Case adapter.NetworkInterfaceType
                        Case Net.NetworkInformation.NetworkInterfaceType.Loopback, Net.NetworkInformation.NetworkInterfaceType.Tunnel
                            Continue For
                    End Select

                    If adapter.GetPhysicalAddress.ToString <> "" Then
                        If lick(eLICENSE_INFO.MAC_ADDRESS) = adapter.GetPhysicalAddress.ToString Then
                            match_mac_address = True
                            Exit For
                        End If
                    End If
                Next
                If lick(eLICENSE_INFO.LICENSE_TYPE) = CType(lick_type, String) Then match_type = True
                ' Val reads leading digits, so "12/31/2030" becomes year 2030, month 12, day 31.
                Dim ds() As String = Split(lick(eLICENSE_INFO.LICENSE_EXPIRATION), "/"), d As New Date(Val(ds(2)), Val(ds(0)), Val(ds(1)))
                Dim days_left As Integer = (d - Now).Days
                If match_type AndAlso match_mac_address Then
                    ' TimeSpan.Days truncates toward zero. An expiry at midnight four and a half
                    ' days away gives 4 and a score of 5. An expiry passed within the last two
                    ' days gives -1, which is clamped to 0 and scores 1.
                    If days_left >= -1 Then
                        valid_date = True
                        If days_left < 0 Then days_left = 0
                        return_value = days_left + 1
                    End If
                End If
                Log_Error(String.Format("TALVINORLick::VALIDATELICK() Results - dateok={0} typeok={1} adapter={2} days={3}",
                                       valid_date, match_type, match_mac_address, days_left))
            End If
        Catch
            Log_Error("")
        End Try
        Return return_value
    End Function

    ''' <summary>
    ''' Loads the Base64 registry value named after the type number, decodes it and splits it into
    ''' fields, then takes the customer ID from them. It returns True whenever a value exists, even
    ''' when that value later fails validation.
    ''' </summary>
    Private Function ReadLick() As Boolean
        Dim return_value As Boolean = False

        Try
            Erase _lick

            ' OpenSubKey with writable True and CreateSubKey make sure the key exists before it is
            ' read.
            Dim rk As String = DirectCast(Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software", True).CreateSubKey("MST").GetValue(CType(lick_type, String)), String)
            If Len(rk) > 0 Then

                _lick = Split(GetString(StrDecode(Convert.FromBase64String(rk), 8675309, False)), vbLf)
                _CustomerID = lick(eLICENSE_INFO.CUSTOMER_ID)
                _LiteVersion = (lick(eLICENSE_INFO.EXTRA_INFO) = "LITE")
                Try
                    If Not _LiteVersion Then
                        System.IO.File.Create(String.Format("{0}\BraleTix Technologies\{1}",
                                                            Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                                                            "useedgecontrol"))
                    Else
                        System.IO.File.Delete(String.Format("{0}\BraleTix Technologies\{1}",
                                                            Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                                                            "useedgecontrol"))
                    End If
                Catch ex As Exception
                End Try
                return_value = True
            End If
        Catch
            Log_Error("")
        End Try

        Return return_value
    End Function


    ''' <summary>
    ''' Does the reverse of ReadLick: it joins the fields with line feeds, encodes them and stores
    ''' the result as Base64 under the type number. It writes nothing when there are fewer than two
    ''' fields.
    ''' </summary>
    Private Sub WriteLick()
        Try
            If UBound(_lick, 1) > 0 Then
                Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software", True).CreateSubKey("MST").SetValue(CType(lick_type, String),
                    Convert.ToBase64String(StrEncode(GetBytes(Join(_lick, vbLf)), 8675309, False)))
            End If
        Catch
            Log_Error("")
        End Try
    End Sub



    ''' <summary>
    ''' Keeps the text of the loaded page body as bytes whenever the embedded browser finishes
    ''' navigating.
    ''' </summary>
    Private Sub last_ditch_effort_web_Navigated(sender As Object, e As System.Windows.Forms.WebBrowserNavigatedEventArgs) Handles last_ditch_effort_web.Navigated
        Try
            last_ditch_effort_web_return = GetBytes(last_ditch_effort_web.Document.Body.InnerText)
        Catch
            Log_Error("")
        End Try
    End Sub

End Class

''' <summary>
''' Wraps a List so that Count, Push, Pop and Peek each lock on the instance, and calls to them from
''' different threads do not interleave.
''' </summary>
Class ListThreadSafe(Of ItemType)
    Public Items As New List(Of ItemType)

    ReadOnly Property Count() As Integer
        Get
            SyncLock Me
                Try
                    Return Items.Count
                Catch
                    Log_Error("")
                    Return 0
                End Try
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' Negative indices, including the default of -1, append the value. An index past the end is
    ''' clamped to Count, so toIndex 7 on a list of 3 inserts at position 3.
    ''' </summary>
    Sub Push(ByVal value As ItemType, Optional ByVal toIndex As Integer = -1)
        SyncLock Me
            Try
                If toIndex > -1 Then
                    Items.Insert(If(Items.Count >= toIndex, toIndex, Items.Count), value)
                Else
                    Items.Add(value)
                End If
            Catch
                Log_Error("")
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Returns the item at index and removes it. When the index is out of range, it returns
    ''' Nothing, which is the default for value types. A negative index throws inside the lock, and
    ''' the error is logged.
    ''' </summary>
    Function Pop(Optional ByVal index As Integer = 0) As ItemType
        SyncLock Me
            Try
                Dim rtnval As ItemType = Nothing
                If Items.Count >= index + 1 Then
                    rtnval = Items(index)
                    Items.RemoveAt(index)
                End If
                Return rtnval
            Catch
                Log_Error("")
            End Try
        End SyncLock
        Return Nothing
    End Function

    ''' <summary>
    ''' Works like Pop but leaves the list unchanged.
    ''' </summary>
    Function Peek(Optional ByVal index As Integer = 0) As ItemType
        Dim rtnval As ItemType = Nothing
        SyncLock Me
            Try
                If Items.Count >= index + 1 Then
                    rtnval = Items(index)
                End If
            Catch
                Log_Error("")
            End Try
        End SyncLock
        Return rtnval
    End Function

    ''' <summary>
    ''' Discards the item at index by way of Pop, so the same range rules apply.
    ''' </summary>
    Sub Remove(Optional ByVal index As Integer = 0)
        Call Pop(index)
    End Sub
End Class

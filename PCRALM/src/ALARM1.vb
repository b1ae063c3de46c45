' Polls a server for due task alarms and shows them in a popup window, and gives a host program
' tray-icon, registry, phone-dialing, URL and sound helpers. Setting BaseURL starts both timers.
' Timer2 turns itself off, fetches alarm data through Send2ASP, parses up to fifty TASKn entries
' into an array and hands it to an Almpop1 window; after an empty, task-less or failed fetch,
' ResetTimer turns polling back on instead. tmMapi runs an external program once a minute, passing
' the user, URL and database. Dispatch_Message sends host commands to the property setters,
' SetLanguage and Destroy, and all of them share the settings held in helper.
Imports System.Web
Imports System.Text
Imports System.Threading
Imports System.IO
Imports briveRen

Public Class ALARM1
    Inherits System.Windows.Forms.UserControl
    <System.Runtime.InteropServices.DllImport("kernel32.dll")>
    Private Shared Sub ExitProcess(ByVal uExitCode As Integer)
    End Sub
    Public Const WM_KEYDOWN As Int32 = &H100
    ''' <summary>
    ''' Holds the URL, user, database, dial settings, language XML, alarm interval and task count;
    ''' every property reads and writes it, and the popup gets this same instance.
    ''' </summary>
    Dim helper As New OCXHelper
    Dim DeletedList(), ModifiedList() As String
    Dim DeletedItems(), NewItems(), ServerData() As Object
    Dim NewSync As Date
    Dim ItemIndex, NewItemIndex As Int16
    Dim m_BaseURL As Object
    Dim m_UserName As Object
    Dim m_AccessUserName As Object
    Dim m_isShared As Object
    Dim m_DatabaseId As Object
    Dim m_isTask As Object
    Dim FName(30) As String
    Dim isSharedSched As Boolean
    Dim SharedUserName As String
    Dim isConnected As Boolean
    Dim MyOutlook, MyNameSpace, myContacts, MyItem, MyItems, MyCalendar, FolderList() As Object
    Dim intFolderCnt, intContactFolder As Short
    Dim rcount As String
    Dim apstring As String
    Const m_def_DialInfo As String = ""
    Const m_def_BaseURL As String = ""
    Const m_def_UserName As String = ""
    Const m_def_DatabaseId As String = ""

    ''' <summary>
    ''' Receives log messages through a late-bound call in Error_Log; while it is Nothing, messages
    ''' are dropped.
    ''' </summary>
    Public Opener As Object

    Public Property BaseURL() As String
        Get
            ' Each getter returns the matching helper value and falls back to its empty-string
            ' default constant if reading it raises an error.
            On Error GoTo ErrorHandler
            BaseURL = helper.outlookurl
            Exit Property
ErrorHandler:
            Error_Log("Error BaseURL: " & Err.Description)
            BaseURL = m_def_BaseURL
        End Get
        Set(ByVal Value As String)
            On Error GoTo ErrorHandler
            OutlookUtils.SetDateLocale()
            helper.outlookurl = Value
            ' Polling starts only once a URL is set, and the first fetch waits for Timer2's
            ' interval; helper.almcount defaults to ten minutes until the server sends its own
            ' value.
            Timer2.Enabled = True
            tmMapi.Enabled = True
            helper.almcount = 10
            Exit Property
ErrorHandler:
            Error_Log("Error BaseURL: " & Err.Description)
        End Set
    End Property
    Public Property Username() As String
        Get
            On Error GoTo ErrorHandler
            Username = helper.outlookuser
            Exit Property
ErrorHandler:
            Error_Log("Error Username: " & Err.Description)
            Username = m_def_UserName
        End Get
        Set(ByVal Value As String)
            On Error GoTo ErrorHandler
            helper.outlookuser = Value
            Exit Property
ErrorHandler:
            Error_Log("Error Username: " & Err.Description)
        End Set
    End Property
    Public Property DatabaseId() As String
        Get
            On Error GoTo ErrorHandler
            DatabaseId = helper.outlookdatabase
            Exit Property
ErrorHandler:
            Error_Log("Error DatabaseId: " & Err.Description)
            DatabaseId = m_def_DatabaseId
        End Get
        Set(ByVal Value As String)
            On Error GoTo ErrorHandler
            helper.outlookdatabase = Value
            Exit Property
ErrorHandler:
            Error_Log("Error DatabaseId: " & Err.Description)
        End Set
    End Property
    Public Property DialInfo() As String
        Get
            On Error GoTo ErrorHandler
            DialInfo = helper.outlookdial
            Exit Property
ErrorHandler:
            Error_Log("Error DialInfo: " & Err.Description)
            DialInfo = m_def_DialInfo
        End Get
        Set(ByVal Value As String)
            On Error GoTo ErrorHandler
            helper.outlookdial = Value
            Exit Property
ErrorHandler:
            Error_Log("Error DialInfo: " & Err.Description)
        End Set
    End Property

    Public Function SetLanguage(langXML As String) As Boolean
        ' The argument is Base64 of UTF-8 text; it is decoded and converted to UTF-16 before it is
        ' stored.
        helper.languagexml = UTF8ToUTF16(DecodeBase64(langXML), CP_UTF8)
    End Function

    Private Sub GetTasksFromServer()
        On Error GoTo ErrorHandler
        ' The request is built from helper values, each passed through Killspace, with BASE64=1 in
        ' the query.
        Dim mURL As String = helper.outlookurl & "/alarm.exe?uid=" & Killspace(helper.outlookuser) & "&db=" & Killspace(helper.outlookdatabase) & "&action=ALARM&BASE64=1"
        Dim data As String = Send2ASP(mURL, "")
        ' Send2ASP returns an empty string on failure as well, so a failed request is retried
        ' after one minute.
        If Len(data) = 0 Then ResetTimer(1) : Exit Sub
        ' MINS sets the next polling interval in minutes; a missing or non-numeric value gives 0,
        ' which falls back to 10.
        helper.almcount = Val(OpenKey(data, "MINS", Nothing))
        If helper.almcount = 0 Then helper.almcount = 10
        helper.taskcount = 0
        Dim iIndex As Integer
        ' Counts the TASK1 to TASK50 slots that have an ID; the slots need not be contiguous.
        For iIndex = 0 To 49
            If Len(OpenKey(data, "TASK" & iIndex + 1, "ID")) > 0 Then helper.taskcount += 1
        Next
        ' With no tasks, polling resumes after the server's interval, so MINS=15 waits 15 × 60000
        ' ms.
        If helper.taskcount < 1 Then ResetTimer(helper.almcount) : Exit Sub
        ' Declared with upper bound 50, so it has 51 elements; slot iIndex holds TASKn with n =
        ' iIndex + 1, and slots without an ID keep default values.
        Dim AllTasks(50) As OCXHelper.Task
        For iIndex = 0 To 49
            With AllTasks(iIndex)
                AllTasks(iIndex).Id = OpenKey(data, "TASK" & iIndex + 1, "ID")
                If Len(AllTasks(iIndex).Id) > 0 Then
                    AllTasks(iIndex).TaskDate = New Date2
                    AllTasks(iIndex).TaskDate.dateformat = "m/d/yyyy"
                    AllTasks(iIndex).TaskDate.todate = OpenKey(data, "TASK" & iIndex + 1, "DATE")
                    ' When DATE gives no usable date, so its numeric value is 0, the DT key is
                    ' tried instead.
                    If AllTasks(iIndex).TaskDate.todouble = 0 Then AllTasks(iIndex).TaskDate.todate = OpenKey(data, "TASK" & iIndex + 1, "DT")
                    AllTasks(iIndex).Time1 = OpenKey(data, "TASK" & iIndex + 1, "T1")
                    AllTasks(iIndex).Time2 = OpenKey(data, "TASK" & iIndex + 1, "T2")
                    AllTasks(iIndex).Duration = OpenKey(data, "TASK" & iIndex + 1, "DUR")
                    Dim strMemo As String = UTF8ToUTF16(DecodeBase64(OpenKey(data, "TASK" & iIndex + 1, "BODY")), CP_UTF8)
                    ' The rollup block and the "<linked>" marker are matched without regard to
                    ' case; they are moved into Rolldata and Linkdata and removed from the memo
                    ' text.
                    Dim Rollup_Memo As String = Extract_Rollup_Jump(strMemo)
                    If InStr(1, strMemo, "<linked>", vbTextCompare) > 0 Then AllTasks(iIndex).Linkdata = "<Linked>"
                    AllTasks(iIndex).Rolldata = Rollup_Memo
                    strMemo = Replace(strMemo, Rollup_Memo, "", 1, -1, vbTextCompare)
                    strMemo = Replace(strMemo, "<linked>", "", 1, -1, vbTextCompare)
                    AllTasks(iIndex).Memo = Trim(strMemo)
                    AllTasks(iIndex).Subject = UTF8ToUTF16(DecodeBase64(OpenKey(data, "TASK" & iIndex + 1, "SUB")), CP_UTF8)
                    AllTasks(iIndex).TaskCode = OpenKey(data, "TASK" & iIndex + 1, "CD")
                    AllTasks(iIndex).JumpId = OpenKey(data, "TASK" & iIndex + 1, "JMP")
                    AllTasks(iIndex).Action = ""
                    AllTasks(iIndex).Rolltype = OpenKey(data, "TASK" & iIndex + 1, "ROLLTYPE")
                    AllTasks(iIndex).Rollname = OpenKey(data, "TASK" & iIndex + 1, "ROLLNAME")
                    ' Any task with rollup data gets TaskCode "R", which overrides the CD value.
                    If Len(AllTasks(iIndex).Rolldata) > 0 Then AllTasks(iIndex).TaskCode = "R"
                End If
            End With
            ' Lets queued window messages run while up to fifty entries are parsed.
            Application.DoEvents()
        Next
        Dim mtask As New Almpop1(Me)
        ' Polling stays off while the popup is open; in this class, only ResetTimer or the BaseURL
        ' setter turns Timer2 back on.
        Timer2.Enabled = False
        mtask.helper = helper
        mtask.alltasks = AllTasks
        mtask.Load_Action()
        mtask.cboSelector.SelectedIndex = 0
        mtask.Show()
        Exit Sub
ErrorHandler:
        ' Any parsing or popup error retries the fetch after one minute.
        ResetTimer(1)
        Error_Log("Error GetTasksFromServer(): " & Err.Description)
    End Sub
    Private Sub tmMapi_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmMapi.Tick
        ' Turns itself off when no URL is set; a later BaseURL set turns it back on.
        If Len(helper.outlookurl) = 0 Then tmMapi.Enabled = False : Exit Sub
        Try
            tmMapi.Interval = 60000
            ' Double quotes are removed from each argument so that it stays one quoted token on
            ' the command line; from here on, launches happen every 60000 ms.
            Shell("MAPICalls.exe """ & Replace(helper.outlookuser, """", "") & """ """ & Replace(helper.outlookurl, """", "") & """ """ & Replace(helper.outlookdatabase, """", "") & """", AppWinStyle.MinimizedFocus)
            tmMapi.Enabled = True
        Catch
            ' If Shell throws, for example because the program can't be started, this timer stops
            ' and nothing in this tick restarts it.
            tmMapi.Enabled = False
        End Try

    End Sub
    Private Sub UserControl_Initialize()
        Dim ErrHandler(50) As String
        Dim CGIKeyValue As String = ""

        On Error GoTo errorhandler
        ' &H80000001 is HKEY_CURRENT_USER; the browser's AcceptLanguage value is copied only when
        ' it is found.
        If Registry.GetKeyValue(&H80000001, _
                            "Software\Microsoft\Internet Explorer\International", _
                            "AcceptLanguage", _
                            CGIKeyValue) Then
            OutlookUtils.CGI_Language = CGIKeyValue
        End If
        ' Runs even when the registry value was not found.
        OutlookUtils.Parse_CGI_Language()

        Exit Sub
errorhandler:
        Error_Log("Error UserControl_Initialize(): " & Err.Description)
    End Sub
    Private Sub UserControl_InitProperties()
    End Sub
    Private Sub UserControl_Terminate()

    End Sub
    Public Function MailIcon(ByRef arg As String) As Boolean
        On Error Resume Next
        ' A string with a positive numeric value shows the icon; "0", negatives and non-numeric
        ' text hide it.
        If Val(arg) > 0 Then
            CreateIcon()
        Else
            DeleteIcon()
        End If
    End Function
    Public Sub CreateIcon()
        On Error GoTo ErrorHandler
        NotifyIcon1.Visible = True
        ' The icon is built from Picture1's bitmap only the first time and reused after that.
        If NotifyIcon1.Icon Is Nothing Then NotifyIcon1.Icon = Icon.FromHandle(CType(Picture1.Image, Bitmap).GetHicon())
        Exit Sub
ErrorHandler:
        Error_Log("Error CreateIcon(): " & Err.Description)
    End Sub
    Public Sub DeleteIcon()
        On Error GoTo ErrorHandler
        NotifyIcon1.Visible = False
        Exit Sub
ErrorHandler:
        Error_Log("Error DeleteIcon(): " & Err.Description)
    End Sub
    Public Function SaveRegistry(ByRef KeyName As String, ByRef keysetting As String) As Boolean
        'Saves Registry Information. KeyName is the Registry's key.
        'KeySetting is what you want to save.
        On Error GoTo ErrorHandler
        ' Values are stored under a fixed application and section name as Base64 of UTF-8;
        ' OpenRegistry reverses both steps.
        SaveSetting("PCRecruiter", "ThinClient", KeyName, EncodeBase64(UTF16ToUTF8(keysetting, CP_UTF8)))
        Exit Function
ErrorHandler:
        Error_Log("Error SaveRegistry(): " & Err.Description)
    End Function
    Public Function OpenRegistry(ByRef KeyName As String) As String
        'Opens Registry Information. KeyName is the Registry's key.
        On Error GoTo ErrorHandler
        ' On error the function returns Nothing.
        OpenRegistry = UTF8ToUTF16(DecodeBase64(GetSetting("PCRecruiter", "ThinClient", KeyName, "")), CP_UTF8)
        Exit Function
ErrorHandler:
        Error_Log("Error OpenRegistry(): " & Err.Description)
    End Function
    Public Sub DialOut(ByRef PhNumber As String, ByRef callname As String)
        Dim u As Integer
        Dim p As Integer
        Dim X As Integer
        Dim j As Integer
        Dim a, B As String
        Dim Dial(6)
        Dim R As String = ""
        Dim ext As String = ""
        On Error GoTo ErrHandler
        ' Dial settings come from the helper.outlookdial XML: Dial(1) is compared with the first
        ' three digits, Dial(2) is put before the number, Dial(3) is 1 when TAPI3 is "YES",
        ' Dial(4) is 0 when TAPI4 is "YES" (its default), Dial(5) is the comma count before an
        ' extension (default 7), and Dial(6) = "1" chooses international formatting.
        Dial(1) = ParseXML("TAPI1", helper.outlookdial, "", "")
        Dial(2) = ParseXML("TAPI2", helper.outlookdial, "", "")
        If ParseXML("TAPI3", helper.outlookdial, "", "") = "YES" Then
            Dial(3) = 1
        Else
            Dial(3) = 0
        End If
        If ParseXML("TAPI4", helper.outlookdial, "YES", "") = "YES" Then
            Dial(4) = 0
        Else
            Dial(4) = 1
        End If
        Dial(5) = ParseXML("TAPI5", helper.outlookdial, "7", "")
        Dial(6) = ParseXML("TAPI6", helper.outlookdial, "", "")
        'Parse international numbers; looking for "+" in the first character
        If Microsoft.VisualBasic.Left(PhNumber, 1) = "+" Then
            ' " x " separates the extension from a "+" number.
            p = InStr(1, PhNumber, " x ", vbTextCompare)
            If p > 0 Then
                R = Microsoft.VisualBasic.Left(PhNumber, p - 1)
                ext = Mid(PhNumber, p + 3)
            Else
                R = PhNumber
            End If
            p = InStr(1, R, " ", CompareMethod.Binary)
            If p > 0 Then
                X = InStr(p + 1, R, " ", CompareMethod.Binary)
                If X > 0 Then
                    ' With two or more spaces, the second group goes in parentheses and later
                    ' spaces are removed: "+44 20 7946 0000" becomes "+44 (20) 79460000".
                    R = Microsoft.VisualBasic.Left(R, p - 1) & " (" & Mid(R, p + 1, X - p - 1) & ") " & Replace(Mid(R, X + 1), " ", "")
                End If
            End If
        ElseIf Dial(6) = "1" Then
            ' Keeps digits, "+", "(" and ")" up to the "  Ex." marker (two spaces), and takes only
            ' digits after it as the extension; with no marker, the whole string is the number.
            p = InStr(1, PhNumber, "  Ex.", vbTextCompare)
            ext = ""
            R = ""
            If p = 0 Then p = Len(PhNumber)
            For u = 1 To p
                a = Mid(PhNumber, u, 1)
                If IsNumeric(a) Or a = "+" Or a = "(" Or a = ")" Then R = R & a
            Next
            For u = 1 To Len(Mid(PhNumber, p + 6))
                a = Mid(PhNumber, p + 5 + u, 1)
                If IsNumeric(a) Then ext = ext & a
            Next
            ' A leading 0 or 1 is used as the country digit and removed; otherwise "1" is used.
            ' "(555) 123-4567" becomes "+1 (555) 1234567".
            If Microsoft.VisualBasic.Left(R, 1) <> "0" And Microsoft.VisualBasic.Left(R, 1) <> "1" Then
                B = "1"
            Else
                B = Microsoft.VisualBasic.Left(R, 1)
                R = Mid(R, 2)
            End If
            R = Replace(R, "(", " (")
            R = Replace(R, ")", ") ")
            R = "+" & B & " " & Trim(R)
        Else
            R = ""
            For u = 1 To Len(PhNumber)
                a = Mid(PhNumber, u, 1)
                If IsNumeric(a) Then R = R & a
            Next
            ' Only the first 10 digits (11 with a leading "1") are the number; any further digits
            ' are the extension. "555-123-4567 x89" gives "5551234567" and "89".
            Dim n As Integer = If(Microsoft.VisualBasic.Left(R, 1) = "1", 11, 10)
            Dim b1 As String = Microsoft.VisualBasic.Left(R, n)
            ext = Mid(R, n + 1)
            R = b1
            ' B is "1" when TAPI4 is "YES" and empty otherwise.
            If Val(Dial(4)) = 1 Then B = "" Else B = "1"
            ' When the first three digits equal Dial(1) and TAPI3 is not "YES", those digits are
            ' dropped: with Dial(1)="555", "5551234567" becomes "1234567". Otherwise a number not
            ' starting with 1 gets B in front.
            If Microsoft.VisualBasic.Left(R, 3) = Dial(1) And Val(Dial(3)) = 0 Then
                R = Mid(R, 4)
            ElseIf Microsoft.VisualBasic.Left(R, 1) <> "1" Then
                R = B & R
            End If
            If Val(Dial(3)) = 1 And Microsoft.VisualBasic.Left(R, 1) <> "1" Then R = B & R
            ' With Dial(2) = "9", "15551234567" becomes "915551234567".
            If Len(Trim(Dial(2))) > 0 Then R = Trim(Dial(2)) & R
        End If
        ' A Dial(5) value of 10 drops the extension. Otherwise a positive extension gets that many
        ' leading commas: 7 and "89" give ",,,,,,,89".
        If Dial(5) <> 10 Then
            If Val(ext) > 0 Then
                For j = 1 To Dial(5)
                    ext = "," & ext
                Next
            End If
            R = R & ext
        End If

        Call tapiRequestMakeCall(R, My.Application.Info.Title, callname, "")
        Exit Sub
ErrHandler:
        Error_Log("Error DialOut(): " & Err.Description)
    End Sub
    Public Function GetLanguage() As String
        On Error GoTo ErrorHandler
        GetLanguage = helper.languagexml
        Exit Function
ErrorHandler:
        Error_Log("Error GetLanguage(): " & Err.Description)
    End Function

    Public Function openurl(surl As String) As Boolean
        Try
            ' Quotes in the URL become %22 so that the URL stays one quoted argument; on a Shell
            ' error the message is shown and False is returned.
            Shell("iexplore.exe """ & Replace(surl, """", "%22") & """", AppWinStyle.NormalFocus)
            openurl = True
        Catch ex As Exception
            MsgBox("Error Opening URL: " & Err.Number & " " & Err.Description)
            openurl = False
        End Try
    End Function
    Public Function Extract_Rollup_Jump(ByRef memo As String) As String
        ' Returns the text from the first "<Rollup/" (any case) through the end of the last "]]>";
        ' the +3 keeps the three closing characters. It returns an empty string when either marker
        ' is missing.
        Dim start As Integer = InStr(1, memo, "<Rollup/", vbTextCompare)
        Dim last As Integer = InStrRev(memo, "]]>")
        If start > 0 And last > 0 Then Extract_Rollup_Jump = Mid(memo, start, last - start + 3) Else Extract_Rollup_Jump = ""
    End Function
    Private Sub Alarm_Terminate()

        Try
            ' Runs only when a URL was set: hides and disposes the tray icon, sends the
            ' end-session request, then plays the exit sound from the URL with "/pcrbin" removed.
            If Len(helper.outlookurl) > 0 Then
                NotifyIcon1.Visible = False
                NotifyIcon1.Dispose()
                helper.logouturl = helper.outlookurl & "/login.exe?uid=endsessionclose" & "&talvinor-id=" & Killspace(DatabaseId)
                Send2ASP(helper.logouturl, "")
                Call PlayURL(Replace(helper.outlookurl, "/pcrbin", "", 1, -1, vbTextCompare) & "/pcrimg/pcrexit.wav")

            End If
        Catch
            Error_Log("Error Alarm_Terminate(): " & Err.Description)
        End Try

    End Sub
    Public Sub PlayURL(ByVal url As String)
        Try
            ' WaitToComplete blocks until the sound finishes; playback errors are ignored.
            My.Computer.Audio.Play(url, AudioPlayMode.WaitToComplete)
        Catch
        End Try
    End Sub

    'This subroutine resets timer after user action has called for a delay of the new 
    'request for data
    Public Sub ResetTimer(ByVal alminterval As Integer)
        ' An interval of 0 is treated as 10 minutes; 1 gives 60000 ms. A "debug" file next to the
        ' application turns on logging of each reset.
        If alminterval = 0 Then alminterval = 10
        Timer2.Interval = alminterval * 60000
        Timer2.Enabled = True
        If File.Exists(AppPath & "\debug") Then Error_Log("RESETTING TIMER; CHECKING AGAIN IN " & alminterval & " MIN")
    End Sub

    Public Function Send2ASP(ByVal sURL As String,
                  ByVal sPostData As String,
                  Optional ByVal headers As String = "",
                  Optional ByRef lngTime2Wait As Integer = 60) As String

        ' Sends POST when there is post data and GET otherwise, with the post body converted to
        ' UTF-8.
        Dim rtn As String = ""
        Dim tmp As String

        ' Allocate the stream buffer
        Dim RetString As New StringBuilder
        Dim objINET As New talvinorINET
        '*****************************************
        ' Now let's get the string from the buffer,
        ' and then send it back to the client.
        '*****************************************

        Try
            objINET.Cancel()
            objINET.Execute(sURL, IIf(Len(sPostData) > 0, "POST", "GET"), UTF16ToUTF8(sPostData, CP_UTF8), headers)

            ' Waits for the request while letting window messages run, then reads chunks until an
            ' empty one arrives.
            While objINET.StillExecuting
                System.Windows.Forms.Application.DoEvents()
                Thread.Sleep(10)
            End While

            Do
                tmp = objINET.GetChunk
                If tmp.Length = 0 Then Exit Do

                RetString.Append(tmp)
                Thread.Sleep(1)
            Loop
            objINET.Cancel()
            rtn = RetString.ToString
            If File.Exists(AppPath & "\debug") Then
                Error_Log("REQUEST MADE TO SERVER RETURNED. BYTES=" & Len(rtn))
                If Len(rtn) = 0 Then
                    Error_Log("WARNING: REQUEST FAILED NO DATA RETURNED, NO ERROR RETURNED")
                End If
            End If
            Send2ASP = rtn
        Catch
            If File.Exists(AppPath & "\debug") Then Error_Log("ERROR: REQUEST FAILED - " & Err.Description)
            ' Any exception gives an empty string, which callers treat the same as a failed fetch.
            Send2ASP = ""
        End Try
    End Function
    Private Sub Timer2_Tick(ByVal sender As System.Object,
              ByVal e As System.EventArgs) _
              Handles Timer2.Tick
        On Error GoTo ErrorHandler
        ' Turned off before fetching so that a slow request or an open popup can't start another
        ' fetch; GetTasksFromServer turns it back on through ResetTimer except when it shows the
        ' popup.
        Timer2.Enabled = False
        Call GetTasksFromServer()
        Exit Sub
ErrorHandler:
        Error_Log("Error Timer2_Tick(): " & Err.Description)
    End Sub
    Public Function Dispatch_Message(ByVal tempobj As SerialObject)
        Dim detailXML As String = ""
        On Error GoTo errorhandler
        Dispatch_Message = Nothing

        ' Action names are compared in upper case; unknown actions are ignored, and the function
        ' always returns Nothing.
        Select Case UCase(tempobj.h_action)
            Case "SETBASEURL"
                BaseURL = tempobj.data_arg1
            Case "DATABASEID"
                DatabaseId = tempobj.data_arg1
            Case "USERNAME"
                Username = tempobj.data_arg1
            Case "DESTROY"
                Destroy()
            Case "SETLANGUAGE"
                SetLanguage(tempobj.data_arg1)
            Case "DIALINFO"
                DialInfo = tempobj.data_arg1
        End Select

        Exit Function
errorhandler:
        Error_Log("Error Dispatch_Message(): " & Err.Description)
    End Function
    Public Sub M5_Launch()
    End Sub
    Public Sub Error_Log(ByVal message As String)
        Try
            ' A late-bound call; any error from it is swallowed so that logging can't raise.
            If Opener IsNot Nothing Then Opener.Error_Log(message)
        Catch
        End Try
    End Sub
    Public Sub Destroy(Optional ByVal bgthread As Boolean = False)
        ' A static local in an instance method is kept per instance, so the logout and exit-sound
        ' steps run at most once for each control, even if DESTROY arrives twice.
        Static bAleadyTerminated As Boolean
        If bAleadyTerminated = False Then
            Call Alarm_Terminate()
            bAleadyTerminated = True
        End If
    End Sub

    Private Const SND_MEMORY As Integer = &H4
    Private Const SND_ASYNC As Integer = &H1
    Private Const SND_FILENAME As Integer = &H20000
End Class

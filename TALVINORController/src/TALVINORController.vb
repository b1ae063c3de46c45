' Hosts one of several UI components inside a COM-visible Windows Forms control and exposes their
' operations as plain methods and properties. Setting Controlname drives everything: "FILE" and
' "ALARM" build PCRMANF.FILEM or PCRALM.ALARM1 in this process, while any other name starts a
' separate 32- or 64-bit helper executable, waits for its first WM_COPYDATA reply to learn the
' helper's window, then sends LOADCONTROL. Afterwards most members forward a command name and
' arguments through the shared ipc object, and getters return data_return from the reply. WndProc
' passes incoming WM_COPYDATA to ipc, Resize posts WM_SIZE to the helper, and Destroy_Control
' tears down either side once. Errors are mostly caught and passed to Error_Log.
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Imports System.IntPtr
Imports System.IO
Imports System.Threading
Imports System.Windows.Forms


<ComClass(TALVINORController.ClassId, TALVINORController.InterfaceId, TALVINORController.EventsId)>
Public Class TALVINORController

    ''' <summary>
    ''' Helper process started by LaunchWrapper; the wait loops in InitializeControl and
    ''' InitilaizeOutlook poll its HasExited so they can stop if the helper dies before replying.
    ''' </summary>
    Private proc As Process
    ''' <summary>
    ''' Window handle of the helper, taken from H_ReplyTo of its first reply. It stays Nothing for
    ''' FILE and ALARM, which makes Form_Resize skip posting and Destroy_Control dispose the
    ''' in-process component instead of sending DESTROY.
    ''' </summary>
    Private targethwnd As IntPtr = Nothing
    Private m_controlname As String
    ''' <summary>
    ''' Class-level reply holder; InitializeControl and InitilaizeOutlook clear it after the
    ''' handshake and DialOut stores its reply here. Several getters declare a local of the same
    ''' name that shadows this field.
    ''' </summary>
    Dim dataobj As SerialObject
    ''' <summary>
    ''' While True, AddItem queues items in m_itemlist instead of sending them; the additembuffering
    ''' setter controls it.
    ''' </summary>
    Dim m_buffering As Boolean
    Private m_itemlist As New ArrayList
    ''' <summary>
    ''' Read only by LaunchWrapper, so it picks the helper executable only if set before Controlname
    ''' starts the launch.
    ''' </summary>
    Private m_force32 As Boolean
    ''' <summary>
    ''' Created with this control as owner. Reinitialize_Browser replaces it with a fresh instance,
    ''' so its handles, timeout and last response are not kept across a browser restart.
    ''' </summary>
    Private ipc As New ipc_messaging(Me, False)
    ''' <summary>
    ''' Standard Win32 message number for WM_COPYDATA; WndProc intercepts exactly this value.
    ''' </summary>
    Public Const WM_COPYDATA = 74
    Public Const WM_PAINT = 15
    Public Const WM_CLOSE = 16
    Public Const WM_QUIT = 18
    ''' <summary>
    ''' Id of the helper process, or 0 when the launch failed. Navigate and WebCommand look it up to
    ''' detect a helper that has gone away.
    ''' </summary>
    Public ProcId As Integer
    ''' <summary>
    ''' Last handle accepted by SetNotifyHandle. Reinitialize_Browser resends it to the new helper,
    ''' and it is reset to Zero when sending fails.
    ''' </summary>
    Dim m_notifyhandle As IntPtr
    Public holdvar As String 'TEMP GLOBALLY SET VARIABLE FOR INTERNAL USE
    Private m_baseurl As String = ""
    ''' <summary>
    ''' Updated only by the DialInfo setter when Controlname is "ALARM".
    ''' </summary>
    Public m_dialinfo As String = "" 'temp hold the dialinfo for the 32-bit alarm control
    ''' <summary>
    ''' Win32 index values for GetWindowLong and SetWindowLong, followed by standard window style
    ''' and extended style bits.
    ''' </summary>
    Private Const GWL_STYLE = -16
    Private Const GWL_EXSTYLE = -20
    Private Const WS_POPUP As Integer = &H80000000
    Private Const WS_CHILD As Integer = &H40000000
    Private Const WS_MAXIMIZEBOX As Integer = &H10000
    Private Const WS_CLIPSIBLINGS As Integer = &H4000000
    Private Const WS_CLIPCHILDREN As Integer = &H2000000
    Private Const WS_EX_CONTROLPARENT As Integer = &H10000  'extended style  specifies the WS_TABSTOP style
    Public Const WS_OVERLAPPED = &H0

    ''' <summary>
    ''' COM registration identifiers used by the ComClass attribute; registered clients find the
    ''' class and its interfaces by these exact strings, so they must stay unchanged.
    ''' </summary>
    Public Const ClassId As String = "ff7c22b5-efc1-4763-8878-799038584a8f"
    Public Const InterfaceId As String = "ff7c22b5-efc1-4763-8878-799038584a7f"
    Public Const EventsId As String = "ff7c22b5-efc1-4763-8878-799038584a6f"

    ''' <summary>
    ''' Set by the write-only Filename property.
    ''' </summary>
    Private m_filename As String
    Private m_params As String
    ''' <summary>
    ''' In-process components, created only when Controlname is "FILE" or "ALARM" respectively. For
    ''' other names they stay Nothing, and members that call them directly throw, which their Catch
    ''' blocks log.
    ''' </summary>
    Private fmancontrol As PCRMANF.FILEM
    Private alarmcontrol As PCRALM.ALARM1


    ''' <summary>
    ''' Win32 window functions declared with 32-bit handle parameters and the ANSI entry points.
    ''' </summary>
    Private Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hwnd As Int32, ByVal nIndex As Int32, ByVal dwNewLong As Int32) As Int32
    Private Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" (ByVal hwnd As Int32, ByVal nIndex As Int32) As Int32
    Private Declare Function SetForegroundWindow Lib "user32" (ByVal hwnd As Int32) As Int32

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub sample_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleCreated

    End Sub

    ''' <summary>
    ''' Returns Nothing for every incoming object, so no reply data is produced here.
    ''' </summary>
    Public Function ipc_message_handler(ByVal dataobj As SerialObject) As SerialObject
        Return Nothing
    End Function

    ''' <summary>
    ''' Each assignment stores the name and then runs InitializeControl. Setting it again therefore
    ''' builds or launches a fresh component, which Reinitialize_Browser relies on to restart the
    ''' browser helper.
    ''' </summary>
    Public Property Controlname() As String
        Get
            Return m_controlname
        End Get
        Set(ByVal value As String)
            Try
                m_controlname = value
                Error_Log("DEBUG control name: " & m_controlname)
                InitializeControl()
            Catch
                Error_Log("Error: Controlname: " & Err.Description)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes the timeout held by the current ipc object. A new ipc created by
    ''' Reinitialize_Browser does not receive a value set here earlier.
    ''' </summary>
    Public Property Timeout_SendMessage() As Integer
        Get
            Return ipc.Timeout_ms_SendMessage
        End Get
        Set(ByVal value As Integer)
            ipc.Timeout_ms_SendMessage = value
        End Set
    End Property
    Public Property Force_32bit() As Boolean
        Get
            Return m_force32
        End Get
        Set(ByVal value As Boolean)
            m_force32 = value
        End Set
    End Property
    ''' <summary>
    ''' The Boolean True is converted to the String "True" on return.
    ''' </summary>
    Public Function Init() As String
        Return True
    End Function
    ''' <summary>
    ''' Builds the component named by Controlname. For helper-backed names it completes the
    ''' handshake that fills targethwnd and ipc.TargetHandle, which every later SendData depends on.
    ''' </summary>
    Private Sub InitializeControl()
        Try
            Error_Log("initialize control")
            dataobj = New SerialObject
            Error_Log("new serial object")
            ' Reading Me.Handle creates the window if needed, so ipc has a real source handle and
            ' WndProc can receive replies.
            ipc.SourceHandle = Me.Handle
            ' The helper's messages (WM_COPYDATA; WM_SIZE progress for FILEM) come from its process.
            ipc.SetWindowsMessageFilter()

            If Controlname = "FILE" Then
                ' FILEM is added as a child control at the top-left corner of this control, with a
                ' ParentControl link back to this control.
                fmancontrol = New PCRMANF.FILEM
                Me.Controls.Add(fmancontrol)
                fmancontrol.ParentControl = Me
                fmancontrol.Left = 0
                fmancontrol.Top = 0
                fmancontrol.Show()
            ElseIf Controlname = "ALARM" Then

                ' ALARM1 is not added to Controls; it only gets a reference back to this control
                ' through Opener.
                alarmcontrol = New PCRALM.ALARM1
                alarmcontrol.Opener = Me

            Else
                'start the wrapper process and wait for it to respond back to controller 
                Error_Log("begin launch wrapper")
                ' LaunchWrapper returns 0 on any failure, and the MsgBox below then ends
                ' initialization without a helper.
                ProcId = LaunchWrapper()
                Error_Log("end launch wrapper procid: " & ProcId)

                'Make sure we launched the control
                If ProcId = 0 Then
                    MsgBox("Could not launch control")
                    Exit Sub
                End If

                'Wait for the wrapper shell to broadcast readiness by sending a loading control to pid = 0
                'We need to make sure we get our target handle befor proceeding
                ipc.Debug_Log("WAIT FOR SHELL")

                ' This loop has no upper bound. It ends once the helper's first WM_COPYDATA
                ' has reached WndProc and set ipc.lastresponse, so ipc.DoEvents must keep pumping
                ' messages here or the handshake can never complete. It also ends when the helper
                ' has exited without replying; lastresponse is then Nothing and the Catch logs it.
                While ipc.lastresponse Is Nothing AndAlso Not proc.HasExited
                    System.Threading.Thread.Sleep(1)
                    ipc.DoEvents(True, 0UI)
                End While

                ' The reply's H_ReplyTo is the helper window that later commands are addressed to
                ' and that Form_Resize posts WM_SIZE to.
                targethwnd = ipc.lastresponse.H_ReplyTo

                Error_Log("targethwnd: " & targethwnd.ToInt64)
                ipc.TargetHandle = targethwnd

                'Clear this object so that it can be used to receive data
                'and packet header sent from the activex control on load
                dataobj = Nothing

                'Kick off a LoadControl command to display the appropriate control
                ipc.SendData("LOADCONTROL", Controlname, Width, Height, Nothing, Nothing, 0, "", Nothing, True, False)
            End If

        Catch
            Error_Log("Error Initialize_Control(): " & Err.Description)
        End Try

    End Sub

    ''' <summary>
    ''' Only WM_COPYDATA is handled here. Setting Result to 1 tells the sending process the data was
    ''' accepted, and every other message goes to the base implementation.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Try
            Select Case m.Msg
                Case WM_COPYDATA
                    ipc.ReceiveData(m)
                    m.Result = New System.IntPtr(1)
                Case Else
                    MyBase.WndProc(m)
            End Select
        Catch
            Error_Log("Error WndProc(): " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Starts the helper next to this assembly and returns its process id, or 0 when any step
    ''' throws.
    ''' </summary>
    Public Function LaunchWrapper() As Integer
        Try
            Dim exefile As String
            Dim pcrproc As Process
            Dim psi As ProcessStartInfo = New ProcessStartInfo
            Dim Args As String
            pcrproc = Process.GetCurrentProcess

            exefile = System.Reflection.Assembly.GetExecutingAssembly().CodeBase

            exefile = New Uri(exefile).LocalPath
            exefile = Path.GetDirectoryName(exefile)

            ' The 32-bit helper is used when forced or when the control is "QBXML" or "DIALER";
            ' every other name uses the 64-bit helper.
            If m_force32 OrElse Controlname = "QBXML" OrElse Controlname = "DIALER" Then
                psi.FileName = Path.Combine(exefile, "PCRCTLSVR_32.exe")
            Else
                psi.FileName = Path.Combine(exefile, "PCRCTLSVR_64.exe")
            End If

            ' The argument string is three fields separated by "|". With a window handle of 1312
            ' and control BROWSER it is "API|1312|BROWSER", which tells the helper where to send
            ' its WM_COPYDATA replies.
            Args = "API" & "|" & Me.Handle.ToString() & "|" & Controlname
            psi.Arguments = Args
            psi.UseShellExecute = False
            psi.WindowStyle = ProcessWindowStyle.Minimized

            psi.Verb = "RUN"
            ' Only the process id is returned, and the helper is not waited on here. Readiness is
            ' detected later by the wait loop in InitializeControl or InitilaizeOutlook, which
            ' watches proc to stop waiting if the helper exits first.
            proc = Process.Start(psi)
            LaunchWrapper = proc.Id

        Catch
            Error_Log("Error LaunchWrapper(): " & Err.Description)
            LaunchWrapper = 0
        End Try
    End Function

    'Interface to display requested text
    Public Sub SetText(ByVal New_TextRTF As Object, Optional ByVal wordoff As Object = "N")
        Try

            'Send a request to set the text of the RichTextBox
            ipc.SendData("SetText", New_TextRTF, wordoff, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
        Catch
            Error_Log("Error SetText(): " & Err.Description)
        End Try
    End Sub
    ''' <summary>
    ''' ALARM and FILE are handled in process and return True. For other names the request is
    ''' forwarded and the function's result is never assigned, so it returns False.
    ''' </summary>
    Public Function SetLanguage(ByVal langXML As String) As Boolean
        Try
            Select Case Controlname
                Case "ALARM"
                    alarmcontrol.SetLanguage(langXML)
                    SetLanguage = True
                Case "FILE"
                    fmancontrol.SetLanguage(langXML)
                    SetLanguage = True
                Case Else
                    ipc.SendData("SetLanguage", langXML, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
            End Select

        Catch
            Error_Log("Error SetLanguage(): " & Err.Description)
        End Try
    End Function
    ''' <summary>
    ''' Only ALARM is answered in process; every other name, FILE included, is asked through ipc,
    ''' and a thrown error returns "".
    ''' </summary>
    Public Function GetLanguage() As String
        Try
            Select Case Controlname
                Case "ALARM"
                    GetLanguage = alarmcontrol.GetLanguage()
                Case Else
                    Dim dataobj As SerialObject = ipc.SendData("GetLanguage", Nothing, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
                    Return CStr(dataobj.data_return)

            End Select

        Catch
            Error_Log("Error GetLanguage(): " & Err.Description)
            Return ""
        End Try
    End Function

    'Basic interface to return richtext value
    Public Function GetText() As String
        Try
            Dim dataobj As SerialObject = ipc.SendData("GetText", Nothing, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
            Return CStr(dataobj.data_return)
        Catch
            Error_Log("Error GetText(): " & Err.Description)
            Return ""
        End Try
    End Function
    Public Function GetPlainText() As String
        Try
            Dim dataobj As SerialObject = ipc.SendData("GetPlainText", Nothing, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
            Return CStr(dataobj.data_return)
        Catch
            Error_Log("Error GetText(): " & Err.Description)
            Return ""
        End Try
    End Function
    Public Function GetTextRTF() As String
        Try
            Dim dataobj As SerialObject = ipc.SendData("GetTextRTF", Nothing, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
            Return CStr(dataobj.data_return)
        Catch
            Error_Log("Error GetTextRTF(): " & Err.Description)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The setter accepts a value and discards it.
    ''' </summary>
    Public WriteOnly Property InsertF() As String
        Set(ByVal value As String)
            'This is a place holder to insert a text file
            'into the rich text control
        End Set
    End Property

    ''' <summary>
    ''' Returns True whenever SendData does not throw, whatever the reply holds.
    ''' </summary>
    Public Function SetMailBody(ByVal sbody As Object) As Boolean

        Try
            ipc.SendData("SetMailBody", sbody, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
            Return True
        Catch
            Error_Log("Error SetMailBody(): " & Err.Description)
            Return False
        End Try
    End Function

    'Interface to return the value of the TALVINORMail Control
    Public Function GetMailBody() As String
        Try
            Dim dataobj As SerialObject = ipc.SendData("GetMailBody", Nothing, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
            Return CStr(dataobj.data_return)
        Catch
            Error_Log("Error GetMailBody(): " & Err.Description)

            Return ""
        End Try
    End Function

    'remove all items from the combobox/list
    Public Function Clear() As Boolean
        Try
            ipc.SendData("clear", Nothing, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
            Return True
        Catch
            Error_Log("Error Clear(): " & Err.Description)
            Return False
        End Try
    End Function

    'adds an item to the control.  used only with the combobox/listbox
    'The optional offset parameter is used with combo boxes only.  
    'It triggers whether or not to add the the item above the line currently being
    'displayed.
    Public Function AddItem(ByVal item As Object, Optional ByVal offset As Integer = 0) As Boolean
        ' While buffering is on, only the item is kept and its offset is dropped. The queued items
        ' are sent later as one AddItemList command.
        Try
            If m_buffering Then
                m_itemlist.Add(item)
            Else
                ipc.SendData("AddItem", item, offset, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
            End If
            Return True
        Catch
            Error_Log("Error AddItem(): " & Err.Description)
            Return False
        End Try
    End Function

    'Shows the attachment tab of PCRMAIL
    Public Function Show_Attachments() As Boolean
        Try
            ipc.SendData("show_Attachments", Nothing, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
            Return True
        Catch
            Error_Log("Error Show_Attachments(): " & Err.Description)
            Return False
        End Try
    End Function

    'Check the spelling in TALVINOREditor
    Public Function CheckSpelling() As String
        Try
            Dim dataobj As SerialObject = ipc.SendData("CheckSpelling", Nothing, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
            Return CStr(dataobj.data_return)
        Catch
            Error_Log("Error CheckSpelling(): " & Err.Description)
            Return ""
        End Try
    End Function


    'Set the FILE and PARAMS settings for openning a commandline doc on FILEMAN() MDI
    Public WriteOnly Property Filename() As String
        Set(ByVal value As String)

            ' Only stores the value; nothing is sent.
            m_filename = value
        End Set
    End Property

    ''' <summary>
    ''' Calls FILEM directly. Under any other control name fmancontrol is Nothing, so the call
    ''' throws, the error is logged and the result is False.
    ''' </summary>
    Public Function SetParams(ByVal params As String) As Boolean
        Try
            fmancontrol.SetParams(params)
            Return True
        Catch
            Error_Log("Error SetParams(): " & Err.Description)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Runs when the window goes away, so the helper receives DESTROY even when the host never
    ''' calls Destroy. destroyflag keeps it from running twice.
    ''' </summary>
    Private Sub Controller_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        Try
            Destroy_Control()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the helper's window in step with this control. PostMessage returns without waiting,
    ''' and Width and Height go as the message's two parameters.
    ''' </summary>
    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            If targethwnd <> Nothing Then
                WindowManipulation.PostMessage(targethwnd, WindowManipulation.WM_SIZE, Me.Width, Me.Height)
            End If
        Catch
            Error_Log("Error Sample_Resize(): " & Err.Description)
        End Try
    End Sub
    ''' <summary>
    ''' Forwards the value without storing it in m_baseurl, so the BaseURL getter does not reflect
    ''' values set here.
    ''' </summary>
    Public Function SetBaseUrl(ByVal svalue As String) As Boolean
        Try
            ipc.SendData("SetBaseURL", svalue, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
            Return True
        Catch
            Error_Log("Error SetBaseUrl(): " & Err.Description)
            Return False
        End Try
    End Function

    Public WriteOnly Property PCRID() As String
        Set(ByVal value As String)
            Try
                ipc.SendData("SetPCRID", value, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
            Catch
                Error_Log("Error PCRID: " & Err.Description)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the last value stored by the setter, never a value read back from a
    ''' component.
    ''' </summary>
    Public Property BaseURL() As String
        Get
            Return Me.m_baseurl
        End Get
        Set(ByVal value As String)
            Try
                m_baseurl = value
                If Me.Controlname = "ALARM" Then
                    alarmcontrol.BaseURL = value
                Else
                    ipc.SendData("SetBASEURL", value, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
                End If
            Catch
                Error_Log("Error BaseURL: " & Err.Description)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The flag is forwarded as the single argument of RTFON; HTMLon below does the same for
    ''' HTMLON.
    ''' </summary>
    Public Function rtfon(Optional ByVal EmailAddress As Boolean = False) As Boolean
        Try
            ipc.SendData("RTFON", EmailAddress, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
            Return True
        Catch
            Error_Log("Error rtfon(): " & Err.Description)
            Return False
        End Try
    End Function

    Public Function HTMLon(Optional ByVal emailaddress As Boolean = False) As Boolean
        Try
            ipc.SendData("HTMLON", emailaddress, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
            Return True
        Catch
            Error_Log("Error HTMLon: " & Err.Description)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Creates a temporary ALARM1 just for this call and disposes it in Finally. The result does
    ''' not depend on Controlname or alarmcontrol.
    ''' </summary>
    Public Function OpenRegistry(ByRef KeyName As String) As String
        Dim ctlloc As New PCRALM.ALARM1
        Try
            OpenRegistry = ctlloc.OpenRegistry(KeyName)
        Catch
            Error_Log("Error OpenRegistry(): " & Err.Description)
            Return ""
        Finally
            ctlloc.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Same pattern as OpenRegistry: a throwaway ALARM1 performs the save and is always disposed.
    ''' </summary>
    Public Function SaveRegistry(ByRef KeyName As String, ByRef keysetting As String) As Boolean
        Dim ctlloc As New PCRALM.ALARM1
        Try
            SaveRegistry = ctlloc.SaveRegistry(KeyName, keysetting)
        Catch
            Error_Log("Error SaveRegistry(): " & Err.Description)
            Return False
        Finally
            ctlloc.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' "DIALER" goes to the 32-bit helper through ipc; every other name calls alarmcontrol, which
    ''' throws and is logged when no ALARM component exists.
    ''' </summary>
    Public Sub DialOut(ByRef PhNumber As String, ByRef callname As String)

        Try
            If Controlname = "DIALER" Then
                dataobj = ipc.SendData("DIALOUT", PhNumber, callname, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
            Else
                alarmcontrol.DialOut(PhNumber, callname)
            End If
        Catch
            Error_Log("Error DialOut(): " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Like DatabaseId below, ALARM receives the value directly and every other name forwards it to
    ''' the helper.
    ''' </summary>
    Public WriteOnly Property Username() As String
        Set(ByVal value As String)
            Try
                If Controlname = "ALARM" Then
                    alarmcontrol.Username = value
                Else
                    ipc.SendData("Username", value, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
                End If
            Catch
                Error_Log("Error Username: " & Err.Description)
            End Try
        End Set
    End Property
    Public WriteOnly Property DatabaseId() As String
        Set(ByVal value As String)
            Try
                If Controlname = "ALARM" Then
                    alarmcontrol.DatabaseId = value
                Else
                    ipc.SendData("DatabaseId", value, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
                End If
            Catch
                Error_Log("Error DatabaseId: " & Err.Description)
            End Try
        End Set
    End Property

    Public Property DialInfo() As String
        Get
            Return Me.m_dialinfo
        End Get
        Set(ByVal value As String)
            Try
                ' For ALARM the value is stored and handed to the alarm control, and the getter
                ' returns it. For other names it is forwarded, and the getter returns what was
                ' last stored.
                If Controlname = "ALARM" Then
                    Me.m_dialinfo = value
                    alarmcontrol.DialInfo = value
                Else
                    ipc.SendData("dialinfo", value, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
                End If
            Catch
                Error_Log("Error DialInfo: " & Err.Description)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Acts and returns True only for ALARM; for other names nothing happens and the result stays
    ''' False.
    ''' </summary>
    Public Function MailIcon(ByRef arg As String) As Boolean
        Try

            If Controlname = "ALARM" Then
                alarmcontrol.MailIcon(arg)
                MailIcon = True
            End If
        Catch
            Error_Log("Error MailIcon(): " & Err.Description)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Only ALARM passes the URL on; for every other name the call does nothing.
    ''' </summary>
    Public Function PlayURL(ByRef url As String) As Boolean
        Try
            If Controlname = "ALARM" Then
                alarmcontrol.PlayURL(url)
            End If
        Catch
            Error_Log("Error PlayURL(): " & Err.Description)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sends DISCONNECT with False in the tenth argument, where most commands here pass True.
    ''' </summary>
    Public Sub ActiveX_Terminate()

        Try
            ipc.Debug_Log("VISIBLE CHANGED")
            ipc.SendData("DISCONNECT", Nothing, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, False, False)

        Catch
            Error_Log("Error ActiveX_Terminate(): " & Err.Description)
        End Try
    End Sub
    ''' <summary>
    ''' The document and its optional type string are forwarded as the first two arguments.
    ''' </summary>
    Public Sub Base64_Document(ByRef DocText As Object, Optional ByRef doctype As String = "")
        Try
            ipc.SendData("Base64_Document", DocText, doctype, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
        Catch
            Error_Log("Error Base64_Document(): " & Err.Description)
        End Try
    End Sub
    ''' <summary>
    ''' Highlight and MoveToWord forward the word string unchanged to the helper.
    ''' </summary>
    Public Sub Highlight(ByRef words As String)
        Try
            ipc.SendData("Highlight", words, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
        Catch
            Error_Log("Error Highlight(): " & Err.Description)
        End Try
    End Sub
    Public Sub MoveToWord(ByRef words As String)
        Try
            ipc.SendData("MoveToWord", words, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
        Catch
            Error_Log("Error MoveToWord(): " & Err.Description)
        End Try
    End Sub
    ''' <summary>
    ''' Setting True only starts queueing. Setting False sends the queue as one string joined with
    ''' "||"; items "a", "b" and "c" become "a||b||c". It then logs the count and clears the list,
    ''' and an empty queue sends an empty string.
    ''' </summary>
    Public WriteOnly Property additembuffering() As Boolean
        Set(ByVal value As Boolean)
            Try
                m_buffering = value
                If value = False Then
                    ipc.SendData("AddItemList", Join(m_itemlist.ToArray, "||"), Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
                    Error_Log("CACHE DUMP: " & m_itemlist.Count)
                    m_itemlist.Clear()
                End If
            Catch
                Error_Log("Error additembuffering: " & Err.Description)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The XML string is forwarded unchanged as the InitTimesheets argument.
    ''' </summary>
    Public Sub InitTimesheets(ByRef xmldata As String)
        Try
            ipc.SendData("InitTimesheets", xmldata, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)

        Catch
            Error_Log("Error InitTimesheets(): " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Starts a helper without a visible component. LaunchWrapper still builds its arguments from
    ''' the current Controlname, and the LOADCONTROL sent at the end always asks for "OUTLOOKNOUI".
    ''' </summary>
    Public Sub InitilaizeOutlook()
        If LaunchWrapper() = 0 Then
            MsgBox("Could not launch control")
            Exit Sub
        End If
        'Wait for the wrapper shell to broadcast readiness by sending a loading control to pid = 0
        'We need to make sure we get our target handle befor proceeding
        ipc.Debug_Log("WAIT FOR SHELL")
        ' The loop is skipped when a response is already stored. In that case the handle from that
        ' earlier response is reused as the target. If the helper exits without replying, the loop
        ' ends and reading the empty response below throws to the caller.
        While ipc.lastresponse Is Nothing AndAlso Not proc.HasExited
            System.Threading.Thread.Sleep(1)
            ipc.DoEvents(True, 0UI)
        End While
        targethwnd = ipc.lastresponse.H_ReplyTo
        ipc.TargetHandle = targethwnd

        'Clear this object so that it can be used to receive data
        'and packet header sent from the activex control on load
        dataobj = Nothing

        'Kick off a LoadControl command to display the appropriate control
        ipc.SendData("LOADCONTROL", "OUTLOOKNOUI", Width, Height, Nothing, Nothing, 0, "", Nothing, True, False)
    End Sub
    ''' <summary>
    ''' The helper is started on first use, when ipc has no target yet. The fields are joined into
    ''' tagged text. With TaskId "17" it begins "&lt;TASKID&gt;17&lt;/TASKID&gt;&lt;TASKDATE&gt;",
    ''' and a Nothing TaskSubject gives "&lt;TASKSUBJECT&gt;&lt;/TASKSUBJECT&gt;". Returns True when
    ''' SendData gives back any reply object.
    ''' </summary>
    Public Function Create_Appointment(ByRef TaskId As String, ByRef TaskDate As String, ByRef TaskTime As String,
                                       ByRef TaskDuration As String, ByRef TaskNotes As String, ByRef TaskAlarms As String,
                                       ByRef TaskAlarmDelay As String, Optional ByRef TaskSubject As String = Nothing,
                                       Optional ByRef RecurInterval As String = "", Optional ByRef RecurNumber As String = "") As Boolean
        If ipc.TargetHandle = 0 Then
            InitilaizeOutlook()
        End If
        Dim params As String = "<TASKID>" & TaskId & "</TASKID>" & _
                                "<TASKDATE>" & TaskDate & "</TASKDATE>" & _
                                "<TASKTIME>" & TaskTime & "</TASKTIME>" & _
                                "<TASKDURATION>" & TaskDuration & "</TASKDURATION>" & _
                                "<TASKNOTES>" & TaskNotes & "</TASKNOTES>" & _
                                "<TASKALARMS>" & TaskAlarms & "</TASKALARMS>" & _
                                "<TASKALARMDELAY>" & TaskAlarmDelay & "</TASKALARMDELAY>" & _
                                "<TASKSUBJECT>" & TaskSubject & "</TASKSUBJECT>" & _
                                "<RECURINTERVAL>" & RecurInterval & "</RECURINTERVAL>" & _
                                "<RECURNUMBER>" & RecurNumber & "</RECURNUMBER>"

        Return ipc.SendData("CREATEAPPOINTMENT", params, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False) IsNot Nothing

    End Function
    ''' <summary>
    ''' Same lazy start and tagging as Create_Appointment. JOBTITLE is written before TITLE, which
    ''' differs from the parameter order, and every field is always present even when empty.
    ''' </summary>
    Public Function Create_Contact(ByRef CustomerId As String, ByRef CompanyName As String, ByRef FirstName As String,
                                   ByRef LastName As String, ByRef MiddleName As String, ByRef Title As String,
                                   ByRef JobTitle As String, ByRef EmailAddress As String, ByRef HomeAddress1 As String,
                                   ByRef HomeAddress2 As String, ByRef HomeCity As String, ByRef HomeState As String,
                                   ByRef HomeZip As String, ByRef HomePhone As String, ByRef HomeFax As String,
                                   ByRef HomeMobile As String, ByRef BusinessAddress1 As String, ByRef BusinessAddress2 As String,
                                   ByRef BusinessCity As String, ByRef BusinessState As String, ByRef BusinessZip As String,
                                   ByRef BusinessPhone As String, ByRef BusinessFax As String, ByRef Notes As String) As Boolean
        If ipc.TargetHandle = 0 Then
            InitilaizeOutlook()
        End If
        Dim params As String = "<CUSTOMERID>" & CustomerId & "</CUSTOMERID>" & _
                                "<COMPANYNAME>" & CompanyName & "</COMPANYNAME>" & _
                                "<FIRSTNAME>" & FirstName & "</FIRSTNAME>" & _
                                "<LASTNAME>" & LastName & "</LASTNAME>" & _
                                "<MIDDLENAME>" & MiddleName & "</MIDDLENAME>" & _
                                "<JOBTITLE>" & JobTitle & "</JOBTITLE>" & _
                                "<TITLE>" & Title & "</TITLE>" & _
                                "<EMAILADDRESS>" & EmailAddress & "</EMAILADDRESS>" & _
                                "<HOMEADDRESS1>" & HomeAddress1 & "</HOMEADDRESS1>" & _
                                "<HOMEADDRESS2>" & HomeAddress2 & "</HOMEADDRESS2>" & _
                                "<HOMECITY>" & HomeCity & "</HOMECITY>" & _
                                "<HOMESTATE>" & HomeState & "</HOMESTATE>" & _
                                "<HOMEZIP>" & HomeZip & "</HOMEZIP>" & _
                                "<HOMEPHONE>" & HomePhone & "</HOMEPHONE>" & _
                                "<HOMEFAX>" & HomeFax & "</HOMEFAX>" & _
                                "<HOMEMOBILE>" & HomeMobile & "</HOMEMOBILE>" & _
                                "<BUSINESSADDRESS1>" & BusinessAddress1 & "</BUSINESSADDRESS1>" & _
                                "<BUSINESSADDRESS2>" & BusinessAddress2 & "</BUSINESSADDRESS2>" & _
                                "<BUSINESSCITY>" & BusinessCity & "</BUSINESSCITY>" & _
                                "<BUSINESSSTATE>" & BusinessState & "</BUSINESSSTATE>" & _
                                "<BUSINESSZIP>" & BusinessZip & "</BUSINESSZIP>" & _
                                "<BUSINESSPHONE>" & BusinessPhone & "</BUSINESSPHONE>" & _
                                "<BUSINESSFAX>" & BusinessFax & "</BUSINESSFAX>" & _
                                "<NOTES>" & Notes & "</NOTES>"

        Return ipc.SendData("CREATECONTACT", params, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False) IsNot Nothing

    End Function

    ''' <summary>
    ''' The delete, move and remove-alarm calls below follow the same pattern: start the helper if
    ''' needed, wrap the id fields in tags, and return whether a reply object came back.
    ''' </summary>
    Public Function Delete_Appointment(ByRef TaskId As String) As Boolean
        If ipc.TargetHandle = 0 Then
            InitilaizeOutlook()
        End If
        Dim params As String = "<TASKID>" & TaskId & "</TASKID>"

        Return ipc.SendData("DELETEAPPOINTMENT", params, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False) IsNot Nothing

    End Function

    Public Function Delete_Contact(ByRef CustomerId As String) As Boolean
        If ipc.TargetHandle = 0 Then
            InitilaizeOutlook()
        End If
        Dim params As String = "<CUSTOMERID>" & CustomerId & "</CUSTOMERID>"

        Return ipc.SendData("DELETECONTACT", params, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False) IsNot Nothing
    End Function

    Public Function Move_Appointment(ByRef TaskId As String, ByRef TaskDate As String, ByRef TaskTime As String, ByRef TaskDuration As String) As Boolean
        If ipc.TargetHandle = 0 Then
            InitilaizeOutlook()
        End If
        Dim params As String = "<TASKID>" & TaskId & "</TASKID>" & _
                               "<TASKDATE>" & TaskDate & "</TASKDATE>" & _
                               "<TASKTIME>" & TaskTime & "</TASKTIME>" & _
                               "<TASKDURATION>" & TaskDuration & "</TASKDURATION>"

        Return ipc.SendData("MOVEAPPOINTMENT", params, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False) IsNot Nothing

    End Function

    Public Function Remove_Alarm(ByRef TaskId As String) As Boolean
        If ipc.TargetHandle = 0 Then
            InitilaizeOutlook()
        End If
        Dim params As String = "<TASKID>" & TaskId & "</TASKID>"

        Return ipc.SendData("REMOVEALARM", params, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False) IsNot Nothing

    End Function

    Private Sub statusmessages_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles statusmessages.DoubleClick
        ' SelectedIndex is -1 when no row is selected, so a double click on empty space shows
        ' nothing.
        If statusmessages.SelectedIndex >= 0 Then MsgBox(statusmessages.Items(statusmessages.SelectedIndex))
    End Sub
    Private Sub statusmessages_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles statusmessages.SelectedIndexChanged

    End Sub
    ''' <summary>
    ''' The view type is forwarded as a Long without any range check here.
    ''' </summary>
    Public Sub SetDocumentView(ByVal viewtype As Long)
        Try
            ipc.SendData("SetDocumentView", viewtype, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
        Catch
            Error_Log("Error SetDocumentView(): " & Err.Description)
        End Try
    End Sub
    Public Sub PopulateTitles(ByVal titles As String)
        Try
            ipc.SendData("PopulateTitles", titles, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
        Catch
            Error_Log("Error PopulteTitles(): " & Err.Description)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the same fixed string whichever helper executable was launched.
    ''' </summary>
    Public Function ControlVersion() As String
        Return "DOTNET64"
    End Function
    Public Sub Destroy()
        Destroy_Control()
    End Sub

    Private destroyflag As Boolean
    ''' <summary>
    ''' destroyflag is set before any work, so a second call returns at once even when the first one
    ''' failed part way.
    ''' </summary>
    Public Sub Destroy_Control()
        If destroyflag Then Exit Sub

        destroyflag = True
        Try
            ' With no helper window, only the in-process component for ALARM or FILE is disposed;
            ' other names have nothing to release here.
            If targethwnd = Nothing Then
                Select Case Controlname
                    Case "ALARM"
                        alarmcontrol.Dispose()
                    Case "FILE"
                        fmancontrol.Dispose()
                End Select
                GC.Collect()
                Exit Sub
            End If
            ' BROWSER gets DESTROY with False in the tenth argument, unlike every other
            ' helper-backed name.
            If Controlname = "BROWSER" Then
                ipc.SendData("DESTROY", Nothing, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, False, False)
            Else
                ipc.SendData("DESTROY", Nothing, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
            End If
            GC.Collect()
        Catch
        End Try
    End Sub

    Public Function GetHandle() As IntPtr
        ' Reading Handle creates the window if it does not exist yet.
        Return Me.Handle
    End Function

    Public Sub SetLocation(ByVal posleft As Integer, ByVal postop As Integer)
        Left = posleft
        Top = postop
    End Sub
    Public Function GetLocation() As String
        ' Returns the position as "left,top" text, for example "10,20"; GetSize below uses the
        ' same "width,height" form.
        Return Left & "," & Top

    End Function
    Public Sub SetSize(ByVal sizewidth As Integer, ByVal sizeheight As Integer)
        Width = sizewidth
        Height = sizeheight
    End Sub
    Public Function GetSize() As String
        Return Width & "," & Height
    End Function
    Public Function SetAsChild(ByVal hwnd As IntPtr) As IntPtr
        ' SetParent returns the previous parent window, or zero when the call fails.
        Return WindowManipulation.SetParent(Me.Handle, hwnd)
    End Function
    Public Sub HTMLinsertheader(ByVal htext As String)
        Try
            ipc.SendData("HTMLinsertheader", htext, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
        Catch
            Error_Log("Error HTMLinsertheader(): " & Err.Description)
        End Try
    End Sub
    Public Sub HTMLinsertfooter(ByVal htext As String, Optional ByVal spacer As String = "")
        Try
            ipc.SendData("HTMLinsertfooter", htext, spacer, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
        Catch
            Error_Log("Error HTMLinsertfooter(): " & Err.Description)
        End Try
    End Sub
    ''' <summary>
    ''' The four address and subject strings are forwarded in order as SaveLocal's first four
    ''' arguments.
    ''' </summary>
    Public Sub savelocal(ByVal fromemail As String, ByVal toemail As String, ByVal ccmail As String, ByVal subject As String)
        Try
            ipc.SendData("SaveLocal", fromemail, toemail, ccmail, subject, Nothing, 0, "", Nothing, True, False)
        Catch
            Error_Log("Error SaveLocal(): " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the reply's data_return as text, or "" when the send throws.
    ''' </summary>
    Public Function Create_Invoice(ByVal xmlString As String) As String
        Try
            Dim dataobj As SerialObject = ipc.SendData("Create_Invoice", xmlString, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
            Return CStr(dataobj.data_return)
        Catch
            Error_Log("Error Create_Invoice(): " & Err.Description)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The helper check is guarded, but the NAVIGATE send is not; a failed send or a reply of
    ''' Nothing throws to the caller.
    ''' </summary>
    Public Function Navigate(ByVal url As String) As String
        Dim dataobj As SerialObject
        Dim pr As Process
        Try
            ' GetProcessById throws when no process has this id, or (on Mono) returns the exited
            ' helper. Either means the browser helper has exited, and it is restarted before
            ' NAVIGATE is sent to the new one.
            pr = Process.GetProcessById(ProcId)
            If pr.HasExited Then Reinitialize_Browser()

        Catch
            Reinitialize_Browser()
        End Try
        dataobj = ipc.SendData("NAVIGATE", url, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)

        Return CStr(dataobj.data_return)
    End Function

    ''' <summary>
    ''' Replaces ipc, so lastresponse starts empty. Setting Controlname then relaunches the helper
    ''' and waits for its handshake. After that the saved notify handle is resent and the current
    ''' size is posted to the new window.
    ''' </summary>
    Private Function Reinitialize_Browser() As Boolean
        ipc = New ipc_messaging(Me, False)

        Controlname = "BROWSER"
        SetNotifyHandle(m_notifyhandle)
        If targethwnd <> Nothing Then
            WindowManipulation.PostMessage(targethwnd, WindowManipulation.WM_SIZE, Me.Width, Me.Height)
        End If
    End Function

    ''' <summary>
    ''' m_notifyhandle keeps the handle only after the send succeeded, so Reinitialize_Browser
    ''' resends the last accepted one.
    ''' </summary>
    Public Sub SetNotifyHandle(ByVal handle As IntPtr)
        Try
            ipc.SendData("SetNotifyHandle", handle, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
            m_notifyhandle = handle
        Catch
            Error_Log("Error SetNotifyHandle(): " & Err.Description)
            m_notifyhandle = Zero
        End Try
    End Sub
    ''' <summary>
    ''' No Try here, so a failed send surfaces to the caller; the same holds for IsDocumentValid,
    ''' dochtml, CompanyId and JobId.
    ''' </summary>
    Public WriteOnly Property ScriptErrorsSuppressed() As Boolean
        Set(ByVal value As Boolean)
            ipc.SendData("ScriptErrorsSuppressed", value, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
        End Set
    End Property
    Public ReadOnly Property IsDocumentValid() As Boolean
        Get
            Dim dataobj As SerialObject = ipc.SendData("IsDocumentValid", Nothing, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
            ' CBool converts the reply value, so a reply that cannot be converted to Boolean
            ' throws to the caller.
            Return CBool(dataobj.data_return)
        End Get
    End Property

    ''' <summary>
    ''' The command's integer value and both optional strings are sent as the first three WebCommand
    ''' arguments.
    ''' </summary>
    Public Function WebCommand(ByVal command As WebControlConsts.eFRAMES_PROCESSING, _
                               Optional ByVal arg1 As String = "", _
                               Optional ByVal arg2 As String = "") As String

        Dim dataobj As SerialObject = Nothing
        Dim pr As Process
        Try
            ' When the helper has exited, the browser is restarted and error 90 "Browser
            ' Reinitialized" is raised to the caller. The requested command is not sent, so the
            ' caller has to repeat it. On Mono GetProcessById returns an exited helper instead of
            ' throwing.
            pr = Process.GetProcessById(ProcId)
            If pr.HasExited Then Throw New InvalidOperationException("Browser helper has exited")

        Catch
            Reinitialize_Browser()
            dataobj = New SerialObject
            dataobj.data_return = Nothing
            dataobj.ErrorNumber = 90
            dataobj.ErrorDesc = "Browser Reinitialized"
            Err.Raise(90, , "Browser Reinitialized")
            Return ""
        End Try


        Select Case command
            ' These two commands go with False in the tenth argument; every other command value
            ' passes True.
            Case WebControlConsts.eFRAMES_PROCESSING.FireListingFilter, WebControlConsts.eFRAMES_PROCESSING.NavigateParentFrame
                dataobj = ipc.SendData("WebCommand", CInt(command), arg1, arg2, Nothing, Nothing, 0, "", Nothing, False, False)
            Case Else
                dataobj = ipc.SendData("WebCommand", CInt(command), arg1, arg2, Nothing, Nothing, 0, "", Nothing, True, False)
        End Select

        Return CStr(dataobj.data_return)

    End Function


    ''' <summary>
    ''' Hiding the control disposes it. Error_Log sets Visible to True, so logging itself does not
    ''' trigger this.
    ''' </summary>
    Private Sub TALVINORController_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then
            Me.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Reports the isExecuting flag of the current ipc object.
    ''' </summary>
    Public Function ipc_isexecuting() As Boolean
        Return ipc.isExecuting
    End Function
    Public Property dochtml() As String
        Get
            Dim dataobj As SerialObject = ipc.SendData("GETDOCHTML", Nothing, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
            Return CStr(dataobj.data_return)
        End Get
        Set(ByVal value As String)
            ipc.SendData("SETDOCHTML", value, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
        End Set
    End Property

    Public WriteOnly Property CompanyId() As String
        Set(ByVal value As String)
            ipc.SendData("COMPANYID", value, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
        End Set
    End Property

    Public WriteOnly Property JobId() As String
        Set(ByVal value As String)
            ipc.SendData("JOBID", value, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
        End Set
    End Property

    ''' <summary>
    ''' Calls FILEM directly and has no Try, so under any other control name the call throws to the
    ''' caller.
    ''' </summary>
    Public Sub OpenAttachment(ByVal filename As String)
        fmancontrol.OpenAttachment(filename)
    End Sub

    ''' <summary>
    ''' Sends POPIT with False in the tenth argument; the function's result is never assigned, so it
    ''' returns False.
    ''' </summary>
    Public Function PopIt(ByVal XML As String, ByVal action As String) As Boolean
        ipc.SendData("POPIT", XML, action, Nothing, Nothing, Nothing, 0, "", Nothing, False, False)
    End Function

    Public Sub Altiaction(ByVal phaction As String)
        ipc.SendData("ALTIACTION", phaction, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
    End Sub

    Public Function Sync_Contacts(ByVal groupLink As String, ByVal minimumChangeDate As String, ByVal rollupCode As String, ByVal selectedRollup As String,
                                  ByVal username As String, ByVal pcrid As String, ByVal baseurl As String, ByVal token As String) As Boolean
        Try
            ' SYNCINIT is sent before every sync so the helper has the user, TALVINOR id, base URL and
            ' token for that sync. Any exception returns False and is not logged.
            ipc.SendData("SYNCINIT", username, pcrid, baseurl, token, Nothing, 0, "", Nothing, True, False)
            ipc.SendData("SYNCCONTACTS", groupLink, minimumChangeDate, rollupCode, selectedRollup, Nothing, 0, "", Nothing, True, False)
            Return True

        Catch
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Same SYNCINIT-then-command sequence as Sync_Contacts, with five event fields for SYNCEVENTS.
    ''' </summary>
    Public Function Sync_Events(ByVal calId As String, ByVal minChangeDate As String, ByVal timezone As String, ByVal locaiton As String, ByVal description As String,
                                ByVal username As String, ByVal pcrid As String, ByVal baseurl As String, ByVal token As String) As Boolean
        Try
            ipc.SendData("SYNCINIT", username, pcrid, baseurl, token, Nothing, 0, "", Nothing, True, False)
            ipc.SendData("SYNCEVENTS", calId, minChangeDate, timezone, locaiton, description, 0, "", Nothing, True, False)
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Forwards SETFOCUS; the Boolean result is never assigned and stays False.
    ''' </summary>
    Public Function SetFocus() As Boolean
        ipc.SendData("SETFOCUS", Nothing, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
    End Function

    Public Function Brush() As String
        Try
            Dim dataobj As SerialObject = ipc.SendData("Brush", Nothing, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)
            Return CStr(dataobj.data_return)
        Catch
            Error_Log("Error brush(): " & Err.Description)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Records the current error's stack trace, plus the base exception's trace when it differs, in
    ''' client.log beside the assembly. Every failure inside is swallowed so logging never throws.
    ''' </summary>
    Public Sub Error_Log(ByVal message As String)
        Try
            Dim ex As Exception = Err.GetException
            Dim tracestr As String = ""
            Dim firststr As String = ""
            If ex IsNot Nothing Then
                tracestr = ex.StackTrace
                firststr = ex.GetBaseException.StackTrace
            End If
            ' Makes the control visible before writing; TALVINORController_VisibleChanged only
            ' acts when it is hidden.
            Me.Visible = True
            Try
                Dim exefile As String
                ' setup log file
                exefile = System.Reflection.Assembly.GetExecutingAssembly().CodeBase
                exefile = Replace(Replace(exefile, "file:///", "", 1, -1, CompareMethod.Text), "/", "\", 1, -1, CompareMethod.Binary)
                exefile = Path.GetDirectoryName(exefile)
                ' Logging is switched on only by a file named "debug" in that folder; without it
                ' the message is dropped.
                If File.Exists(exefile & "\debug") Then
                    File.AppendAllText(exefile & "\client.log", message & vbCrLf & tracestr & vbCrLf & _
                                       If(tracestr = firststr, "", "BASE EXCEPTION:" & vbCrLf & firststr))
                End If
            Catch
            End Try

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Returns True without using its arguments; SaveAttach below does the same.
    ''' </summary>
    Public Function OpenAttach(ByVal scriptid As String, ByVal filename As String) As Boolean
        Try
            OpenAttach = True
        Catch
            Error_Log("Error OpenAttach(): " & Err.Description)
            Return False
        End Try
    End Function

    Public Function SaveAttach(ByVal scriptid As String, ByVal filename As String) As Boolean
        Try
            SaveAttach = True
        Catch
            Error_Log("Error SaveAttach(): " & Err.Description)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns an empty string without using scriptid; UpdateAttach below does the same.
    ''' </summary>
    Public Function PollAttach(ByVal scriptid As String) As String
        Try

            PollAttach = ""
        Catch
            Error_Log("Error PollAttach(): " & Err.Description)
            Return ""
        End Try
    End Function

    Public Function UpdateAttach(ByVal scriptid As String) As String
        Try

            UpdateAttach = ""
        Catch
            Error_Log("Error PollAttach(): " & Err.Description)
            Return ""
        End Try
    End Function
End Class

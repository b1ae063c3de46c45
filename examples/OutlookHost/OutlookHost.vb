Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Threading
Imports AddinExpress.MSO
Imports Microsoft.Office.Interop.Outlook

''' <summary>
''' Outlook's part for the add-in (011): over the Outlook and Add-in Express stand-ins it creates
''' SollaNix.AddinModule by its ProgId as the add-in loader does, hands it the Outlook application
''' and raises start-up. Then each line of standard input raises one event, and what the add-in did
''' is printed (its open windows, the mail or contact Outlook shows, the Login/Logout caption, the database
''' chosen). An item Outlook displays gets the add-in's inspector forms, as Add-in Express shows them:
'''   Toolbar_Company              a click on a command-bar or ribbon button, by its name
'''   AdxCommandBarDropDownDatabase 2   a pick in a drop-down list (from 1; a ribbon drop-down from 0)
'''   select Inbox|Calendar|Contacts subject   selects the item with that subject in the explorer (waits for it to come)
'''   header References: <c1@campaignkey>   a transport header of the next mail that arrives
'''   newmail sender subject       a mail arrives in the Inbox; the add-in's new-mail timer ticks
'''   sendmail recipient subject   a mail is sent (filed in Sent Items); the new-mail timer ticks
'''   newcontact address full name a contact is added to Contacts
'''   attach file                  the file is attached to the selected mail
'''   attachments                  the selected mail's attachments are right-clicked
'''   packet <action>MAIL</action>…  the pane's page hands the add-in a request, as its script
'''                                does through the page's packet pane (the stand-in browser runs no script)
'''   wait 15                      Outlook runs on for that many seconds
'''   answer frm2fa tbCode=1 btnOK  fills in boxes of the newest open window of that type, clicks a button
'''                                (with nothing after the window, closes it); a message box's button by its
'''                                caption (answer MessageBoxForm Yes), an input box's field by its type
'''   doubleclick frmConfiguration tbCustomerId   double-clicks a control of the newest such window
'''   Quit                         Outlook closes (also at the end of input)
''' An event that opens a modal window prints when the window shows; the next lines can answer it.
''' Each four arguments (server URL, database, user, password) are a connection, stored first as
''' the options form stores them (HKCU\Software\TELNEREX, URL, URL1, ...) in place of those stored.
''' </summary>
Module OutlookHost
    Private outlook As New Application
    Private addin As Object
    Private host As Form
    Private ReadOnly waiting As New Stack(Of IAsyncResult)
    Private ReadOnly ending As New Object
    Private headers As String = ""

    <STAThread>
    Sub Main(ByVal args() As String)
        If args.Length >= 4 Then Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\TELNEREX", False)
        For i As Integer = 0 To args.Length - 4 Step 4
            StoreConnection(If(i = 0, "", CStr(i \ 4)), args(i), args(i + 1), args(i + 2), args(i + 3))
        Next
        ' No WinForms synchronization context on the UI thread: Mono's web requests finish through
        ' it, so a SOAP answer that comes late waited for the UI thread, which waited in the
        ' add-in's call for that answer until the call timed out (.NET's requests do not use it).
        WindowsFormsSynchronizationContext.AutoInstall = False
        host = New Form With {.Text = "Outlook", .ShowInTaskbar = False, .Opacity = 0}
        AddHandler host.Shown, Sub() Call New Thread(AddressOf ReadEvents) With {.IsBackground = True}.Start()
        System.Windows.Forms.Application.Run(host)
        ' Outlook's process ends with its main window, whatever windows the add-in left open.
        EndProcess()
    End Sub

    ''' <summary>
    ''' Ends the process, once: while one thread's exit writes out the registry keys the add-in
    ''' changed, a second thread's exit must not end the process under it.
    ''' </summary>
    Private Sub EndProcess()
        SyncLock ending
            Environment.Exit(0)
        End SyncLock
    End Sub

    Private Sub ReadEvents()
        Run("started")
        Dim line As String = Console.ReadLine()
        Do While line IsNot Nothing AndAlso line.Trim() <> "Quit"
            Dim words() As String = line.Trim().Split(New Char() {" "c}, 3)
            ' An item still to come (a sync brings it) is waited for, two minutes at most, as a user waits to see it.
            Dim deadline As Date = Now.AddMinutes(2)
            Do While words(0) = "select" AndAlso Now < deadline AndAlso host.Invoke(Function() Item(words)) Is Nothing
                Thread.Sleep(200)
            Loop
            If line.Trim() <> "" Then Run(line.Trim())
            line = Console.ReadLine()
        Loop
        Run("Quit")
        host.Invoke(Sub() host.Close())
        ' A window the add-in keeps open (it cancels its closing) does not keep Outlook's process.
        EndProcess()
    End Sub

    ''' <summary>
    ''' Raises one event on the UI thread and prints when it is done. An event that opens a modal
    ''' window prints then and waits under it; it and the events before it print when they end.
    ''' </summary>
    Private Sub Run(ByVal command As String)
        waiting.Push(host.BeginInvoke(Function() Raise(command)))
        Dim printed As Boolean = False
        Do While waiting.Count > 0
            If waiting.Peek().AsyncWaitHandle.WaitOne(100) Then
                Console.WriteLine(CStr(host.EndInvoke(waiting.Pop())))
                printed = True
            ElseIf CBool(host.Invoke(Function() System.Windows.Forms.Application.OpenForms.Cast(Of Form).Any(Function(f) f.Modal AndAlso f.Visible))) Then
                If Not printed Then Console.WriteLine(CStr(host.Invoke(Function() command & ": " & State())))
                Return
            End If
        Loop
    End Sub

    ' The item of "select Folder subject".
    Private Function Item(ByVal words() As String) As Object
        Dim folder As Folder = outlook.Session.GetDefaultFolder(CType([Enum].Parse(GetType(OlDefaultFolders), "olFolder" & words(1)), OlDefaultFolders))
        Return folder.Items.Find("[Subject] = '" & words(2) & "'")
    End Function

    Private Function Raise(ByVal line As String) As String
        Try
            Dim words() As String = line.Split(New Char() {" "c}, 3)
            Select Case words(0)
                Case "started"
                    addin = CreateObject("SollaNix.AddinModule")
                    addin.HostApplication = outlook
                    ' An item window that opens shows its own forms of those set to show in inspectors.
                    AddHandler outlook.Inspectors.NewInspector, Sub(window) ShowForms(Function(item) item.InspectorItemTypes <> AddinExpress.OL.ADXOlInspectorItemTypes.olNone, window)
                    addin.RaiseAddinStartupComplete()
                    ' Outlook opens on its explorer, which shows the forms set to show in explorers.
                    ShowForms(Function(item) item.ExplorerItemTypes <> AddinExpress.OL.ADXOlExplorerItemTypes.olNone)
                Case "answer"
                    Dim window As Form = NewestWindow(words(1))
                    If words.Length < 3 Then window.Close()
                    For Each setting As String In If(words.Length < 3, {}, words(2).Split(" "c))
                        Dim c As Control = Control(setting.Split("="c)(0), window)
                        If setting.Contains("=") Then c.Text = setting.Substring(setting.IndexOf("="c) + 1) Else GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
                    Next
                Case "doubleclick"
                    GetType(Control).GetMethod("OnMouseDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Control(words(2), NewestWindow(words(1))), {New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)})
                Case "Quit"
                    Control("adxOutlookEvents").RaiseQuit()
                Case "wait"
                    Dim until As Date = Now.AddSeconds(CDbl(words(1)))
                    Do While Now < until
                        System.Windows.Forms.Application.DoEvents()
                        Thread.Sleep(50)
                    Loop
                Case "packet"
                    addin.GetType().Assembly.GetType("SollaNix.Navigate_TALVINOR").GetMethod("Process_TALVINOR_Notification", {GetType(String)}).Invoke(Nothing, {line.Substring(7)})
                Case "header"
                    headers &= line.Substring(7) & vbCrLf
                Case "select"
                    Dim explorer As Explorer = outlook.ActiveExplorer()
                    explorer.ClearSelection()
                    explorer.AddToSelection(Item(words))
                Case "attach"
                    For Each item As Object In outlook.ActiveExplorer().Selection
                        item.Attachments.Add(words(1))
                    Next
                Case "attachments"
                    Dim selected As Object = outlook.ActiveExplorer().Selection.Cast(Of Object).First()
                    Dim target As New AttachmentSelection With {.Parent = selected}
                    target.AddRange(CType(selected.Attachments, Attachments).Cast(Of Attachment))
                    Control("adxOutlookEvents").RaiseAttachmentContextMenuDisplay(target)
                Case "newcontact"
                    Dim contact As ContactItem = CType(outlook.CreateItem(OlItemType.olContactItem), ContactItem)
                    contact.Email1Address = words(1)
                    contact.FullName = words(2)
                    contact.Subject = words(2)
                    contact.Move(outlook.Session.GetDefaultFolder(OlDefaultFolders.olFolderContacts))
                Case "sendmail"
                    Dim sent As MailItem = CType(outlook.CreateItem(OlItemType.olMailItem), MailItem)
                    sent.Recipients.Add(words(1))
                    sent.Subject = words(2)
                    sent.Send()
                    Tick(Control("NewMailTimer"))
                Case "newmail"
                    Dim mail As MailItem = CType(outlook.CreateItem(OlItemType.olMailItem), MailItem)
                    mail.SenderEmailAddress = words(1)
                    mail.Subject = words(2)
                    If headers <> "" Then mail.PropertyAccessor.SetProperty("http://schemas.microsoft.com/mapi/proptag/0x007D001E", headers)
                    headers = ""
                    mail.Move(outlook.Session.GetDefaultFolder(OlDefaultFolders.olFolderInbox))
                    Tick(Control("NewMailTimer"))
                Case Else
                    Dim c As Object = Control(words(0))
                    If TypeOf c Is ADXCommandBarButton Then
                        c.RaiseClick()
                    ElseIf TypeOf c Is ADXRibbonButton Then
                        c.RaiseOnClick()
                    ElseIf TypeOf c Is ADXCommandBarDropDownList Then
                        c.RaiseChange(CInt(words(1)))
                    ElseIf TypeOf c Is ADXRibbonDropDown Then
                        c.RaiseOnAction(CInt(words(1)))
                    ElseIf TypeOf c Is System.Windows.Forms.Timer Then
                        Tick(c)
                    Else
                        Return "no such control: " & words(0)
                    End If
            End Select
            System.Windows.Forms.Application.DoEvents()
            Return line & ": " & State()
        Catch ex As System.Exception
            Return line & ": error " & ex.Message
        End Try
    End Function

    ''' <summary>A control of the add-in (or of a window) by its name, as the loader knows them from the module.</summary>
    Private Function Control(ByVal name As String, Optional ByVal owner As Object = Nothing) As Object
        owner = If(owner, addin)
        Dim p As PropertyInfo = owner.GetType().GetProperty(name, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance)
        If p IsNot Nothing Then Return p.GetValue(owner)
        ' A window's unnamed control (a message box's or input box's) by its caption or its type.
        If TypeOf owner Is Control Then
            For Each c As Control In CType(owner, Control).Controls
                If c.Text.Replace("&", "") = name OrElse c.GetType().Name = name Then Return c
            Next
        End If
        Throw New ArgumentException("no such control: " & name)
    End Function

    ''' <summary>Shows the add-in's forms that are set to show in the window that opened.</summary>
    Private Sub ShowForms(ByVal shows As Func(Of AddinExpress.OL.ADXOlFormsCollectionItem, Boolean), Optional ByVal window As Inspector = Nothing)
        For Each item As AddinExpress.OL.ADXOlFormsCollectionItem In Control("AdxOlFormsManager1").Items
            If shows(item) Then item.ShowForm(window)
        Next
    End Sub

    ''' <summary>The newest open window of that type.</summary>
    Private Function NewestWindow(ByVal type As String) As Form
        Return System.Windows.Forms.Application.OpenForms.Cast(Of Form).Last(Function(f) f.GetType().Name = type AndAlso f.Visible)
    End Function

    ''' <summary>The timer's interval has passed.</summary>
    Private Sub Tick(ByVal t As System.Windows.Forms.Timer)
        GetType(System.Windows.Forms.Timer).GetMethod("OnTick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(t, {EventArgs.Empty})
    End Sub

    Private Function State() As String
        Dim windows As New List(Of String)
        For Each f As Form In System.Windows.Forms.Application.OpenForms
            If f IsNot host AndAlso f.Visible Then windows.Add(f.GetType().Name & " """ & f.Text & """")
        Next
        Dim shown As Object = outlook.ActiveInspector()?.CurrentItem
        If TypeOf shown Is MailItem Then
            windows.Add("mail """ & shown.Subject & """ to " & shown.To & " with [" & String.Join(" ", CType(shown.Attachments, Attachments).Cast(Of Attachment).Select(Function(a) a.FileName)) & "] bulk [" & shown.UserProperties.Find("PCRbulkrecipients")?.Value & "] " & shown.HTMLBody)
        ElseIf TypeOf shown Is ContactItem Then
            windows.Add("contact """ & shown.FullName & """ " & shown.Email1Address & " record " & shown.CustomerID)
        End If
        Dim databases As ADXCommandBarDropDownList = Control("AdxCommandBarDropDownDatabase")
        Dim database As String = If(databases.ListIndex > 0, databases.Items(databases.ListIndex - 1), "(none)")
        Return "windows [" & String.Join(", ", windows) & "], " & Control("Toolbar_Logout").Caption & " button, database " & database
    End Function

    ''' <summary>The connection as the options form stores it: Base64 text, the password under DPAPI.</summary>
    Private Sub StoreConnection(ByVal n As String, ByVal url As String, ByVal database As String, ByVal user As String, ByVal password As String)
        Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\TELNEREX")
        Dim utf8 As Text.Encoding = Text.Encoding.UTF8
        For Each setting In {("Name", database), ("URL", url), ("DatabaseId", database), ("Username", user), ("RememberPassword", "1"), ("ActivitiesProfile", outlook.Session.DefaultStore.DisplayName), ("SyncType", "Sync Changes In Both Directions")}
            key.SetValue("PERSIST_" & setting.Item1 & n, Convert.ToBase64String(utf8.GetBytes(setting.Item2)))
        Next
        key.SetValue("PERSIST_Password" & n, Convert.ToBase64String(ProtectedData.Protect(utf8.GetBytes(password), utf8.GetBytes("SollaNix"), DataProtectionScope.CurrentUser)))
    End Sub
End Module

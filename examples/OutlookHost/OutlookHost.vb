Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Threading
Imports AddinExpress.MSO
Imports Microsoft.Office.Interop.Outlook

''' <summary>
''' Outlook's part for the add-in (011): over the Outlook and Add-in Express stand-ins it creates
''' SollaNix.AddinModule by its ProgId as the add-in loader does, hands it the Outlook application
''' and raises start-up. Then each line of standard input raises one event, and what the add-in did
''' is printed (its open windows, the Login/Logout caption, the database chosen):
'''   Toolbar_Company              a click on a command-bar or ribbon button, by its name
'''   AdxCommandBarDropDownDatabase 2   a pick in a drop-down list (from 1; a ribbon drop-down from 0)
'''   select Inbox|Calendar|Contacts subject   selects the item with that subject in the explorer
'''   newmail subject              a mail arrives in the Inbox; the add-in's new-mail timer ticks
'''   pane                         the explorer shows the add-in's pane
'''   Quit                         Outlook closes (also at the end of input)
''' With four arguments (server URL, database, user, password) the connection is stored first, as
''' the options form stores it (HKCU\Software\TELNEREX).
''' </summary>
Module OutlookHost
    Private outlook As New Application
    Private addin As Object
    Private host As Form

    <STAThread>
    Sub Main(ByVal args() As String)
        If args.Length = 4 Then StoreConnection(args(0), args(1), args(2), args(3))
        host = New Form With {.Text = "Outlook", .ShowInTaskbar = False, .Opacity = 0}
        AddHandler host.Shown, Sub() Start()
        System.Windows.Forms.Application.Run(host)
    End Sub

    Private Sub Start()
        addin = CreateObject("SollaNix.AddinModule")
        addin.HostApplication = outlook
        addin.RaiseAddinStartupComplete()
        Console.WriteLine("started: " & State())
        Dim reader As New Thread(AddressOf ReadEvents) With {.IsBackground = True}
        reader.Start()
    End Sub

    Private Sub ReadEvents()
        Dim line As String = Console.ReadLine()
        Do While line IsNot Nothing AndAlso line.Trim() <> "Quit"
            Dim command As String = line.Trim()
            If command <> "" Then Console.WriteLine(CStr(host.Invoke(Function() Raise(command))))
            line = Console.ReadLine()
        Loop
        Console.WriteLine(CStr(host.Invoke(Function() Raise("Quit"))))
        host.Invoke(Sub() host.Close())
    End Sub

    Private Function Raise(ByVal line As String) As String
        Try
            Dim words() As String = line.Split(New Char() {" "c}, 3)
            Select Case words(0)
                Case "Quit"
                    Control("adxOutlookEvents").RaiseQuit()
                Case "pane"
                    Control("TALVINORMain").ShowForm()
                Case "select"
                    Dim folder As Folder = outlook.Session.GetDefaultFolder(CType([Enum].Parse(GetType(OlDefaultFolders), "olFolder" & words(1)), OlDefaultFolders))
                    Dim explorer As Explorer = outlook.ActiveExplorer()
                    explorer.ClearSelection()
                    explorer.AddToSelection(folder.Items.Find("[Subject] = '" & words(2) & "'"))
                Case "newmail"
                    Dim mail As MailItem = CType(outlook.CreateItem(OlItemType.olMailItem), MailItem)
                    mail.Subject = words(1) & If(words.Length > 2, " " & words(2), "")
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

    ''' <summary>A control of the add-in by its name, as the loader knows them from the module.</summary>
    Private Function Control(ByVal name As String) As Object
        Dim p As PropertyInfo = addin.GetType().GetProperty(name, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance)
        If p Is Nothing Then Throw New ArgumentException("no such control: " & name)
        Return p.GetValue(addin)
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
        Dim databases As ADXCommandBarDropDownList = Control("AdxCommandBarDropDownDatabase")
        Dim database As String = If(databases.ListIndex > 0, databases.Items(databases.ListIndex - 1), "(none)")
        Return "windows [" & String.Join(", ", windows) & "], " & Control("Toolbar_Logout").Caption & " button, database " & database
    End Function

    ''' <summary>The connection as the options form stores it: Base64 text, the password under DPAPI.</summary>
    Private Sub StoreConnection(ByVal url As String, ByVal database As String, ByVal user As String, ByVal password As String)
        Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\TELNEREX")
        Dim utf8 As Text.Encoding = Text.Encoding.UTF8
        For Each setting In {("Name", database), ("URL", url), ("DatabaseId", database), ("Username", user), ("RememberPassword", "1")}
            key.SetValue("PERSIST_" & setting.Item1, Convert.ToBase64String(utf8.GetBytes(setting.Item2)))
        Next
        key.SetValue("PERSIST_Password", Convert.ToBase64String(ProtectedData.Protect(utf8.GetBytes(password), utf8.GetBytes("SollaNix"), DataProtectionScope.CurrentUser)))
    End Sub
End Module

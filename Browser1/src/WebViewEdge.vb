' Hosts a WebView2 browser inside a WinForms control and drives it through JavaScript. String
' actions arrive in Dispatch_Message and numeric commands in WebCommand. Each becomes a script
' passed to ExecuteScriptAsync, and its JSON-encoded result is unwrapped by unescapeJSON. The
' constructor blocks on PreInit through AwaitSync, so the script engine is ready before any
' command runs. PreInit injects a script into every document that calls back into the nested Host
' object on title changes, external drags and DOMContentLoaded. Host forwards these calls to
' private handlers that post WM_USER with an eEVENT_PROCESSING code to NotifyHandle.
Imports System.Text.RegularExpressions
Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Web.WebView2.WinForms

Public Class WebViewEdge

    ''' <summary>
    ''' Late-bound logging target. Error_Log and Debug_Log call its same-named methods and swallow
    ''' any failure, so a Nothing or unsuitable Opener just drops the message.
    ''' </summary>
    Public Opener As Object

    ''' <summary>
    ''' Window that receives event posts; while it stays IntPtr.Zero, every event handler skips
    ''' posting.
    ''' </summary>
    Public NotifyHandle As IntPtr = IntPtr.Zero

    ''' <summary>
    ''' Message number for every event post; wParam is always zero and lParam carries the
    ''' eEVENT_PROCESSING code.
    ''' </summary>
    Public Const WM_USER As Integer = &H400

    ''' <summary>
    ''' Returns only after PreInit has finished, so EdgeBrowser.CoreWebView2 can be used right away
    ''' whenever initialization succeeded.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        AwaitSync(PreInit())

    End Sub

    ''' <summary>
    ''' Waits by pumping messages rather than blocking on Result, because WebView2 completes its
    ''' tasks through the UI thread's message loop and a blocked UI thread would never see them
    ''' finish. DoEvents can run other UI events, including Host callbacks, while a command is still
    ''' waiting.
    ''' </summary>
    Private Function AwaitSync(Of T)(ByVal task As Task(Of T)) As T
        ' wait by Doevent to allow task run
        While (True)
            If task.IsCompleted = True Then Exit While
            Application.DoEvents()
            ' Yields briefly so the polling loop does not spin a core at full load.
            System.Threading.Thread.Sleep(1)
        End While
        ' A faulted task rethrows here, wrapped in an AggregateException, to the caller's Catch.
        Return task.Result
    End Function

    ''' <summary>
    ''' ExecuteScriptAsync returns JSON, so a string result arrives quoted. For example, the quoted
    ''' text "a\nb" loses its outer quotes and Regex.Unescape turns \n into a real line break.
    ''' Non-string results such as 5, true or null keep their quote-less text, for example "null".
    ''' Nothing and strings shorter than two characters pass through unchanged.
    ''' </summary>
    Private Function unescapeJSON(ByVal str As String) As String
        If Len(str) >= 2 AndAlso str(0) = """"c AndAlso str(Len(str) - 1) = """"c Then
            str = Regex.Unescape(Mid(str, 2, Len(str) - 2))
        End If
        Return str
    End Function

    ''' <summary>
    ''' Prepares text for a single-quoted JS literal. Backslashes are doubled first so the escapes
    ''' added afterwards are not doubled again; for example, It's becomes It\'s. U+2028 and U+2029
    ''' must be escaped because they end a JS string literal just like line breaks do.
    ''' </summary>
    Private Function escapeJS(ByVal str As String) As String
        Return str.Replace("\", "\\").Replace("'", "\'").Replace(vbCr, "\r").Replace(vbLf, "\n").Replace(ChrW(&H2028), "\u2028").Replace(ChrW(&H2029), "\u2029")
    End Function

    ''' <summary>
    ''' Matches h_action case-insensitively. Only WEBCOMMAND and ISDOCUMENTVALID return a value;
    ''' other actions return Nothing, and any exception returns "" with the error fields set.
    ''' </summary>
    Public Function Dispatch_Message(tempobj As SerialObject) As Object

        Debug_Log("Dispatch_Message(): " & tempobj.h_action & "(arg1=" & tempobj.data_arg1 & ", arg2=" & tempobj.data_arg2 & ")")

        Try

            Select Case UCase(tempobj.h_action)
                Case "NAVIGATE"

                    ' Cancels any load still in progress so the new URL replaces it.
                    EdgeBrowser.CoreWebView2.Stop()
                    EdgeBrowser.CoreWebView2.Navigate(tempobj.data_arg1)

                Case "SETNOTIFYHANDLE"

                    ' arg1 must convert with CLng; non-numeric text throws and is reported through
                    ' the Catch below.
                    SetNotifyHandle(New IntPtr(CLng(tempobj.data_arg1)))

                Case "SCRIPTERRORSSUPPRESSED"

                Case "WEBCOMMAND"

                    ' data_arg1 becomes the eFRAMES_PROCESSING code, and arg2/arg3 shift to
                    ' WebCommand's arg1/arg2. WebCommand's Boolean is dropped, so callers read
                    ' data_return and ErrorNumber instead.
                    WebCommand(tempobj, tempobj.data_arg1, tempobj.data_arg2, tempobj.data_arg3)
                    Return tempobj.data_return

                Case "ISDOCUMENTVALID"

                    Return isDocumentValid()

            End Select

        Catch ex As Exception

            tempobj.ErrorNumber = Err.Number
            tempobj.ErrorDesc = ex.Message & vbCrLf & ex.StackTrace

            Error_Log("Error Dispatch_Message(): Web Command: " & tempobj.data_arg1 & " " & tempobj.ErrorDesc)

            Return ""

        End Try

        Return Nothing

    End Function

    Public Sub Error_Log(message As String)

        Try
            If Opener IsNot Nothing Then
                Opener.Error_Log(message)
            End If
        Catch ex As Exception
        End Try

    End Sub

    Public Sub Debug_Log(message As String)

        Try
            If Opener IsNot Nothing Then
                Opener.Debug_Log(message)
            End If
        Catch ex As Exception
        End Try

    End Sub

    Public Sub Destroy(Optional bgthread As Boolean = False)

        UserControl_Terminate()

    End Sub

    Private Sub UserControl_Terminate()

    End Sub

    Public Sub SetNotifyHandle(handle As IntPtr)
        NotifyHandle = handle
    End Sub

    ''' <summary>
    ''' Reached through Host.OnDocumentCompleted on DOMContentLoaded, so it posts once for the top
    ''' page and once for each frame document. sender is the frame name, or null for the top window.
    ''' </summary>
    Private Sub EdgeBrowser_DocumentCompleted(sender As String, href As String)

        If NotifyHandle <> IntPtr.Zero Then
            Call PostMessage(NotifyHandle, WM_USER, IntPtr.Zero, New IntPtr(eEVENT_PROCESSING.eEVENT_DOCUMENTCOMPLETED))
        End If

        Exit Sub

    End Sub

    ''' <summary>
    ''' Scripts whose result matters are awaited through AwaitSync and their unescaped result goes
    ''' to tempobj.data_return. Setter scripts are started without waiting, so their JS errors never
    ''' reach the Catch and True can come back before they run. False means building or awaiting a
    ''' script threw; for example, a Nothing arg1 in a case that calls arg1.ToString raises
    ''' NullReferenceException.
    ''' </summary>
    Public Function WebCommand(ByRef tempobj As SerialObject, ByVal saction As eFRAMES_PROCESSING, ByVal arg1 As Object, ByVal arg2 As Object) As Boolean

        Try

            Select Case saction

                Case eFRAMES_PROCESSING.eDocument_Navigate_Frame, eFRAMES_PROCESSING.ADXFRAMES_SETPANE, eFRAMES_PROCESSING.FRAME_CURRENT

                    ' Halts the current load before the page's own navigation helper runs.
                    EdgeBrowser.Stop()

                    Dim successful As Integer
                    successful = 0
                    Try
                        ' Asks the page's navigateUrl to load arg1. Only an integer result of 1 or
                        ' more counts as handled; for example, JSON "1" parses to 1 and the
                        ' fallback is skipped, while "true" or "null" fail TryParse and leave 0.
                        ' The empty Catch also leaves 0 if the script call itself fails.
                        Integer.TryParse(unescapeJSON(AwaitSync(EdgeBrowser.CoreWebView2.ExecuteScriptAsync("document.getElementById('detailframe').src = 'about:blank';" &
                                     "navigateUrl('" & escapeJS(CStr(arg1)) & "');"))), successful)
                    Catch
                    End Try

                    ' escapeJS keeps quotes or line breaks in the URL from ending the listframe
                    ' literal early.
                    If successful < 1 Then
                        ' this is older browser control does not have a click watch mechanism
                        ' to track which frame it is clicked on, so we set the list-frame
                        ' url directly and it shows the functions call showList() and
                        ' that we fill in with the "=Loading"
                        ' don't put this functionality in the listpage.asp
                        ' document valueOf this uscript.
                        ' Note: this J-script function shows the "td.Loading" if
                        ' the window.frames['list'] is not available, so this function
                        ' is reentrant (on first-time activation, the lists will not be
                        ' available and we will show the Loading message instead.
                        AwaitSync(EdgeBrowser.CoreWebView2.ExecuteScriptAsync("document.getElementById('detailframe').src = 'about:blank';" &
                                "window.frames['list'].document.body.innerHTML='';" &
                                "document.getElementById('tdlist').innerHTML = 'Loading...';" &
                                "if (showList) showList();" &
                                "document.getElementById('tddetail').style.display='none';" &
                                "document.getElementById('listframe').src = '" & escapeJS(CStr(arg1)) & "';"))
                    End If

                ' Appends "()" so arg1 must name a callable in page scope, called with no
                ' arguments; for example, "getState" runs getState().
                Case eFRAMES_PROCESSING.eDocument_DomDocument_InvokeScript_arg1,
                     eFRAMES_PROCESSING.eDocument_DomDocument_InvokeScript_arg1_with_Return,
                     eFRAMES_PROCESSING.EXECUTE, eFRAMES_PROCESSING.eSET_HTML_NO_REFRESH, eFRAMES_PROCESSING.reload_current_active_frame

                    If arg1 IsNot Nothing Then
                        tempobj.data_return = unescapeJSON(AwaitSync(EdgeBrowser.CoreWebView2.ExecuteScriptAsync(arg1.ToString & "()")))
                    End If

                Case eFRAMES_PROCESSING.eDocument_Window_DomWindow_execScript_arg1,
                     eFRAMES_PROCESSING.eDocument_Window_DomWindow_execScript_arg1_with_Return

                    If arg1 IsNot Nothing Then
                        ' arg1 is full script text, and the result is the value of its last
                        ' expression.
                        tempobj.data_return = unescapeJSON(AwaitSync(EdgeBrowser.CoreWebView2.ExecuteScriptAsync(arg1.ToString())))
                    End If

                Case eFRAMES_PROCESSING.ADXFRAMES_FINDPANE

                    ' What the page left in the frame named arg1, read as the frame is written above.
                    tempobj.data_return = unescapeJSON(AwaitSync(EdgeBrowser.CoreWebView2.ExecuteScriptAsync("window.frames['" & arg1.ToString.Replace("'", "\'") & "'].document.body.innerHTML;")))

                Case eFRAMES_PROCESSING.BROWSE_EXECUTE_JAVASCRIPT_IFRAMES

                    ' The script runs in the page and again in each of its frames.
                    AwaitSync(EdgeBrowser.CoreWebView2.ExecuteScriptAsync("(function(s) { window.eval(s); for (var i = 0; i < window.frames.length; i++) { try { window.frames[i].eval(s); } catch (e) { } } })('" & arg1.ToString.Replace("'", "\'") & "');"))

                Case eFRAMES_PROCESSING.eDocument_Write_arg1, eFRAMES_PROCESSING.WEBCOMMAND_RUNJAVASCRIPT

                    If arg1 IsNot Nothing Then
                        ' document.write on a page that has finished loading opens a new document
                        ' that replaces the current one. This call is not awaited.
                        EdgeBrowser.CoreWebView2.ExecuteScriptAsync("document.write('" & escapeJS(arg1.ToString) & "')")
                    End If

                Case eFRAMES_PROCESSING.eDocument_DomDocument_frames_arg1_document_body_innerHtml_arg2, eFRAMES_PROCESSING.ADXFRAMES_HIDEPANE, eFRAMES_PROCESSING.Parameter1

                    ' A Nothing arg2 is sent as JS null rather than text.
                    EdgeBrowser.CoreWebView2.ExecuteScriptAsync("window.frames['" & arg1.ToString.Replace("'", "\'") & "'].document.body.innerHTML = " & If(arg2 Is Nothing, "null", "'" & escapeJS(arg2.ToString) & "'") & ";")

                Case eFRAMES_PROCESSING.eDocument_DomDocument_frames_arg1_document_location_href_set_arg2, eFRAMES_PROCESSING.ADXFRAMES_SETFRAME

                    If arg1 IsNot Nothing Then
                        ' Navigates only the frame named by arg1; the top page stays loaded.
                        EdgeBrowser.CoreWebView2.ExecuteScriptAsync("window.frames['" & arg1.ToString.Replace("'", "\'") & "'].document.location.href = " & If(arg2 Is Nothing, "null", "'" & escapeJS(arg2.ToString) & "'") & ";")
                    End If

                Case eFRAMES_PROCESSING.eDocument_DomDocument_frames_arg1_document_location_href_get, eFRAMES_PROCESSING.ADXFRAMES_GETPANE

                    If arg1 IsNot Nothing Then
                        ' Returns the frame's URL as plain text once unescapeJSON strips the JSON
                        ' quotes.
                        tempobj.data_return = unescapeJSON(AwaitSync(EdgeBrowser.CoreWebView2.ExecuteScriptAsync("window.frames['" & arg1.ToString.Replace("'", "\'") & "'].document.location.href;")))
                    End If

                Case eFRAMES_PROCESSING.eDocument_DomDocument_GetElementById_arg1_innerHtml_arg2

                    ' This case and the next two look up one element by id in the top document and
                    ' set one property; a Nothing arg2 is sent as JS null.
                    EdgeBrowser.CoreWebView2.ExecuteScriptAsync("document.getElementById('" & arg1.ToString.Replace("'", "\'") & "').innerHTML = " & If(arg2 Is Nothing,
                        "null",
                        "'" & escapeJS(arg2.ToString) & "'") & ";")

                Case eFRAMES_PROCESSING.eDocument_DomDocument_GetElementById_arg1_style_display_arg2

                    EdgeBrowser.CoreWebView2.ExecuteScriptAsync("document.getElementById('" & arg1.ToString.Replace("'", "\'") & "').style.display = " & If(arg2 Is Nothing,
                        "null",
                        "'" & escapeJS(arg2.ToString) & "'") & ";")

                Case eFRAMES_PROCESSING.eDocument_DomDocument_GetElementById_arg1_src_arg2

                    EdgeBrowser.CoreWebView2.ExecuteScriptAsync("document.getElementById('" & arg1.ToString.Replace("'", "\'") & "').src = " & If(arg2 Is Nothing,
                        "null",
                        "'" & escapeJS(arg2.ToString) & "'") & ";")

                Case eFRAMES_PROCESSING.eDocument_Title_set_arg1, eFRAMES_PROCESSING.ADXFRAMES_RESPONDPANE, eFRAMES_PROCESSING.NotificationQueue

                    ' Setting the title is skipped when it already matches, so the title observer
                    ' does not fire and post a redundant change. CStr(Nothing) is "", so a Nothing
                    ' arg1 matches an empty title and nothing is written.
                    If unescapeJSON(AwaitSync(EdgeBrowser.CoreWebView2.ExecuteScriptAsync("document.title;"))) <> CStr(arg1) Then
                        EdgeBrowser.CoreWebView2.ExecuteScriptAsync("document.title = " & If(arg1 Is Nothing,
                            "null",
                            "'" & arg1.ToString.Replace("'", "\'") & "'") & ";")
                    End If

                Case eFRAMES_PROCESSING.eDocument_Title_get, eFRAMES_PROCESSING.WEBCOMMAND_GETCURRENTEVENT, eFRAMES_PROCESSING.ProcessingInstruction

                    ' Reads the top document's title only, not any frame's.
                    tempobj.data_return = unescapeJSON(AwaitSync(EdgeBrowser.CoreWebView2.ExecuteScriptAsync("document.title;")))
                    Debug_Log("GetTitle=" & tempobj.data_return)

                Case eFRAMES_PROCESSING.eBody_GetAttribute_arg1

                    If arg1 IsNot Nothing Then
                        ' A missing attribute makes the script return JSON null, which arrives as
                        ' the text "null", the same as an attribute whose value is null.
                        tempobj.data_return = unescapeJSON(AwaitSync(EdgeBrowser.CoreWebView2.ExecuteScriptAsync("document.body.getAttribute('" & arg1.ToString.Replace("'", "\'") & "');")))
                    End If

                Case eFRAMES_PROCESSING.eBody_SetAttribute_arg1_arg2, eFRAMES_PROCESSING.WEBCOMMAND_REGISTEREVENT

                    ' JS setAttribute turns a null value into the text "null".
                    EdgeBrowser.CoreWebView2.ExecuteScriptAsync("document.body.setAttribute('" & arg1.ToString.Replace("'", "\'") & "', " & If(arg2 Is Nothing, "null", "'" & escapeJS(arg2.ToString) & "'") & ");")

            End Select

        Catch

            ' Inside Catch, Err reflects the caught exception.
            tempobj.ErrorNumber = Err.Number
            tempobj.ErrorDesc = Err.Description
            Return False

        End Try

        Return True

    End Function

    ''' <summary>
    ''' Reached through Host when the injected MutationObserver sees the title change in the top
    ''' page or in any frame. Failures while posting are ignored.
    ''' </summary>
    Private Sub EdgeBrowser_DocumentTitleChanged(sender As Object, e As EventArgs)

        Try

            If NotifyHandle <> IntPtr.Zero Then
                Call PostMessage(NotifyHandle, WM_USER, IntPtr.Zero, New IntPtr(eEVENT_PROCESSING.eEVENT_DOCUMENTTITLECHANGED))
            End If

        Catch

        End Try

        Exit Sub

    End Sub

    ''' <summary>
    ''' toString makes the script return a JS string, so the JSON "\"true\"" unescapes to exactly
    ''' "true"; any other result counts as invalid.
    ''' </summary>
    Public Function isDocumentValid() As Boolean

        If unescapeJSON(AwaitSync(EdgeBrowser.CoreWebView2.ExecuteScriptAsync("((document && document.body) ? true : false).toString()"))) = "true" Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Handles WebView2's top-level NavigationCompleted and posts whether or not the navigation
    ''' succeeded.
    ''' </summary>
    Private Sub EdgeBrowser_NavigationCopmleted(sender As Object, e As CoreWebView2NavigationCompletedEventArgs) Handles EdgeBrowser.NavigationCompleted

        If NotifyHandle <> IntPtr.Zero Then
            Call PostMessage(NotifyHandle, WM_USER, IntPtr.Zero, New IntPtr(eEVENT_PROCESSING.eEVENT_NAVIGATED))
        End If

        Exit Sub

    End Sub

    ''' <summary>
    ''' Page script raises dragover repeatedly while an external drag moves over the page, so the
    ''' host receives a stream of posts.
    ''' </summary>
    Private Sub EdgeBrowser_DragOver(sender As String)

        If NotifyHandle <> IntPtr.Zero Then
            Call PostMessage(NotifyHandle, WM_USER, IntPtr.Zero, New IntPtr(eEVENT_PROCESSING.eEVENT_DRAGENTER))
        End If

        Exit Sub

    End Sub

    ''' <summary>
    ''' Exposed to page script through AddHostObjectToScript, which requires a COM-visible object.
    ''' Script calls arrive here, and each passes the frame name, which is null for the top window.
    ''' </summary>
    <System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)>
    <System.Runtime.InteropServices.ComVisible(True)>
    Public Class Host
        Private component As WebViewEdge

        Public Sub New(component As WebViewEdge)
            Me.component = component
        End Sub
        Public Sub OnDocumentTitleChanged(frameName As String)
            Me.component.EdgeBrowser_DocumentTitleChanged(frameName, New EventArgs())
        End Sub
        Public Sub OnDragOver(frameName As String)
            Me.component.EdgeBrowser_DragOver(frameName)
        End Sub
        Public Sub OnDocumentCompleted(frameName As String, href As String)
            Me.component.EdgeBrowser_DocumentCompleted(frameName, href)
        End Sub
    End Class

    ''' <summary>
    ''' EnsureCoreWebView2Async must finish before any CoreWebView2 member is touched. The host
    ''' object is registered before the injected script that calls it. Always returns True, so the
    ''' constructor cannot tell that initialization failed.
    ''' </summary>
    Private Async Function PreInit() As Task(Of Boolean)

        Try

            ' A fixed folder under the user's local application data holds the browser's profile,
            ' so cookies and cache persist between runs.
            Dim userDataFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Example Software\SollaNix"
            Dim webViewEnvironment = Await CoreWebView2Environment.CreateAsync(Nothing, userDataFolder)
            Await EdgeBrowser.EnsureCoreWebView2Async(webViewEnvironment)

            EdgeBrowser.CoreWebView2.Settings.AreDevToolsEnabled = True
            EdgeBrowser.CoreWebView2.Settings.AreHostObjectsAllowed = True
            EdgeBrowser.CoreWebView2.Settings.AreDefaultScriptDialogsEnabled = True
            EdgeBrowser.CoreWebView2.Settings.AreDefaultContextMenusEnabled = True
            EdgeBrowser.CoreWebView2.Settings.IsScriptEnabled = True
            EdgeBrowser.CoreWebView2.Settings.IsWebMessageEnabled = True
            EdgeBrowser.CoreWebView2.Settings.IsZoomControlEnabled = True
            EdgeBrowser.CoreWebView2.Settings.IsStatusBarEnabled = False

            ' Starts from an empty document until the first NAVIGATE arrives.
            EdgeBrowser.Source = New Uri("about:blank", UriKind.Absolute)

            ' GetMyIFrame gets the name from the IFrame
            EdgeBrowser.CoreWebView2.AddHostObjectToScript("MST", New Host(Me))

            ' Runs in each new document before page scripts. Calls go through top, so frames reach
            ' the host through the top window, and GetMyIFrame tells the host which frame fired.
            ' The title observer is attached only if a title element exists at DOMContentLoaded.
            ' dragstart marks drags that began inside the page, so only drags from outside are
            ' reported, and the capturing listener stops those dragover events from reaching page
            ' handlers.
            Await EdgeBrowser.CoreWebView2.AddScriptToExecuteOnDocumentCreatedAsync(
                "function GetMyIFrame() {" &
                "if (window === parent.window) return null;" &
                "return window.name;" &
                "}" &
                "document.addEventListener('DOMContentLoaded', function() {" &
                "/* add onDocumentTitlechanged events listener */ " &
                "let target = document.querySelector('title');" &
                "if (target) {" &
                "new MutationObserver(function(mutations) {" &
                "top.chrome.webview.hostObjects.MST.OnDocumentTitleChanged(GetMyIFrame());" &
                "}).observe(target, { subtree: true, characterData: true, childList: true });" &
                "}" &
                "/* add drag drop event listeners */ " &
                "let isDraggingBrowserElement = false;" &
                "document.body.addEventListener('dragstart', function(e) { isDraggingBrowserElement = true; }, true);" &
                "document.body.addEventListener('dragover', function(e) { " &
                "if (!isDraggingBrowserElement) { " &
                "e.stopPropagation(); " &
                "top.chrome.webview.hostObjects.MST.OnDragOver(GetMyIFrame()); " &
                "}" &
                "}, true);" &
                "document.body.addEventListener('dragend', function(e) { isDraggingBrowserElement = false; }, true);" &
                "top.chrome.webview.hostObjects.MST.OnDocumentCompleted(GetMyIFrame(), document.location.href);" &
                "}, true);")

        Catch ex As Exception
            ' Reports the innermost exception, since awaited WebView2 failures can arrive wrapped
            ' in outer exceptions.
            Dim message As String = Nothing
            Do
                If ex.InnerException Is Nothing Then Exit Do
                ex = ex.InnerException
            Loop
            message = ex.Message & vbCrLf & ex.StackTrace
            Debug_Log(message)
            MsgBox(message, vbOKOnly, "Error Initializing Browser")
        End Try

        Return True

    End Function

End Class

' Hosts a WebBrowser control and drives it through string-keyed requests carried in SerialObject
' instances. It reports document events to a window handle by posting WM_USER messages whose
' lParam holds an eEVENT_PROCESSING code. Dispatch_Message routes navigation, script-error,
' validity and DOM commands, and WebCommand does the DOM work, writing results and errors back
' into the same SerialObject. Each completed document gets drag handlers on the root HTML element
' of itself and of each readable frame, so drags from outside can be told apart from drags started
' inside the page. A list-frame navigation queued by WebCommand is finished in the Navigated
' handler once an about:blank navigation is reported.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.ComponentModel

Public Class Web1
    Public Opener As Object
    ''' <summary>
    ''' Window handle that receives event notifications; while it is zero, no messages are posted.
    ''' </summary>
    Public NotifyHandle As IntPtr = 0
    ''' <summary>
    ''' Windows reserves message numbers from WM_USER upward for private use; every notification
    ''' here uses this one message and puts the event code in lParam.
    ''' </summary>
    Public Const WM_USER As Integer = &H400
    ''' <summary>
    ''' Root HTML elements that currently carry the drag handlers, kept so the handlers can be
    ''' detached and their COM wrappers released when the next document completes.
    ''' </summary>
    Private dragElements As New List(Of HtmlElement)
    ''' <summary>
    ''' DOM document of the last completed page, held so its COM wrapper can be released on the next
    ''' completion.
    ''' </summary>
    Private lastDocument As Object = Nothing
    ''' <summary>
    ''' URL waiting to be loaded into the list frame; set by the frame-navigate command and
    ''' consumed, then cleared, by the next Navigated event.
    ''' </summary>
    Private queueNavigationForListFrameUrl As String = ""

    ''' <summary>
    ''' True between an in-page element's Drag and DragEnd events, so DragOver can ignore drags that
    ''' started inside the page.
    ''' </summary>
    Private isDraggingBrowserElement As Boolean = False
    ''' <summary>
    ''' Routes on the action name without regard to case; unknown actions return Nothing. For
    ''' WEBCOMMAND, data_arg1 is the eFRAMES_PROCESSING code, data_arg2 and data_arg3 are its
    ''' arguments, and the result is read back from data_return. Any exception is copied into the
    ''' request's error fields and logged, and an empty string is returned.
    ''' </summary>
    Public Function Dispatch_Message(tempobj As SerialObject) As Object
        Try
            Dispatch_Message = Nothing
            Select Case UCase(tempobj.h_action)
                Case "NAVIGATE"
                    ' Stopping first cancels any load still in progress before the new navigation
                    ' starts.
                    WebBrowser1.Stop()
                    WebBrowser1.Navigate(CStr(tempobj.data_arg1))
                Case "SETNOTIFYHANDLE"
                    SetNotifyHandle(CLng(tempobj.data_arg1))
                Case "SCRIPTERRORSSUPPRESSED"
                    WebBrowser1.ScriptErrorsSuppressed = tempobj.data_arg1
                Case "WEBCOMMAND"
                    WebCommand(tempobj, tempobj.data_arg1, tempobj.data_arg2, tempobj.data_arg3)
                    Dispatch_Message = tempobj.data_return
                Case "ISDOCUMENTVALID"
                    Dispatch_Message = isDocumentValid()
            End Select
        Catch ex As Exception
            tempobj.ErrorNumber = Err.Number
            tempobj.ErrorDesc = Err.Description
            Error_Log("Error Dispatch_Message(): Web Command: " + CStr(tempobj.data_arg1) + " " + Err.Description)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Forwards to the opener's Error_Log through late binding; a missing opener or a failing call
    ''' is ignored so logging never raises.
    ''' </summary>
    Public Sub Error_Log(message As String)
        Try
            If Not Opener Is Nothing Then
                Call Opener.Error_Log(message)
            End If
        Catch
        End Try
    End Sub
    Public Sub Destroy(Optional bgthread As Boolean = False)
        UserControl_Terminate()
    End Sub
    Private Sub UserControl_Terminate()
    End Sub
    Public Sub SetNotifyHandle(ByVal handle As IntPtr)
        NotifyHandle = handle
    End Sub
    Private Sub WebBrowser1_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        If TypeOf sender Is WebBrowser Then
            ' The delegates are Static so the same instances are reused on every completion;
            ' RemoveHandler only detaches a handler when given the delegate that was added.
            Static documentEventHandler As HtmlElementEventHandler = AddressOf WebBrowser1_DragOver
            Static dragStartEventHandler As HtmlElementEventHandler = AddressOf WebBrowser1_DragStart
            Static dragEndEventHandler As HtmlElementEventHandler = AddressOf WebBrowser1_DragEnd

            Dim br As WebBrowser = sender

            ' Keeps the control from navigating itself to files or links dropped onto it.
            br.AllowWebBrowserDrop = False

            ' Detach the previous document's handlers and release their DOM wrappers before the
            ' list is rebuilt for the new document.
            For Each h As HtmlElement In dragElements
                RemoveHandler h.DragOver, documentEventHandler
                RemoveHandler h.Drag, dragStartEventHandler
                RemoveHandler h.DragEnd, dragEndEventHandler

                Marshal.ReleaseComObject(h.DomElement)
            Next

            If Not lastDocument Is Nothing Then Marshal.ReleaseComObject(lastDocument)

            lastDocument = br.Document.DomDocument

            dragElements.Clear()

            ' Setup failures are swallowed so the completion notification below is still posted.
            Try
                SetupDragDropDetection(br, dragElements, documentEventHandler, dragStartEventHandler, dragEndEventHandler)
            Catch
            End Try

        End If
        ' Posted whether or not the sender was a WebBrowser.
        If NotifyHandle <> 0 Then
            PostMessage(NotifyHandle, WM_USER, 0, eEVENT_PROCESSING.eEVENT_DOCUMENTCOMPLETED)
        End If
    End Sub
    Private Sub SetupDragDropDetection(br As WebBrowser, dragElements As List(Of HtmlElement), ev1 As HtmlElementEventHandler, ev2 As HtmlElementEventHandler, ev3 As HtmlElementEventHandler)
        SetupDragDropDetection(br.Document.Window, dragElements, ev1, ev2, ev3)
    End Sub
    Private Sub SetupDragDropDetection(window As HtmlWindow, dragElements As List(Of HtmlElement), ev1 As HtmlElementEventHandler, ev2 As HtmlElementEventHandler, ev3 As HtmlElementEventHandler)
        ' Frames are walked recursively, so the root HTML element of every nested frame whose
        ' document can be read gets the drag handlers.
        For Each frm As HtmlWindow In window.Frames
            ' A frame from another domain throws UnauthorizedAccessException on access; it is
            ' skipped and the remaining frames are still walked.
            Try
                SetupDragDropDetection(frm, dragElements, ev1, ev2, ev3)
            Catch ex As UnauthorizedAccessException
            End Try
        Next

        ' After the child frames, this window's own root element is registered.
        For Each e As HtmlElement In window.Document.GetElementsByTagName("HTML")
            SetupDragDropDetection(e, dragElements, ev1, ev2, ev3)
        Next
    End Sub
    ''' <summary>
    ''' Records the element so DocumentCompleted can later detach these same handlers and release
    ''' it.
    ''' </summary>
    Private Sub SetupDragDropDetection(element As HtmlElement, dragElements As List(Of HtmlElement), ev1 As HtmlElementEventHandler, ev2 As HtmlElementEventHandler, ev3 As HtmlElementEventHandler)
        dragElements.Add(element)
        AddHandler element.DragOver, ev1
        AddHandler element.Drag, ev2
        AddHandler element.DragEnd, ev3
    End Sub
    ''' <summary>
    ''' Runs one DOM operation chosen by saction, with arg1 and arg2 meaning what the enum member
    ''' name says for that case, and puts any result into tempobj.data_return. Returns False with
    ''' the error copied into tempobj when the operation throws, otherwise True.
    ''' </summary>
    Public Function WebCommand(ByRef tempobj As SerialObject, ByVal saction As WebControlConsts.eFRAMES_PROCESSING, ByVal arg1 As Object, ByVal arg2 As Object) As Boolean
        Try
            Select Case saction
                Case WebControlConsts.eFRAMES_PROCESSING.eDocument_Navigate_Frame
                    ' Queues the URL and blanks the detail frame. The Navigated handler then sees
                    ' about:blank and passes the URL to the page's navigateUrl script, falling
                    ' back to loading it into listframe directly.
                    WebBrowser1.Stop()
                    Dim domDocument = WebBrowser1.Document.DomDocument 'in case of listframe.src = url lost the documentation of the containing frame
                    queueNavigationForListFrameUrl = arg1
                    Dim listFrameSrc = domDocument.GetElementById("listframe").src
                    domDocument.GetElementById("detailframe").src = "about:blank"
                    Marshal.ReleaseComObject(domDocument)
                ' InvokeScript calls the page function named by arg1 with no arguments; both the
                ' plain and the _with_Return codes store its result.
                Case WebControlConsts.eFRAMES_PROCESSING.eDocument_DomDocument_InvokeScript_arg1, WebControlConsts.eFRAMES_PROCESSING.eDocument_DomDocument_InvokeScript_arg1_with_Return
                    tempobj.data_return = WebBrowser1.Document.InvokeScript(arg1)
                Case WebControlConsts.eFRAMES_PROCESSING.eDocument_Window_DomWindow_execScript_arg1, WebControlConsts.eFRAMES_PROCESSING.eDocument_Window_DomWindow_execScript_arg1_with_Return
                    'argument content differs from the InvokeScript
                    tempobj.data_return = WebBrowser1.Document.Window.DomWindow.execScript(arg1)
                Case WebControlConsts.eFRAMES_PROCESSING.eDocument_Write_arg1
                    WebBrowser1.Document.Write(arg1)
                Case WebControlConsts.eFRAMES_PROCESSING.eDocument_DomDocument_frames_arg1_document_body_innerHtml_arg2
                    ' Only the frame names "list" and "detailframe" are handled; any other name
                    ' does nothing and still returns True.
                    Select Case CStr(arg1)
                        Case "list"
                            WebBrowser1.Document.DomDocument.frames("list").document.body.innerHTML = arg2
                        Case "detailframe"
                            WebBrowser1.Document.DomDocument.frames("detailframe").document.body.innerHTML = arg2
                    End Select
                    Return True
                Case WebControlConsts.eFRAMES_PROCESSING.eDocument_DomDocument_frames_arg1_document_location_href_set_arg2
                    Select Case CStr(arg1)
                        Case "list"
                            WebBrowser1.Document.DomDocument.frames("list").document.location.href = arg2
                        Case "detailframe"
                            WebBrowser1.Document.DomDocument.frames("detailframe").document.location.href = arg2
                    End Select
                Case WebControlConsts.eFRAMES_PROCESSING.eDocument_DomDocument_frames_arg1_document_location_href_get
                    Select Case CStr(arg1)
                        Case "list"
                            tempobj.data_return = CStr(WebBrowser1.Document.DomDocument.frames("list").document.location.href)
                        Case "detailframe"
                            tempobj.data_return = CStr(WebBrowser1.Document.DomDocument.frames("detailframe").document.location.href)
                    End Select
                Case WebControlConsts.eFRAMES_PROCESSING.eDocument_DomDocument_GetElementById_arg1_innerHtml_arg2
                    WebBrowser1.Document.DomDocument.GetElementById(arg1).innerHtml = arg2
                Case WebControlConsts.eFRAMES_PROCESSING.eDocument_DomDocument_GetElementById_arg1_style_display_arg2
                    WebBrowser1.Document.DomDocument.GetElementById(arg1).style.display = arg2
                Case WebControlConsts.eFRAMES_PROCESSING.eDocument_DomDocument_GetElementById_arg1_src_arg2
                    WebBrowser1.Document.DomDocument.GetElementById(arg1).src = arg2
                Case WebControlConsts.eFRAMES_PROCESSING.eDocument_Title_set_arg1
                    ' Compared first so the title is written only when it actually changes.
                    If WebBrowser1.Document.Title <> arg1 Then WebBrowser1.Document.Title = arg1
                Case WebControlConsts.eFRAMES_PROCESSING.eDocument_Title_get
                    tempobj.data_return = WebBrowser1.Document.Title
                Case WebControlConsts.eFRAMES_PROCESSING.eBody_GetAttribute_arg1
                    tempobj.data_return = WebBrowser1.Document.Body.GetAttribute(arg1)
                Case WebControlConsts.eFRAMES_PROCESSING.eBody_SetAttribute_arg1_arg2
                    WebBrowser1.Document.Body.SetAttribute(arg1, arg2)
            End Select
        Catch ex As Exception
            tempobj.ErrorNumber = Err.Number
            tempobj.ErrorDesc = Err.Description
            Return False
        End Try
        Return True
    End Function
    Private Sub WebBrowser1_DocumentTitleChanged(sender As Object, e As EventArgs) Handles WebBrowser1.DocumentTitleChanged
        Try
            If NotifyHandle <> 0 Then
                PostMessage(NotifyHandle, WM_USER, 0, eEVENT_PROCESSING.eEVENT_DOCUMENTTITLECHANGED)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Tells whether the page has a document with a body, which the DOM commands in WebCommand rely
    ''' on; before anything has loaded, Document is Nothing and this returns False.
    ''' </summary>
    Public Function isDocumentValid() As Boolean
        If WebBrowser1.Document IsNot Nothing AndAlso WebBrowser1.Document.Body IsNot Nothing Then
            Return True
        Else
            Return False
        End If
    End Function
    Private Sub WebBrowser1_Navigated(sender As Object, e As WebBrowserNavigatedEventArgs) Handles WebBrowser1.Navigated
        Try
            ' Runs only while a list-frame URL is queued; the queue is cleared on the first
            ' Navigated event, whether or not its URL contains about:blank.
            If Len(queueNavigationForListFrameUrl) > 0 Then
                If InStr(1, e.Url.OriginalString, "about:blank", vbTextCompare) > 0 Then
                    Dim domDocument = WebBrowser1.Document.DomDocument
                    Dim isValid As Integer
                    Try
                        ' Val turns the script's return into a number: "1" gives 1 and the page's
                        ' own navigation is accepted, while "0" or non-numeric text gives 0, as
                        ' does a script that throws.
                        isValid = Val(WebBrowser1.Document.InvokeScript("navigateUrl", {queueNavigationForListFrameUrl}))
                    Catch
                        isValid = 0
                    End Try
                    'lost the documentation of the containing frame
                    If isValid < 1 Then 'directory listing error error
                        domDocument.frames("list").document.body.innerHTML = "" 'reset the document body if the location is about:blank
                        ' Fallback path: shows a loading message, calls the page's showList, hides
                        ' the detail cell and points listframe straight at the queued URL.
                        domDocument.GetElementById("tdlist").innerHtml = "Loading..."
                        WebBrowser1.Document.InvokeScript("showList")
                        domDocument.GetElementById("tddetail").style.display = "none"
                        domDocument.GetElementById("listframe").src = queueNavigationForListFrameUrl
                    End If
                    ' Releases the DOM document wrapper taken above.
                    Marshal.ReleaseComObject(domDocument)
                End If
                queueNavigationForListFrameUrl = ""
            End If
        Catch ex As Exception
            ' Errors here are shown to the user rather than logged, and the navigated notification
            ' below is still posted.
            MsgBox(Err.Description)
        End Try
        If NotifyHandle <> 0 Then
            PostMessage(NotifyHandle, WM_USER, 0, eEVENT_PROCESSING.eEVENT_NAVIGATED)
        End If
    End Sub
    ''' <summary>
    ''' Shared by every registered root element. A drag over the page that did not begin inside it
    ''' stops bubbling and posts a drag-enter notification; drags started within the page are left
    ''' alone.
    ''' </summary>
    Private Sub WebBrowser1_DragOver(sender As Object, e As HtmlElementEventArgs)
        If Not isDraggingBrowserElement Then
            e.BubbleEvent = False
            If NotifyHandle <> IntPtr.Zero Then
                PostMessage(NotifyHandle, WM_USER, 0, eEVENT_PROCESSING.eEVENT_DRAGENTER)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Raised on the source element during an in-page drag; the flag stays set until DragEnd clears
    ''' it.
    ''' </summary>
    Private Sub WebBrowser1_DragStart(sender As Object, e As HtmlElementEventArgs)
        isDraggingBrowserElement = True
    End Sub

    Private Sub WebBrowser1_DragEnd(sender As Object, e As HtmlElementEventArgs)
        isDraggingBrowserElement = False
    End Sub
End Class

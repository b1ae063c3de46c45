' Wraps the data object of a drag-and-drop so that Outlook selections, dropped files and virtual
' file contents can be turned into attachment records and mail summaries. It also supplies a label
' control that hands such drops to its subscriber. DragDropData decides once, from the data
' object's formats, whether the drop came from Outlook. If it did, the instance captures the
' active explorer and its selection at construction, and every later query enumerates that cached
' selection. Each query (status, attachments, email info) computes its result on the first call
' and returns it again afterward for the same instance. The control raises its drop event through
' a UI dispatcher whose callback clears the Outlook selection and disposes the DragDropData, and
' EndAsync also disposes it before refreshing the pane.
Imports System.Data.SqlClient
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Word = Microsoft.Office.Interop.Word

Imports <xmlns:wdml="http://schemas.microsoft.com/office/word/2003/wordml">
Imports System.Data.Common
Imports System.Xml.Serialization

Public Class DragDropData
    Implements IDisposable

    ''' <summary>
    ''' Size ceiling in bytes (20 × 1024 × 1024) applied to every attachment candidate. Items of
    ''' zero bytes or larger than this are dropped silently rather than reported.
    ''' </summary>
    Private Const MAX_ATTACHMENT_SIZE As Integer = 20971520
    Public ReadOnly data As IDataObject
    Public Sub New(ByVal data As IDataObject)
        Me.data = data
        ' Reading the property here fetches and caches the explorer and its selection as of the
        ' drop, instead of on the first later query.
        Dim tmp = outlookSelection
    End Sub
    Public ReadOnly Property isOutlookItemDrag As Boolean
        Get
            ' Static locals in an instance member are kept per instance, so the format test runs
            ' once per DragDropData and later calls reuse its answer.
            Static testResult As Boolean = False
            Static FirstTime As Boolean = True
            If FirstTime Then
                FirstTime = False
                ' The presence of this custom format is the sole test for an Outlook item drag.
                ' File drops and virtual file drops lack it and take the other branches of
                ' GetAttachments.
                testResult = data.GetDataPresent("RenPrivateSourceFolder")
            End If
            Return testResult
        End Get
    End Property

    Private _outlookExplorer As Outlook.Explorer = Nothing
    Public ReadOnly Property outlookExplorer() As Outlook.Explorer
        Get
            If isOutlookItemDrag Then
                If _outlookExplorer Is Nothing Then
                    ' Fetched at most once, and never for drags that are not from Outlook.
                    _outlookExplorer = Globals.OlApp.ActiveExplorer()
                End If
                Return _outlookExplorer
            End If
            Return Nothing
        End Get
    End Property
    Private _outlookSelection As Outlook.Selection = Nothing
    Public ReadOnly Property outlookSelection() As Outlook.Selection
        Get
            If isOutlookItemDrag Then
                If _outlookSelection Is Nothing Then
                    Dim explorer = outlookExplorer
                    If explorer IsNot Nothing Then
                        ' If no explorer is active, _outlookSelection stays Nothing and the next
                        ' read tries again.
                        _outlookSelection = explorer.Selection()
                    End If
                End If
                Return _outlookSelection
            End If
            Return Nothing
        End Get
    End Property

    Public Enum eDragItemStatus
        ALL_PROCESSABLE
        SOME_PROCESSABLE
        NONE_PROCESSABLE
    End Enum
    Public ReadOnly Property DragItemStatus As eDragItemStatus
        Get
            ' Mail and contact items count as processable and everything else does not. A
            ' selection of three mail items and one appointment gives SOME_PROCESSABLE, and only
            ' appointments gives NONE_PROCESSABLE. A drag not from Outlook, or an empty selection,
            ' keeps the default ALL_PROCESSABLE.
            Static TestResult As eDragItemStatus = eDragItemStatus.ALL_PROCESSABLE
            Static FirstTime As Boolean = True
            If FirstTime Then
                FirstTime = False
                If isOutlookItemDrag Then
                    Dim MailItemCount = 0
                    Dim UnProcessableCount = 0
                    For Each p In outlookSelection

                        If (TypeOf p Is Outlook.MailItem OrElse TypeOf p Is Outlook.ContactItem) Then
                            MailItemCount += 1
                        Else
                            UnProcessableCount += 1
                        End If
                        ' Each item wrapper is released once it is classified. GetAttachments and
                        ' GetEmailInfo enumerate the selection again and get their own wrappers.
                        Extensions.ReleaseComWrapper(p)
                    Next
                    If (UnProcessableCount > 0) Then
                        If MailItemCount = 0 Then
                            TestResult = eDragItemStatus.NONE_PROCESSABLE
                        Else
                            TestResult = eDragItemStatus.SOME_PROCESSABLE
                        End If
                    End If
                End If
            End If
            Return TestResult
        End Get
    End Property
    ''' <summary>
    ''' Does nothing when no explorer was captured, which is always the case for drags not from
    ''' Outlook. COM errors are logged and swallowed so drop handling continues.
    ''' </summary>
    Public Sub ClearOutlookSelection()
        Try
            If _outlookExplorer IsNot Nothing Then
                If Globals.OutlookVersion >= OUTLOOK_VERSION.OUTLOOK2010 Then
                    _outlookExplorer.ClearSelection()
                Else
                    'well this seems redundant but for versions of outlook < 2010 selection clearing doesn't seem to happen until you do this next line.
                    '    this could also be done using clearSelection api calls to 'user32.dll'.  However I won't bother since this is only occuring if (a) user has attachments 
                    '   on an email during the send; (b) large attachments on additional emails are dragged and dropped; or (c) large attachments are present on contact
                    '   and user indicated they want those selected when dropping the contact.  In such cases, the drag and drop processing proceeds and raises this 
                    '   Selection Changed event that if left in place would invoke the outlook mail send process without having actually the attachments attached to the 
                    '   ... TBC'd mailing.
                    If _outlookSelection IsNot Nothing Then
                        ' Iterates the cached selection object rather than reading
                        ' explorer.Selection again.
                        For Each p In _outlookSelection
                            _outlookExplorer.RemoveFromSelection(p)
                        Next
                    End If
                End If
            End If
        Catch ex As System.Exception
            Error_Logging.Log_Error("")
        End Try
    End Sub

    Private disposedValue As Boolean

    ''' <summary>
    ''' Releases only the two COM wrappers held by this instance, selection before explorer. The
    ''' instance is then marked disposed, so a second call does nothing; the dispatch callback and
    ''' EndAsync can both call it.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
                If _outlookSelection IsNot Nothing Then
                    Extensions.ReleaseComWrapper(_outlookSelection)
                    _outlookSelection = Nothing
                End If
                If _outlookExplorer IsNot Nothing Then
                    Extensions.ReleaseComWrapper(_outlookExplorer)
                    _outlookExplorer = Nothing
                End If
            End If

            disposedValue = True
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code. Put cleanup code in 'Dispose(disposing As Boolean)' method
        Dispose(disposing:=True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' FilePath is a real disk path only for dropped files. For Outlook and virtual-file items it
    ''' is a bare file name, and their bytes are supplied up front, so FileData never reads disk for
    ''' them.
    ''' </summary>
    Public Class AttachmentData

        Public ReadOnly Property FilePath As String
        Public ReadOnly Property FileName As String
            Get
                Return IO.Path.GetFileName(FilePath)
            End Get
        End Property
        ''' <summary>
        ''' Size reported when the item is created (attachment size, file length or stream length);
        ''' it is not checked against FileData.
        ''' </summary>
        Public ReadOnly Property FileSize As Integer
        Private _FileData() As Byte = Nothing
        Public ReadOnly Property FileData As Byte()
            Get
                If Me._FileData Is Nothing Then
                    Try
                        ' A failed read is logged and leaves the cache empty. Callers get
                        ' Nothing, and every later access tries the read again.
                        Me._FileData = IO.File.ReadAllBytes(Me.FilePath)
                    Catch ex As System.Exception
                        Error_Logging.Log_Error("")
                    End Try
                End If
                Return Me._FileData
            End Get
        End Property

        Public Property checkmarkByDefault As Boolean

        Public Sub New(FilePath As String, FileSize As Integer, Optional FileData() As Byte = Nothing, Optional checkmarkByDefault As Boolean = False)
            Me.FilePath = FilePath
            Me.FileSize = FileSize
            ' With no bytes given, _FileData stays Nothing and the FileData getter loads the file
            ' lazily from FilePath.
            If FileData IsNot Nothing Then
                Me._FileData = FileData
            End If
            Me.checkmarkByDefault = checkmarkByDefault
        End Sub
    End Class
    ''' <summary>
    ''' Builds the candidate list once per instance. For Outlook drags it walks the selection under
    ''' a cancellable progress meter. Each mail is added as an .eml file plus its attachments, and
    ''' each directly dragged attachment is added on its own. Otherwise it reads dropped file paths
    ''' or virtual file contents.
    ''' </summary>
    Public Function GetAttachments() As List(Of AttachmentData)
        Static AttachmentList As New List(Of AttachmentData)
        Static FirstTime As Boolean = True

        If FirstTime Then
            FirstTime = False
            If isOutlookItemDrag Then
                Using frm As New frmMeter(True)
                    Dim LoopCounter = 1
                    Dim LoopMax = outlookSelection.Count
                    ' One past the item count, so the final MeterUpdate(LoopMax + 1) marks
                    ' completion; for 4 items the meter goes 1, 2, 3, 4, then 5.
                    frm.MeterMaximum = LoopMax + 1
                    For Each p In outlookSelection
                        frm.Text = "Processing Email " & LoopCounter & " of " & LoopMax & "..."
                        frm.MeterUpdate(LoopCounter)
                        If frm.ProcessCancelled Then Exit For

                        If TypeOf p Is Outlook.MailItem Then
                            Dim olItm As Outlook.MailItem = CType(p, Outlook.MailItem)
                            Dim oAttachments = olItm.Attachments
                            Dim vData = Outlook_Specific.ToRFC822(olItm)
                            ' UBound is the last index, so the byte length is UBound + 1. An empty
                            ' array (UBound -1), a single byte (UBound 0) or anything over the
                            ' ceiling is skipped. For a 5000-byte message UBound is 4999 and
                            ' FileSize is 5000.
                            If UBound(vData) > 0 AndAlso (UBound(vData) + 1) <= MAX_ATTACHMENT_SIZE Then
                                ' The .eml copy starts checked only when the mail has no
                                ' attachments of its own.
                                AttachmentList.Add(New AttachmentData(olItm.Subject.CleanFilename() & ".eml",
                                                          UBound(vData) + 1,
                                                          vData,
                                                           oAttachments.Count = 0))
                            End If


                            For Each att As Outlook.Attachment In oAttachments
                                ' Cancelling ends this attachment loop here, and the outer loop
                                ' stops at its check on the next item.
                                If frm.ProcessCancelled Then Exit For

                                Using ola As New Outlook_Attachment(att, True)
                                    If ola.Attachment.Size > 0 AndAlso ola.Attachment.Size <= MAX_ATTACHMENT_SIZE Then
                                        Dim checkByDefault As Boolean = False
                                        ' The extension is compared in upper case, so "Report.pdf"
                                        ' and "REPORT.PDF" both start checked; other types start
                                        ' unchecked.
                                        Dim ext As String = UCase(System.IO.Path.GetExtension(ola.attachment_filename))
                                        Select Case ext
                                            Case ".DOC", ".DOCX", ".PDF"
                                                checkByDefault = True
                                            Case Else
                                        End Select
                                        AttachmentList.Add(New AttachmentData(ola.attachment_filename, ola.Attachment.Size, ola.attachment_data, checkByDefault))
                                    End If
                                End Using
                            Next
                            Extensions.ReleaseComWrapper(oAttachments)
                        ElseIf TypeOf p Is Outlook.Attachment Then
                            ' An attachment dragged on its own always starts checked.
                            Using ola As New Outlook_Attachment(p, True)
                                If ola.Attachment.Size > 0 AndAlso ola.Attachment.Size <= MAX_ATTACHMENT_SIZE Then
                                    AttachmentList.Add(New AttachmentData(ola.attachment_filename, ola.Attachment.Size, ola.attachment_data, True))
                                End If
                            End Using
                        End If
                        ' Released for every item, including types that are neither mail nor
                        ' attachment and are skipped.
                        Extensions.releasecomwrapper(p)
                        LoopCounter += 1
                    Next
                    frm.MeterUpdate(LoopMax + 1)
                    If frm.ProcessCancelled Then
                        ' Resetting FirstTime and replacing the list discards anything gathered
                        ' before cancelling, and lets a later call run the whole scan again.
                        FirstTime = True
                        AttachmentList = New List(Of AttachmentData)
                        Return AttachmentList
                    End If
                End Using
            Else
                If (data.GetDataPresent(DataFormats.FileDrop, False)) Then
                    For Each filename As String In data.GetData(DataFormats.FileDrop, False)
                        Dim fi = New System.IO.FileInfo(filename)
                        If fi.Length > 0 AndAlso fi.Length <= MAX_ATTACHMENT_SIZE Then

                            ' No bytes are passed, so the file is read only on first FileData
                            ' access, and these items start unchecked. fi.Length is a Long, but
                            ' the size check keeps it within Integer range.
                            AttachmentList.Add(New AttachmentData(filename, fi.Length))
                        End If
                    Next
                ElseIf (data.GetDataPresent("FileGroupDescriptorW", False)) Then
                    ' Descriptor entry i names the file whose bytes come from the FileContents
                    ' stream at the same index i.
                    Dim outlookData = New OutlookDataObject(data)
                    Dim fileDescriptor = CType(outlookData.GetData("FileGroupDescriptorW"), String())
                    For i = 0 To UBound(fileDescriptor)
                        ' A failure on one entry is logged and skipped, so the remaining entries
                        ' are still collected.
                        Try
                            Using s As System.IO.MemoryStream = outlookData.GetData("FileContents", i)
                                If s.Length > 0 AndAlso s.Length <= MAX_ATTACHMENT_SIZE Then
                                    AttachmentList.Add(New AttachmentData(fileDescriptor(i), s.Length, s.ToArray, True))
                                End If
                                s.Close()
                            End Using
                        Catch ex As Exception
                            Error_Logging.Log_Error("")
                        End Try

                    Next
                End If
            End If
        End If
        Return AttachmentList
    End Function


    ''' <summary>
    ''' Holds one mail's addresses, subject, body, direction and received time; Headers is filled
    ''' only when CampaignId is set.
    ''' </summary>
    Public Class EmailInfo
        Public FromAddress As String
        Public ToAddress As String
        Public CCAddress As String
        Public BCCAddress As String
        Public Subject As String
        Public DirectionOutgoing As Boolean
        Public ReceivedTime As Date
        Public Body As String
        Public CampaignId As String
        Public Headers As String
        Public Sub New()

        End Sub
    End Class
    ''' <summary>
    ''' Returns Nothing for drags not from Outlook. For an Outlook drag it returns one entry per
    ''' mail item in the selection; other item types are skipped but still released. The list is
    ''' built once per instance.
    ''' </summary>
    Public Function GetEmailInfo() As List(Of EmailInfo)
        Static EmailInfoList As List(Of EmailInfo) = Nothing
        Static FirstTime As Boolean = True

        If FirstTime Then
            FirstTime = False
            If isOutlookItemDrag Then
                EmailInfoList = New List(Of EmailInfo)
                For Each p In outlookSelection
                    If TypeOf p Is Outlook.MailItem Then
                        Using mc = New MailComposer(CType(p, Outlook.MailItem), False, False)
                            Dim EmailInfoItm As New EmailInfo
                            EmailInfoItm.Subject = mc.Subject
                            EmailInfoItm.Body = mc.Body
                            EmailInfoItm.FromAddress = mc.From
                            EmailInfoItm.ToAddress = mc.To
                            EmailInfoItm.CCAddress = mc.CC
                            EmailInfoItm.BCCAddress = mc.BCC
                            EmailInfoItm.ReceivedTime = mc.oMail.ReceivedTime
                            EmailInfoItm.DirectionOutgoing = (mc.Direction = MailComposer.eMAIL_DIRECTION.OUTGOING)
                            EmailInfoItm.CampaignId = mc.CampaignID
                            ' Len of Nothing is 0, so a missing campaign id and an empty one both
                            ' leave Headers as Nothing.
                            If Len(EmailInfoItm.CampaignId) > 0 Then
                                EmailInfoItm.Headers = mc.Headers
                            End If

                            EmailInfoList.Add(EmailInfoItm)

                        End Using
                    End If
                    Extensions.releasecomwrapper(p)
                Next
            End If
        End If
        Return EmailInfoList
    End Function
End Class
''' <summary>
''' Label used as a drop target that draws a dashed border and carries an allowed source kind, an
''' associated id and a global flag for whoever handles its drops.
''' </summary>
Public Class TALVINORDragDropControl
    Inherits Label
    Public Enum DragDropSource
        ALL
        EMAIL
        ATTACHMENT
    End Enum
    Public Property AllowedDragDropSource As DragDropSource
    Public Property Associated_Id As String
    Public Property isGlobalAction As Boolean
    Public Class DragDropDataEventArgs
        Inherits EventArgs
        Public ReadOnly Property ddd As DragDropData
        Public ReadOnly Property caption As String
        ''' <summary>
        ''' Associated_Id is a read-only field while ddd and caption are properties; all three are
        ''' fixed at construction.
        ''' </summary>
        Public ReadOnly Associated_Id As String
        Public Sub New(ddd As DragDropData, caption As String, Associated_Id As String)
            Me.ddd = ddd
            Me.caption = caption
            Me.Associated_Id = Associated_Id
        End Sub
    End Class

    Private eventList As New List(Of EventHandler(Of DragDropDataEventArgs))
    Public Custom Event TALVINORDrop As EventHandler(Of DragDropDataEventArgs)
        AddHandler(value As EventHandler(Of DragDropDataEventArgs))
            ' Only the first subscriber is stored; further AddHandler calls are ignored while one
            ' is registered, so a second form cannot also receive TALVINORDrop until the first is
            ' removed.
            If eventList.Count = 0 Then
                eventList.Add(value)
            End If
        End AddHandler
        RemoveHandler(value As EventHandler(Of DragDropDataEventArgs))
            eventList.Remove(value)
        End RemoveHandler
        RaiseEvent(sender As Object, value As DragDropDataEventArgs)
            Try
                For Each handler In eventList
                    For Each d As [Delegate] In handler.GetInvocationList()
                        UI_Proxy.UI_Dispatch.InvokeNoWaitWithCallback(handler.Target, d,
                                                                      Sub(ddd As DragDropData)
                                                                          ddd.ClearOutlookSelection()
                                                                          ddd.Dispose()
                                                                      End Sub,
                                                                      value.ddd, New Object() {sender, value})
                    Next
                Next
            Catch ex As Exception
                Error_Logging.Log_Error("")
            End Try
        End RaiseEvent
    End Event

    ''' <summary>
    ''' Completion routine for an asynchronous delegate call. The IAsyncResult must be a remoting
    ''' AsyncResult whose AsyncDelegate is the drop handler and whose AsyncState, if set, is the
    ''' DragDropData. Disposing before EndInvoke releases the data even when EndInvoke rethrows the
    ''' handler's exception, which is then logged.
    ''' </summary>
    Public Sub EndAsync(ByVal ar As IAsyncResult)
        Try
            Dim result = CType(ar, Runtime.Remoting.Messaging.AsyncResult)
            Dim ev = CType(result.AsyncDelegate, EventHandler(Of DragDropDataEventArgs))
            Dim ddd = ar.AsyncState
            If ddd IsNot Nothing Then
                DirectCast(ddd, DragDropData).Dispose()
            End If
            ev.EndInvoke(ar)
            ' The pane is reloaded only while the application is not terminating.
            If Globals.isTerminating = False Then
                'update status pane (ie handle the possibility that some relationships require future processing and thus user status has changed)
                Globals.TALVINORPane.WebBrowser1.WebCommand(WebControlConsts.eFRAMES_PROCESSING.reload_current_active_frame, "ReloadActiveFrame", "")
            End If
        Catch ex As Exception
            Error_Logging.Log_Error("")
        End Try
    End Sub
    ''' <summary>
    ''' The caption is the label's current text, so the handler sees what the label shows at drop
    ''' time.
    ''' </summary>
    Public Sub RaiseTALVINORDrop(ddd As DragDropData)
        RaiseEvent TALVINORDrop(Me, New DragDropDataEventArgs(ddd, Me.Text, Me.Associated_Id))
    End Sub
    Protected Overrides Sub OnPaint(e As PaintEventArgs)

        MyBase.OnPaint(e)
        Using pen = New Pen(Color.LightGray)

            ' GDI+ scales dash lengths by the pen width, so with width 6 the pattern {2, 1, 2, 1}
            ' draws 12-pixel dashes with 6-pixel gaps.
            pen.Width = 6
            pen.DashCap = Drawing2D.DashCap.Flat
            pen.DashPattern = New Single() {2, 1, 2, 1}
            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.None
            Dim r = ClientRectangle
            ' DrawRectangle draws the far edges at X + Width and Y + Height, so shrinking by 2
            ' pulls the right and bottom lines two pixels inside the client area.
            r.Width -= 2
            r.Height -= 2
            e.Graphics.DrawRectangle(pen, r)
        End Using
    End Sub
End Class

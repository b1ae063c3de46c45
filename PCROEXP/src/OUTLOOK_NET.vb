' A user control that takes text commands from its host, acts on the mail folder tree and contact
' and calendar records, and runs account syncs. Dispatch_Message matches each command
' case-insensitively and routes its string arguments. Record commands run on worker threads that
' the caller waits on while keeping the UI responsive. SYNCINIT stores the user, id, base URL and
' token in private fields, and SYNCCONTACTS and SYNCEVENTS read them, so it has to arrive first.
' There is also an HTTP helper, folder lookup by path, layout code and a sync button that starts a
' background job.
Imports System.Threading
Imports System.Text
Imports System.Web
Imports System.Runtime.InteropServices
Imports briveRen

Partial Public Class OUTLOOK
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' These four fields are written only by Google_Sync_Init and read by SyncContacts and
    ''' SyncEvents. Until that init runs they hold Nothing.
    ''' </summary>
    Private googleuser As String
    Private googlepcrid As String
    Private googlebaseurl As String
    Private googleauthtoken As String


    ''' <summary>
    ''' This is the late-bound host object. Error_Log forwards messages to it when it is set.
    ''' </summary>
    Public Opener As Object

    ''' <summary>
    ''' The fields are declared in left, top, right, bottom order. Structures default to sequential
    ''' layout, so this order sets how the fields sit in memory.
    ''' </summary>
    Public Structure RECT
        Dim Left As Integer
        Dim Top As Integer
        Dim Right As Integer
        Dim Bottom As Integer
    End Structure

    ''' <summary>
    ''' Chooses POST when sPostData is non-empty and GET otherwise. It polls until the request
    ''' finishes, then joins 4096-size chunks until an empty chunk comes back. The text is returned
    ''' raw, headers included.
    ''' </summary>
    Public Function Send2ASP(ByVal sURL As String, ByVal sPostData As String, Optional ByVal headers As String = "", Optional ByRef lngTime2Wait As Integer = 60) As String
        ' posts to sURL and retrieves returned data. Does NO processing on the data received
        Dim sTempBuff As String
        Dim sBuff As New System.Text.StringBuilder
        Dim mypcrINET As New talvinorINET

        ' Cancel runs before the request so the object starts idle, and again after reading so the
        ' connection is closed.
        mypcrINET.Cancel()
        mypcrINET.RequestTimeout = lngTime2Wait

        ' A stored cookie is base64-decoded and appended as one more header line. A CRLF goes in
        ' first only when other headers are already present.
        If Not Len(Me.cookie) = 0 Then headers &= If(Len(headers) > 0, vbCrLf, "") & "cookie: " & DecodeBase64(Me.cookie)
        mypcrINET.Execute(sURL, If(Len(sPostData) > 0, "POST", "GET"), UTF16ToUTF8(sPostData, CP_UTF8), headers)
        ' Pumping messages here keeps the UI responsive during the wait. The 10 ms sleep keeps the
        ' loop from spinning the CPU.
        Do While mypcrINET.StillExecuting
            Application.DoEvents()
            System.Threading.Thread.Sleep(10) ' wait a bit
        Loop
        Do
            sTempBuff = mypcrINET.GetChunk(4096, talvinorINET.eRETURN_TYPES.eUTF8)
            If sTempBuff.Length = 0 Then Exit Do
            sBuff.Append(sTempBuff)
            System.Threading.Thread.Sleep(1) ' give server a chance if necessary
        Loop
        Send2ASP = sBuff.ToString          '6/20/14   In pcrlinkage, we need to see the cookies and all

        mypcrINET.Cancel()        '5/14/16 clear out the connection, no new puts
        Return Send2ASP
    End Function

    ''' <summary>
    ''' Any action not listed is silently ignored. Most actions use only data_arg1; the sync actions
    ''' take four or five arguments.
    ''' </summary>
    Public Function Dispatch_Message(ByVal tempobj As SerialObject)
        ' process the message sent to the com object and remember that it is not case sensitive
        ' get case uppercase
        Select Case UCase(tempobj.h_action)
            Case "SETBASEURL"
                BaseURL = tempobj.data_arg1
            Case "DATABASEID"
                Me.DatabaseId = tempobj.data_arg1
            Case "USERNAME"
                Me.UserName = tempobj.data_arg1
            Case "CREATEAPPOINTMENT"
                Me.Create_Appointment(tempobj.data_arg1)
            Case "CREATECONTACT"
                Me.Create_Contact(tempobj.data_arg1)
            Case "MOVEAPPOINTMENT"
                Me.Move_Appointment(tempobj.data_arg1)
            Case "REMOVEALARM"
                Me.Remove_Alarm(tempobj.data_arg1)
            Case "DELETECONTACT"
                Me.Delete_Contact(tempobj.data_arg1)
            Case "DELETEAPPOINTMENT"
                Me.Delete_Appointment(tempobj.data_arg1)
            Case "DESTROY"
                Me.Destroy()


            Case "SYNCINIT"
                Me.Google_Sync_Init(tempobj.data_arg1, tempobj.data_arg2, tempobj.data_arg3, tempobj.data_arg4)

            Case "SYNCCONTACTS"
                Me.SyncContacts(tempobj.data_arg1, tempobj.data_arg2, tempobj.data_arg3, tempobj.data_arg4)
            Case "SYNCEVENTS"
                Me.SyncEvents(tempobj.data_arg1, tempobj.data_arg2, tempobj.data_arg3, tempobj.data_arg4, tempobj.data_arg5)

        End Select

    End Function
    ''' <summary>
    ''' Selecting the last item scrolls the list to the newest message. DoEvents repaints it even
    ''' when long work is running on the UI thread.
    ''' </summary>
    Sub UpdateSyncStatus(ByVal msg As String)

        SyncStatus1.Items.Add(msg)
        SyncStatus1.SelectedIndex = SyncStatus1.Items.Count - 1
        Application.DoEvents()

    End Sub

    Private Sub TreeView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeView1.DoubleClick

    End Sub

    ''' <summary>
    ''' Expects a path with one leading backslash. For example, "\Top\Inbox" splits into "", "Top"
    ''' and "Inbox". Index 1 picks the root folder and each later part is looked up inside the
    ''' previous one. If any step fails, the whole result is Nothing.
    ''' </summary>
    Public Function OutlookFolderFromPath(ByVal folderpath As String)

        Dim fldrRoot
        fldrRoot = Nothing
        Dim sPath() As String
        sPath = Split(folderpath, "\")

        Dim i As Integer
        Dim bError As Integer
        Try
            fldrRoot = MyNameSpace.Folders.Item(sPath(1))
        Catch
            bError = 1
        End Try
        For i = 2 To UBound(sPath)
            Try
                fldrRoot = fldrRoot.Folders.Item(sPath(i))
            Catch
                bError = 1
            End Try
        Next
        If bError = 1 Then
            OutlookFolderFromPath = Nothing
        Else
            OutlookFolderFromPath = fldrRoot
        End If

    End Function


    ''' <summary>
    ''' On Error Resume Next lets collection and Dispose still run when termination raises an error.
    ''' </summary>
    Public Sub Destroy(Optional ByVal bgthread As Boolean = False)
        On Error Resume Next
        Me.UserControl_Terminate()

        'MEM_LEAK
        System.GC.Collect()
        System.GC.WaitForPendingFinalizers()
        Me.Dispose()

    End Sub

    ''' <summary>
    ''' The same pattern appears in the pusher methods below. A fresh OutlookPusher gets the XML,
    ''' then its method runs on a background STA thread. This thread loops on modShared.DoEvents
    ''' until that thread ends, so the call returns only when the work is done. The Try covers only
    ''' code on this thread; an exception raised inside the worker thread is not caught here.
    ''' </summary>
    Public Sub Create_Appointment(ByVal xmldata As String)
        Try
            Dim push As New OutlookPusher
            push.XMLData = xmldata
            Dim action As System.Threading.ThreadStart = New ThreadStart(AddressOf push.Create_Appointment)
            Dim thread As New Threading.Thread(action)
            ' The apartment state has to be set before Start. Setting it afterwards throws.
            thread.SetApartmentState(ApartmentState.STA)
            ' As a background thread, it won't keep the process alive after the main threads exit.
            thread.IsBackground = True
            thread.Start()

            Do While thread.IsAlive
                modShared.DoEvents(True, 0)
            Loop

        Catch

        End Try


    End Sub

    Public Sub Create_Contact(ByVal xmldata As String)
        Try

            'memleak
            Dim push As New OutlookPusher

            push.XMLData = xmldata
            Dim action As System.Threading.ThreadStart = New ThreadStart(AddressOf push.Create_Contact)
            Dim thread As New Threading.Thread(action)
            thread.SetApartmentState(ApartmentState.STA)
            thread.IsBackground = True
            thread.Start()

            Do While thread.IsAlive
                modShared.DoEvents(True, 0)
            Loop

        Catch
        End Try
    End Sub

    Public Sub Delete_Appointment(ByVal xmldata As String)
        Try

            Dim push As New OutlookPusher

            push.XMLData = xmldata
            Dim action As System.Threading.ThreadStart = New ThreadStart(AddressOf push.Delete_Appointment)
            Dim thread As New Threading.Thread(action)
            thread.SetApartmentState(ApartmentState.STA)
            thread.IsBackground = True
            thread.Start()

            Do While thread.IsAlive
                modShared.DoEvents(True, 0)
            Loop
        Catch

        End Try

    End Sub

    Public Sub Delete_Contact(ByVal xmldata As String)
        Try

            Dim push As New OutlookPusher

            push.XMLData = xmldata

            Dim action As System.Threading.ThreadStart = New ThreadStart(AddressOf push.Delete_Contact)
            Dim thread As New Threading.Thread(action)
            thread.SetApartmentState(ApartmentState.STA)
            thread.IsBackground = True
            thread.Start()

            Do While thread.IsAlive
                modShared.DoEvents(True, 0)
            Loop
        Catch

        End Try

    End Sub

    Public Sub Move_Appointment(ByVal xmldata As String)
        Try

            Dim push As New OutlookPusher

            push.XMLData = xmldata

            Dim action As System.Threading.ThreadStart = New ThreadStart(AddressOf push.Move_Appointment)
            Dim thread As New Threading.Thread(action)
            thread.SetApartmentState(ApartmentState.STA)
            thread.IsBackground = True
            thread.Start()

            Do While thread.IsAlive
                modShared.DoEvents(True, 0)
            Loop
        Catch

        End Try

    End Sub

    Public Sub Remove_Alarm(ByVal xmldata As String)
        Try

            Dim push As New OutlookPusher

            push.XMLData = xmldata

            Dim action As System.Threading.ThreadStart = New ThreadStart(AddressOf push.Remove_Alarm)
            Dim thread As New Threading.Thread(action)

            thread.SetApartmentState(ApartmentState.STA)

            'SetAppartmentstate returns void so you cant set it to value of thread
            thread.IsBackground = True


            thread.Start()

            Do While thread.IsAlive
                modShared.DoEvents(True, 0)
            Loop
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Only stores values for the later sync calls and always returns True.
    ''' </summary>
    Private Function Google_Sync_Init(ByVal username As String, ByVal pcrid As String, ByVal baseurl As String, ByVal token As String) As Boolean

        googleuser = username
        googlepcrid = pcrid
        googlebaseurl = baseurl
        googleauthtoken = token

        Return True
    End Function

    ''' <summary>
    ''' Checks the stored token before any work, and shows a message and returns early when it is
    ''' rejected. An empty minimumChangeDate becomes DateTime.MinValue. A date that won't parse
    ''' throws, which ends in the failure message box.
    ''' </summary>
    Private Function SyncContacts(ByVal groupLink As String, ByVal minimumChangeDate As String, ByVal rollupCode As String, ByVal selectedRollup As String) As Boolean
        Try

            Dim token As String = ""
            Dim syncObj = New TALVINORGoogle.Contacts(googleuser, googlepcrid, googlebaseurl)
            token = googleauthtoken

            If Not syncObj.IsTokenValid(token) Then
                MsgBox("Authorization is required to sync contacts!")
                Return False
            Else
                syncObj.SetAuthToken(token)
            End If

            Dim minDate As DateTime = DateTime.MinValue
            If Not String.IsNullOrEmpty(minimumChangeDate) Then
                minDate = DateTime.Parse(minimumChangeDate)
            End If
            syncObj.SyncContacts(groupLink, minDate, rollupCode, selectedRollup)
            MsgBox("Sync Complete", MsgBoxStyle.OkOnly, "PCRecruiter")
        Catch ex As Exception
            MsgBox("Contact sync failed: " & ex.Message, MsgBoxStyle.Exclamation, "PCRecruiter")
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Follows the same token check as SyncContacts. An empty minChangeDate defaults to 14 hours
    ''' before now, not to no limit. At 10:00, for example, the lower bound is 20:00 the previous
    ''' day.
    ''' </summary>
    Private Function SyncEvents(ByVal calendarLink As String, ByVal minChangeDate As String, ByVal timezone As String, ByVal location As String, ByVal description As String) As Boolean
        Try

            Dim token As String = ""
            Dim syncObj = New TALVINORGoogle.Calendar(googleuser, googlepcrid, googlebaseurl)

            token = googleauthtoken
            If Not syncObj.IsTokenValid(token) Then
                MsgBox("Authorization is required to sync calendar!")
                Return False
            End If
            syncObj.SetAuthToken(token)
            Dim minDate As DateTime = DateTime.MinValue
            If Not String.IsNullOrEmpty(minChangeDate) Then
                minDate = DateTime.Parse(minChangeDate)
            Else
                minDate = DateTime.Now.Subtract(New TimeSpan(14, 0, 0))
            End If

            syncObj.SyncEvents(calendarLink, minDate, timezone, location, description)
            MsgBox("Sync Complete", MsgBoxStyle.OkOnly, "PCRecruiter")
        Catch ex As Exception
            MsgBox("Calendar sync failed: " & ex.Message, MsgBoxStyle.Exclamation, "PCRecruiter")
        End Try
        Return False

    End Function

    'read registry for google authtoken
    Private Function GetExistingGoogleAuthToken() As String
        ' Reads the per-user application settings store and returns an empty string when no token
        ' has been saved.
        Return GetSetting("PCRecruiter", "GoogleSyncToken", "token", "")

    End Function

    'save token in registry
    Private Function WriteGoogleAuthToken(ByVal token As String) As String
        ' Returns the token it was given, unchanged, so a caller can save and use it in one
        ' expression.
        SaveSetting("PCRecruiter", "GoogleSyncToken", "token", token)


        Return token

    End Function

    Public Sub Error_Log(ByVal message As String)
        'write to the main log
        Try
            ' Opener is late-bound, so a host without Error_Log throws at run time. The empty
            ' Catch swallows that.
            If IsNothing(Opener) = False Then Opener.Error_Log(message)
        Catch

        End Try

    End Sub
    ''' <summary>
    ''' Both buttons sit 50 pixels above the bottom edge. At width 800, Sync Now goes at left 540
    ''' and Close at 670.
    ''' </summary>
    Public Sub ResizeControl(ByVal width As Integer, ByVal height As Integer)
        Try
            Me.Width = width
            Me.Height = height

            Me.OutlookSyncPanel.Width = width
            Me.OutlookSyncPanel.Height = height

            Me.btnSyncNow.Top = height - 50
            Me.btnSyncNow.Left = width - 260

            Me.btnClose.Top = height - 50
            Me.btnClose.Left = width - 130
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' With the exchange box checked, the user name gets "!!" plus the stored name, a dash and the
    ''' full name. For "jdoe" and "J Doe" that gives "!!jdoe-J Doe". A date that converts to 0 is
    ''' refused before any work begins.
    ''' </summary>
    Private Sub btnSyncNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSyncNow.Click

        On Error Resume Next
        Dim rdate As Date2 = New Date2
        If chExchange.Checked = True Then
            Me.UserName = "!!" & Me.m_UserName & "-" & Me.Fullname
        Else
            Me.UserName = Me.m_UserName
        End If

        SyncStatus1.Visible = True
        rdate.ToDate = Me.oText1.Text
        If rdate.ToDouble = 0.0 Then
            MsgBox("Sync Date is not a valid date.", MsgBoxStyle.Exclamation, "Synchronize")
            Exit Sub
        End If
        SyncStatus1.Focus()
        ' The button stays disabled so a second sync can't start while BG_Sync is running. Unlike
        ' the pusher calls, this handler returns without waiting for the thread.
        Me.btnSyncNow.Enabled = False
        Dim action As System.Threading.ThreadStart = New ThreadStart(AddressOf Me.BG_Sync)
        Dim thread As New Threading.Thread(action)
        thread.SetApartmentState(ApartmentState.STA)
        thread.IsBackground = True
        thread.Start()

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        Try
            ' Killing the current process ends the whole application at once, with no normal
            ' shutdown or Destroy call.
            System.Diagnostics.Process.GetCurrentProcess.Kill()

        Catch ex As Exception

        End Try

    End Sub

End Class

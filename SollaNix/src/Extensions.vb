' Shared helpers for the rest of the program. They cover COM release pinned to the main thread,
' array and string utilities in the older VB style, lookup and update on company and candidate
' field arrays, a Win32 message pump, text encoding, server-time shifting, simple HTTP fetches,
' and bit-for-bit signed/unsigned casts. The array helpers take arrays ByRef and swap in resized
' copies. Their loops rely on this module's UBound, which returns -1 for Nothing, so they run zero
' times on a missing array. The browser wrapper gets page events as window messages to a hidden
' button, whose WndProc maps them to Raise_ calls that raise the public events.
Imports System.Web

Module Extensions
    ''' <summary>
    ''' Fields follow the Win32 MSG layout in order, so the structure can be passed ByRef straight
    ''' to PeekMessage, TranslateMessage and DispatchMessage.
    ''' </summary>
    Public Structure MSG
        Public hwnd As IntPtr
        Public message As UInteger
        Public wParam As IntPtr
        Public lParam As IntPtr
        Public time As UInteger
        Public pt As Drawing.Point
    End Structure
    ''' <summary>
    ''' Signature matches ReleaseComWrapper, including ByRef, so the sub can hand itself to the
    ''' dispatcher and be re-run on the main thread.
    ''' </summary>
    Private Delegate Sub _ReleaseComWrapper(ByRef obj As Object)
    ''' <summary>
    ''' Shared dispatcher through which ReleaseComWrapper re-runs itself when called off the main
    ''' thread.
    ''' </summary>
    Public COMRelease_Dispatch As New CrossThreadingDispatch(True)
    <System.Runtime.CompilerServices.Extension>
    Public Sub ReleaseComWrapper(ByRef obj As Object)
        If obj Is Nothing Then Exit Sub
        ' Off the main thread the release is re-run through the dispatcher. Any failure there is
        ' swallowed, and the Finally still clears the caller's variable.
        If Not AssertMainThread() Then
            Try
                Try
                    COMRelease_Dispatch.Invoke(False, Nothing, New _ReleaseComWrapper(AddressOf ReleaseComWrapper), obj)
                Catch
                End Try
            Finally
                obj = Nothing
            End Try
            Exit Sub
        End If
        Try
            Try
                ' A COM object has its runtime wrapper's reference count dropped. Anything else
                ' gets a late-bound Dispose call. Exceptions from either path are swallowed.
                If Runtime.InteropServices.Marshal.IsComObject(obj) Then
                    Runtime.InteropServices.Marshal.ReleaseComObject(obj)
                Else
                    obj.Dispose()
                End If
            Catch
            End Try
        Finally
            ' The variable is cleared on every path, so the caller keeps no reference after the
            ' call.
            obj = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Marshal.GetUniqueObjectForIUnknown; where the runtime has no COM wrappers (Mono) the
    ''' object behind the pointer, which is what it gives for a managed object.
    ''' </summary>
    Public Function UniqueObjectForIUnknown(ByVal unknown As IntPtr) As Object
        Try
            Return Runtime.InteropServices.Marshal.GetUniqueObjectForIUnknown(unknown)
        Catch ex As PlatformNotSupportedException
            Return Runtime.InteropServices.Marshal.GetObjectForIUnknown(unknown)
        End Try
    End Function

    ''' <summary>
    ''' Compares the current managed thread id with main_thread_id, which is set elsewhere. Logs
    ''' only when asked and the check fails.
    ''' </summary>
    Function AssertMainThread(Optional log_entry As Boolean = False) As Boolean
        If main_thread_id <> Threading.Thread.CurrentThread.ManagedThreadId Then
            If log_entry Then Log_Error("NOT CALLING FROM MAIN THREAD")
            Return False
        Else
            Return True
        End If
    End Function


    ''' <summary>
    ''' The declaration has no body; DllImport binds it to the user32 export, and ByRef passes a
    ''' pointer to the MSG.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32", EntryPoint:="TranslateMessage", ExactSpelling:=True, SetLastError:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi), System.Security.SuppressUnmanagedCodeSecurity> Public Function TranslateMessage(ByRef lpMsg As MSG) As Int32
    End Function

    ''' <summary>
    ''' ExactSpelling is True, so the ANSI export DispatchMessageA is bound by that exact name.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32", EntryPoint:="DispatchMessageA", ExactSpelling:=True, SetLastError:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi), System.Security.SuppressUnmanagedCodeSecurity> Public Function DispatchMessage(ByRef lpMsg As MSG) As Int32
    End Function

    ''' <summary>
    ''' PM_REMOVE takes each peeked message off the queue, which is what lets the DoEvents loop move
    ''' forward instead of seeing the same message again.
    ''' </summary>
    Const PM_REMOVE As Int32 = &H1
    Const PM_NOYIELD As Int32 = &H2

    ''' <summary>
    ''' Deletes the file and ignores every failure, such as a locked file or a bad path.
    ''' </summary>
    Public Sub Kill(filename As String)
        Try
            IO.File.Delete(filename)
        Catch

        End Try

    End Sub
    <System.Runtime.CompilerServices.Extension>
    Public Sub AddUnique(Of T)(ByRef source() As T, value As T)

        'IF ITEM ALREADY EXISTS IN THE ARRAY DO NOT DO ANYTHING
        Dim idx = Array.IndexOf(source, value)
        ' Array.IndexOf uses default equality, so a value already present is never added twice.
        ' For an empty array, UBound gives -1, idx becomes 0, and the array grows to one element.
        If idx = -1 Then
            idx = UBound(source) + 1
            ReDim Preserve source(idx)
            source(idx) = value

        End If

    End Sub

    <System.Runtime.CompilerServices.Extension>
    Public Sub Remove(Of T)(ByRef source() As T, offset As Integer)
        ' An offset past the last index leaves the array unchanged. Example: {a,b,c,d} with offset
        ' 1 copies a, then the 2 elements c,d, giving {a,c,d}.
        If offset > UBound(source) Then Exit Sub
        Dim tgt(UBound(source) - 1) As T
        Array.Copy(source, 0, tgt, 0, offset)
        Array.Copy(source, offset + 1, tgt, offset, UBound(source) - offset)
        source = tgt
    End Sub

    <System.Runtime.CompilerServices.Extension>
    Public Sub Remove(Of T)(ByRef source() As T, value As T)
        ' Only the first match is removed; later duplicates stay in the array.
        Dim offset = Array.IndexOf(source, value)
        If offset = -1 Then Exit Sub
        Dim tgt(UBound(source) - 1) As T

        Array.Copy(source, 0, tgt, 0, offset)
        Array.Copy(source, offset + 1, tgt, offset, UBound(source) - offset)
        source = tgt
    End Sub

    ''' <summary>
    ''' Negative start and end count back from the end of the array. If end is omitted, one element
    ''' is returned. An end of 0 or beyond the length means the end of the array. The result is
    ''' Nothing, not an empty array, when start is past the end or the range is empty. Example: with
    ''' 5 items, Slice(x, -2) returns item 3, and Slice(x, 1, -1) returns items 1 to 3.
    ''' </summary>
    Public Function Slice(Of T)(source() As T, Optional start As Integer = 0, Optional [end] As Integer = Integer.MaxValue) As T()

        ' Handles negative starts.
        If start < 0 Then start = source.Length + start
        If start >= source.Length Then
            Return Nothing
        End If

        ' Defaults to a single element.
        If [end] = Integer.MaxValue Then
            [end] = start + 1
        Else
            ' Handles negative ends.
            If [end] < 0 Then [end] = source.Length + [end]
            If [end] = 0 OrElse [end] > source.Length Then [end] = source.Length
        End If
        Dim length As Integer = [end] - start
        If length < 1 Then
            Return Nothing
        End If


        ' Return new array.
        Dim res(length - 1) As T
        For i As Integer = 0 To length - 1 Step 1
            res(i) = source(i + start)
        Next i
        Return res
    End Function

    <System.Runtime.CompilerServices.Extension>
    Public Function Field(source() As PCRAPI.CompanyField, FieldName As PCRAPI.CompanyFieldList) As String
        ' Linear search that returns the first matching field's value. It returns "" when the name
        ' is absent or the array is empty or Nothing.
        Field = ""
        For cnt = 0 To UBound(source)
            If source(cnt).FieldName = FieldName Then
                Field = source(cnt).FieldValue
                Exit For
            End If
        Next
    End Function

    <System.Runtime.CompilerServices.Extension>
    Public Sub Field(ByRef source() As PCRAPI.CompanyField, FieldName As PCRAPI.CompanyFieldList, FieldValue As String)
        ' An existing field is overwritten in place. Otherwise one element is appended; ReDim
        ' Preserve on a Nothing array creates a one-element array with u = 0.
        For cnt = 0 To UBound(source)
            If source(cnt).FieldName = FieldName Then
                source(cnt).FieldValue = FieldValue
                Exit Sub
            End If
        Next
        Dim u = UBound(source) + 1
        ReDim Preserve source(u)
        source(u) = New PCRAPI.CompanyField
        source(u).FieldName = FieldName
        source(u).FieldValue = FieldValue
    End Sub
    Public Sub TrimWhitespace(ByRef source() As PCRAPI.CompanyField)
        For cnt = 0 To UBound(source)
            ' Trimming runs only when the last character is whitespace, so values that need no
            ' trimming are left as they are.
            Dim fldval = Right(source(cnt).FieldValue, 1)
            If fldval = " " OrElse fldval = vbTab _
               OrElse fldval = vbCr _
               OrElse fldval = vbLf Then
                source(cnt).FieldValue = source(cnt).FieldValue.TrimEnd(" "c, ControlChars.Tab, ControlChars.Cr, ControlChars.Lf)
            End If
        Next
    End Sub
    <System.Runtime.CompilerServices.Extension>
    Public Function Field(source() As PCRAPI.CandidateField, FieldName As PCRAPI.CandidateFieldList) As String
        ' Same lookup as the company-field version: the first match wins, and a missing name gives
        ' "".
        Field = ""
        For cnt = 0 To UBound(source)
            If source(cnt).FieldName = FieldName Then
                Field = source(cnt).FieldValue
                Exit For
            End If
        Next
    End Function
    <System.Runtime.CompilerServices.Extension>
    Public Sub Field(ByRef source() As PCRAPI.CandidateField, FieldName As PCRAPI.CandidateFieldList, FieldValue As String)
        ' Same update-or-append rule as the company-field version.
        For cnt = 0 To UBound(source)
            If source(cnt).FieldName = FieldName Then
                source(cnt).FieldValue = FieldValue
                Exit Sub
            End If
        Next
        Dim u = UBound(source) + 1
        ReDim Preserve source(u)
        source(u) = New PCRAPI.CandidateField
        source(u).FieldName = FieldName
        source(u).FieldValue = FieldValue
    End Sub
    Public Sub TrimWhitespace(ByRef source() As PCRAPI.CandidateField)
        For cnt = 0 To UBound(source)
            ' Same trailing-whitespace check and TrimEnd set as the company-field version.
            Dim fldval = Right(source(cnt).FieldValue, 1)
            If fldval = " " OrElse fldval = vbTab _
               OrElse fldval = vbCr _
               OrElse fldval = vbLf Then
                source(cnt).FieldValue = source(cnt).FieldValue.TrimEnd(" "c, ControlChars.Tab, ControlChars.Cr, ControlChars.Lf)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Shadows the runtime UBound inside this module. Nothing, or any error such as an out-of-range
    ''' Rank, returns -1, so loops of the form For i = 0 To UBound(x) run zero times.
    ''' </summary>
    Public Function UBound(obj As Array, Optional Rank As Integer = 1) As Integer
        Try
            If obj Is Nothing Then Return -1
            Return Information.UBound(obj, Rank)
        Catch ex As Exception
            Return -1
        End Try

    End Function

    Public Function UBound(obj As System.Collections.ICollection) As Integer
        Try
            If obj Is Nothing Then Return -1
            ' A collection is treated like a zero-based array: 3 items give 2, and empty gives -1.
            Return obj.Count - 1
        Catch
            Return -1
        End Try

    End Function

    <System.Runtime.CompilerServices.Extension>
    Public Function Left(ByVal str As String, ByVal length As Integer) As String
        ' The runtime Left returns the whole string when length exceeds it.
        Return Microsoft.VisualBasic.Strings.Left(str, length)
    End Function

    Public Function Right(ByVal str As String, ByVal length As Integer) As String
        Return Microsoft.VisualBasic.Strings.Right(str, length)
    End Function

    <System.Runtime.CompilerServices.Extension>
    Public Function Join(SourceArray As Object(), Optional Delimiter As String = " ") As String
        Try
            ' Any exception from the runtime join, such as from an element that cannot become a
            ' string, gives "".
            Return Strings.Join(SourceArray, Delimiter)
        Catch
            Return ""
        End Try

    End Function
    ''' <summary>
    ''' Pumps queued messages without blocking. A filter handle of 0 takes messages for any window
    ''' of this thread; -1 takes only messages posted to the thread itself. The loop ends when the
    ''' queue is empty or right after dispatching a message whose id equals wait_for_WM_message.
    ''' </summary>
    Public Sub DoEvents(Optional allow_all_threads As Boolean = True, Optional wait_for_WM_message As Integer = 0)
        Dim tmrClock As MSG
        While PeekMessage(tmrClock, If(allow_all_threads, 0, -1), 0, 0, PM_REMOVE Or PM_NOYIELD) <> 0
            ' The id is saved before dispatch so the stop check uses the message just handled.
            Dim res = CInt(tmrClock.message)
            TranslateMessage(tmrClock)
            DispatchMessage(tmrClock)
            Select Case res
                Case wait_for_WM_message
                    Exit While
            End Select
        End While
    End Sub
    ''' <summary>
    '''   converts a date well formed date string to a date 
    ''' </summary>
    ''' <returns>date data type fixed</returns>
    <System.Runtime.CompilerServices.Extension>
    Public Function CVDate(dte As String) As Date
        ' CDate parses with the current culture and throws on text it cannot read.
        Return CDate(dte)
    End Function
    <System.Runtime.CompilerServices.Extension>
    Public Function CVDate(dte As Date) As Date
        Return dte
    End Function
    <System.Runtime.CompilerServices.Extension>
    Public Function CVDate(dte As Double) As Date
        ' The double is an OLE Automation date: whole days since 30 Dec 1899, with the fraction as
        ' time of day. Example: 1.5 gives 31 Dec 1899 12:00.
        Return Date.FromOADate(dte)
    End Function

    Public Sub Cursor_HourGlass()
        Try
            ' WinForms resets Cursor.Current once messages are processed again, so this lasts only
            ' through the current synchronous work.
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Exit Sub
        Catch
            Log_Error("")
        End Try
    End Sub

    Public Sub Cursor_Arrow()
        Try
            System.Windows.Forms.Cursor.Current = Cursors.Arrow
            Exit Sub
        Catch
            Log_Error("")
        End Try
    End Sub


    ''' <summary>
    ''' pauses the thread for a set MS period of time
    ''' </summary>
    ''' <param name="millisecondsTimeout">period of time the process should be suspended</param>
    Public Sub Sleep(ByVal millisecondsTimeout As Integer)

        ' Polls in 1 ms steps until the wall-clock deadline passes. It checks isTerminating every
        ' 100 passes so shutdown can cut the wait short. A zero or negative timeout returns at
        ' once.
        Dim ts_start As DateTime = Now().AddMilliseconds(millisecondsTimeout)
        Dim cnt = 0
        Do While (DateTime.Compare(ts_start, Now()) > 0)
            If cnt Mod 100 = 0 Then If isTerminating Then Exit Sub
            cnt += 1
            System.Threading.Thread.Sleep(millisecondsTimeout:=1)
        Loop

    End Sub

    <System.Runtime.CompilerServices.Extension>
    Public Function GetBytes(str As String) As Byte()
        Try
            ' Code page 1252 maps each character to one byte; characters it lacks become the
            ' encoder's replacement byte. Any exception gives an empty array.
            Return System.Text.Encoding.GetEncoding(1252).GetBytes(str)
        Catch
            Return New Byte() {}
        End Try
    End Function

    <System.Runtime.CompilerServices.Extension>
    Public Function GetString(bytes As Byte()) As String
        Try
            Return System.Text.Encoding.GetEncoding(1252).GetString(bytes)
        Catch
            Return ""
        End Try
    End Function

    Public Function UTF16ToUTF8(str As String) As Byte()
        Try
            ' .NET strings are UTF-16 in memory. A Nothing input throws inside and gives an empty
            ' array.
            Return System.Text.Encoding.UTF8.GetBytes(str)
        Catch
            Return New Byte() {}
        End Try
    End Function

    Public Function UTF8ToUTF16(bytes As Byte()) As String
        Try
            Return System.Text.Encoding.UTF8.GetString(bytes)
        Catch
            Return ""
        End Try
    End Function


    'YES THIS LOOKS DUMB BUT AT SOME STAGE YOU MAY HAVE TO EXPAND THIS TO DO MORE
    'FOR EXAMPLE ARE THERE ANY CHARACTERS WHICH ARE CAUSING SQL CONSTRAINT ERRORS
    <System.Runtime.CompilerServices.Extension>
    Public Function FixWord(ByVal sqlstr As String) As String
        ' Doubles each single quote so the text can sit inside a single-quoted SQL literal:
        ' O'Brien becomes O''Brien.
        Return Replace(sqlstr, "'", "''")
    End Function

    Public Function Get_BrowserLanguage() As String
        Try
            ' A missing key makes key Nothing, and the resulting exception falls through to
            ' "en-US". A key without the value returns Nothing instead.
            Using key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Internet Explorer\International")
                Dim x As String = key.GetValue("AcceptLanguage")
                Return x
            End Using
        Catch
        End Try
        Return "en-US"
    End Function

    Public Function ServerTime(UID As String, Optional dte As Date = Nothing) As Date
        ' Maps the UID to its connection index, then applies that connection's offset.
        Return ServerTime(Get_Connection_Offset(UID), dte)
    End Function

    Public Function ServerTime(Optional connection_offset As Integer = -1, Optional dte As Date = Nothing) As Date
        ' An omitted dte equals Date's default value, so passing 0001-01-01 00:00 exactly also
        ' means "now".
        If dte = Nothing Then
            Try
                ' -1 selects current_connection_offset. A bad index or missing config is caught,
                ' and the time is returned unshifted.
                Return Now().Add(connection_config(If(connection_offset = -1, current_connection_offset, connection_offset)).servertimeoffset)
            Catch
                Return Now()
            End Try
        Else
            Try
                Return dte.Add(connection_config(If(connection_offset = -1, current_connection_offset, connection_offset)).servertimeoffset)
            Catch
                Return dte
            End Try
        End If
    End Function

    Public Function Build_Feedback_Link(con As Structures.TALVINOR_Connection_Config, caid As String, frommail As String, feedback_id As String) As String
        On Error Resume Next
        Build_Feedback_Link = ""
        ' Each query value is URL-encoded; the candidate id is first run through GUIDS.EncodeGUID.
        Dim link = con.baseURL & "/feedback.exe?action=ENTER&dbid=" & HttpUtility.UrlEncode(con.UID) & "&cand=" & HttpUtility.UrlEncode(GUIDS.EncodeGUID(caid)) & "&form=" & HttpUtility.UrlEncode(feedback_id) & "&toemail=" & HttpUtility.UrlEncode(frommail)
        Build_Feedback_Link = "<a href=""" & link & """ target=""_blank"">Click Here To Enter Feedback About This Candidate</a>"
    End Function

    Public Function Convert_Id(id As String, sqldata_src As Integer, sqldata_dst As Integer) As String
        On Error Resume Next
        ' An empty id gives "". Equal storage kinds, both 0 or both positive, return the id as is.
        If id = "" Then Convert_Id = "" : Exit Function

        If sqldata_src = 0 And sqldata_dst = 0 Then Convert_Id = id
        If sqldata_src > 0 And sqldata_dst > 0 Then Convert_Id = id
        ' Braced GUID to 15-character key: characters 2-9, 11-14 and 16-18 are kept. Example:
        ' {C4CC2B2F-075C-4ED4-...} gives C4CC2B2F075C4ED.
        If sqldata_src = 0 And sqldata_dst > 0 Then
            'UPGRADE FROM ACCESS TO SQL
            Convert_Id = Mid(id, 2, 8) & Mid(id, 11, 4) & Mid(id, 16, 3)
            '{C4CC2B2F-075C-4ED4-B925-E55415924160}
            While Len(Convert_Id) > 15 AndAlso Convert_Id.Substring(Convert_Id.Length - 1, 1) = "0"
                Convert_Id = Left(Convert_Id, Len(Convert_Id) - 1)
            End While
        End If
        ' Key back to braced GUID by zero-padding. Example: C4CC2B2F075C4ED gives
        ' {C4CC2B2F-075C-4ED0-0000-000000000000}.
        If sqldata_src > 0 And sqldata_dst = 0 Then
            'TYPE IS SQL BUT NOT CONVERTED YET
            Convert_Id = id & "0000000000000000"

            Convert_Id = "{" & Mid(Convert_Id, 1, 8) & "-" & Mid(Convert_Id, 9, 4) & "-" & Mid(Convert_Id, 13, 3) & "0-0000-000000000000}"

        End If

    End Function


    Public Function openNull(ByVal words As Object, Optional ReturnIfNull As String = "", Optional htmlencodewithbreaks As Boolean = False) As Object
        On Error Resume Next
        ' For an ADO field, ActualSize 0 counts as empty and gives ReturnIfNull.
        If TypeOf words Is ADODB.Field Then
            If words.ActualSize = 0 Then
                openNull = ReturnIfNull
            Else
                If htmlencodewithbreaks Then
                    ' The value is trimmed, HTML-encoded, then given breaks, in that order so the
                    ' <br> tags themselves are not encoded.
                    openNull = addbreaks(HttpUtility.HtmlEncode(Trim(words.value)))
                Else
                    openNull = Trim(words.value)
                End If
            End If
        Else
            ' For a plain value, DBNull or an empty string gives ReturnIfNull.
            If IsNull(words) Or words = "" Then
                openNull = ReturnIfNull
            Else
                If htmlencodewithbreaks Then
                    openNull = addbreaks(HttpUtility.HtmlEncode(Trim(words)))
                Else
                    openNull = Trim(words)
                End If
            End If
        End If
    End Function

    Public Function addbreaks(ByVal words As String) As String
        On Error Resume Next
        ' CRLF is replaced first so each pair becomes one <br> and not two. Example: a, CRLF, b,
        ' LF, c gives a<br>b<br>c.
        If InStr(1, words, vbCr) > 0 Then
            words = Replace(words, vbCrLf, "<br>")
            If InStr(1, words, vbCr) > 0 Then words = Replace(words, vbCr, "<br>")
        End If
        If InStr(1, words, vbLf) > 0 Then words = Replace(words, vbLf, "<br>")
        addbreaks = words
    End Function

    Public Function IsNull(fld As ADODB.Field) As Boolean
        Return IsNull(fld.Value)
    End Function

    Public Function IsNull(value As Object) As Boolean
        ' True only for DBNull.Value; a Nothing value returns False.
        Return value Is System.DBNull.Value
    End Function

    Public Function Null() As Object
        ' Returns DBNull so callers can write a database null into fields.
        Return System.DBNull.Value
    End Function

    ''' <summary>
    ''' Builds a text dump by reflection. obj must not be Nothing at top level.
    ''' </summary>
    Public Function ToString2(ByRef obj As Object) As String
        Dim arrLen As Integer
        Dim t As Type
        Dim MemberFields() As Reflection.FieldInfo, MemberProps() As Reflection.PropertyInfo
        Dim idx As Integer
        Dim s As String = ""

        'Check for array 
        If IsArray(obj) Then
            'Check array length 
            arrLen = obj.Length - 1
            'Loop through array and recurse 
            For idx = 0 To arrLen
                s = s & ToString2(obj(idx))
            Next
            Return s
        End If

        'Check other data types and custom classes 
        t = obj.GetType()

        ' A top-level simple value (String, Integer, Double, Date, Boolean or Guid) gives one
        ' "TypeName: value" line.
        If (t Is GetType(String)) OrElse (t Is GetType(Integer)) OrElse (t Is GetType(Double)) OrElse (t Is GetType(Date)) OrElse (t Is GetType(Boolean)) OrElse (t Is GetType(Guid)) Then
            s = s & (t.Name & ": " & If(obj, "").ToString() & vbCrLf)
            Return s
        End If

        MemberFields = t.GetFields
        For idx = 0 To MemberFields.Length - 1
            t = MemberFields(idx).FieldType
            ' A generic member type is judged by its first type argument, so Nullable(Of Integer)
            ' prints like Integer.
            If t.IsGenericType Then
                t = t.GetGenericArguments()(0)
            End If
            If (t Is GetType(String)) OrElse (t Is GetType(Integer)) OrElse (t Is GetType(Double)) OrElse (t Is GetType(Date)) OrElse (t Is GetType(Boolean)) OrElse (t Is GetType(Guid)) Then
                s = s & (MemberFields(idx).Name & ": " & If(MemberFields(idx).GetValue(obj), "").ToString() & vbCrLf)
            Else
                ' Other member types are not recursed into. They add "Typename: X" with no line
                ' break.
                s = s & ("Typename: " & TypeName(t))
            End If
        Next


        ' Public properties are listed after public fields, using the same simple-type test.
        MemberProps = obj.GetType().GetProperties()
        For idx = 0 To MemberProps.Length - 1
            t = MemberProps(idx).PropertyType
            If t.IsGenericType Then
                t = t.GetGenericArguments()(0)
            End If
            If (t Is GetType(String)) OrElse (t Is GetType(Integer)) OrElse (t Is GetType(Double)) OrElse (t Is GetType(Date)) OrElse (t Is GetType(Boolean)) OrElse (t Is GetType(Guid)) Then
                s = s & (MemberProps(idx).Name & ": " & If(MemberProps(idx).GetValue(obj, Nothing), "").ToString() & vbCrLf)
            Else
                s = s & ("Typename: " & TypeName(t))
            End If
        Next
        Return s
    End Function

    Public Function web_request(URL As String) As String
        Dim resp As System.Net.WebResponse = Nothing
        web_request = ""
        Try
            resp = System.Net.WebRequest.Create(URL).GetResponse()


            Using stream As IO.Stream = resp.GetResponseStream()
                Using sRead As New IO.StreamReader(stream, System.Text.Encoding.GetEncoding("utf-8"))

                    Dim buff(1024) As Char
                    ' Reads the body as UTF-8 in chunks of up to 1024 characters and appends each
                    ' one. A Read that returns 0 ends the loop.
                    Dim siz As Integer = sRead.Read(buff, 0, 1024)
                    web_request = New String(buff, 0, siz)
                    While siz > 0
                        siz = sRead.Read(buff, 0, 1024)
                        web_request &= New String(buff, 0, siz)
                    End While
                End Using
            End Using
        Catch
            ' On failure the error is logged and the text read so far, or "", is returned. The
            ' Finally always closes the response.
            Log_Error("")
        Finally
            Try
                If resp IsNot Nothing Then resp.Close()
            Catch
                Log_Error("")

            End Try
        End Try
    End Function

    Public Function web_xmlrequest(URL As String) As Xml.XmlDocument
        Dim retval As Xml.XmlDocument = Nothing
        Dim resp As System.Net.WebResponse = Nothing
        Try
            resp = System.Net.WebRequest.Create(URL).GetResponse()

            Using stream As IO.Stream = resp.GetResponseStream
                ' The document is created before Load, so a parse failure still returns the empty
                ' document. A failed request returns Nothing.
                retval = New System.Xml.XmlDocument
                retval.Load(stream)
            End Using
        Catch
            Log_Error("")
        Finally
            Try
                If resp IsNot Nothing Then resp.Close()
            Catch
                Log_Error("")
            End Try

        End Try
        Return retval
    End Function

    <System.Runtime.CompilerServices.Extension>
    Public Function CleanFilename(Filename As String) As String
        If Filename Is Nothing Then Return Nothing
        ' Splitting on invalid characters and joining drops them, then leading dots are trimmed.
        ' Example: ../x/y.txt gives xy.txt.
        Return String.Join("", Filename.Split(IO.Path.GetInvalidFileNameChars)).TrimStart("."c)
    End Function

    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Private Structure ConvertUnion
        <System.Runtime.InteropServices.FieldOffset(0)> Public Int16 As Short
        <System.Runtime.InteropServices.FieldOffset(0)> Public UInt16 As UShort
        <System.Runtime.InteropServices.FieldOffset(0)> Public Int32 As Integer
        <System.Runtime.InteropServices.FieldOffset(0)> Public UInt32 As UInteger
        <System.Runtime.InteropServices.FieldOffset(0)> Public Int64 As Long
        <System.Runtime.InteropServices.FieldOffset(0)> Public UInt64 As ULong
    End Structure

    Public Function ToSigned(source As ULong) As Long
        ' Example: &HFFFFFFFFFFFFFFFF gives -1, and values up to Long.MaxValue pass through
        ' unchanged.
        Dim u As New ConvertUnion With {.UInt64 = source}
        Return u.Int64
    End Function

    Public Function ToSigned(source As UInteger) As Integer
        Dim u As New ConvertUnion With {.UInt32 = source}
        Return u.Int32
    End Function

    Public Function ToSigned(source As UShort) As Short
        Dim u As New ConvertUnion With {.UInt16 = source}
        Return u.Int16
    End Function

    Public Function ToUnsigned(source As Long) As ULong
        Dim u As New ConvertUnion With {.Int64 = source}
        Return u.UInt64
    End Function

    Public Function ToUnsigned(source As Integer) As UInteger
        ' Example: -1 gives 4294967295.
        Dim u As New ConvertUnion With {.Int32 = source}
        Return u.UInt32
    End Function

    Public Function ToUnsigned(source As Short) As UShort
        Dim u As New ConvertUnion With {.Int16 = source}
        Return u.UInt16
    End Function


    ''' <summary>
    ''' Browser hosted by TALVINORController. Page events arrive as window messages to a hidden
    ''' WebBrowser_Event_Control and are re-raised as the events below.
    ''' </summary>
    Public Class WebBrowser_Control
        Inherits TALVINORController
        Implements WebBrowser_Events
        ''' <summary>
        ''' Hidden button whose window handle is given to the base controller as the target for
        ''' event notifications.
        ''' </summary>
        Private event_handler As WebBrowser_Event_Control

        Public Sub New(attach_to_form As Control, Optional show_scroll As Boolean = True)
            MyBase.New()
            Try
                ' The event control is created first because its Handle, read below, forces its
                ' window into being. The native browser window is then reparented into
                ' attach_to_form and sized to fill it. Any failure is logged and leaves the object
                ' partly set up.
                event_handler = New WebBrowser_Event_Control(Me)

                Timeout_SendMessage = 10000
                Controlname = "BROWSER"
                SetNotifyHandle(event_handler.Handle)
                WindowManipulation.SetParent(GetHandle(), attach_to_form.Handle)
                SetLocation(0, 0)
                SetSize(attach_to_form.Width, attach_to_form.Height)
                ScriptErrorsSuppressed = Not SCRIPTERRORS_ENABLED
            Catch
                Log_Error("")
            End Try

        End Sub
        ''' <summary>
        ''' These events are raised only through the Raise_ methods, which the event control's
        ''' WndProc calls.
        ''' </summary>
        Public Event OnDocumentCompleted() Implements WebBrowser_Events.OnDocumentCompleted
        Public Event OnDocumentTitleChanged() Implements WebBrowser_Events.OnDocumentTitleChanged
        Public Event OnNavigated() Implements WebBrowser_Events.OnNavigated
        Public Event OnDragEnter() Implements WebBrowser_Events.OnDragEnter

        Public Sub Raise_OnDocumentCompleted()
            RaiseEvent OnDocumentCompleted()
        End Sub
        Public Sub Raise_OnDocumentTitleChanged()
            RaiseEvent OnDocumentTitleChanged()
        End Sub
        Public Sub Raise_OnNavigated()
            RaiseEvent OnNavigated()
        End Sub
        Public Sub Raise_OnDragEnter()
            RaiseEvent OnDragEnter()
        End Sub

    End Class
    ''' <summary>
    ''' Button subclass used only for its window handle and its WndProc.
    ''' </summary>
    Private Class WebBrowser_Event_Control
        Inherits Windows.Forms.Button
        Private parent_event As WebBrowser_Control


        Public Sub New(parent As WebBrowser_Control)
            MyBase.New()
            parent_event = parent
        End Sub

        ''' <summary>
        ''' WM_USER (&amp;H400) is the Win32 base for private window messages.
        ''' </summary>
        Const WM_USER = 1024

        Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

            Select Case m.Msg

                Case WM_USER
                    Try
                        ' lParam carries the event code, and unknown codes are ignored. Exceptions
                        ' from event handlers are logged so message handling goes on.
                        Select Case m.LParam.ToInt32
                            Case WebControlConsts.eEVENT_PROCESSING.eEVENT_DOCUMENTCOMPLETED
                                parent_event.Raise_OnDocumentCompleted()
                            Case WebControlConsts.eEVENT_PROCESSING.eEVENT_DOCUMENTTITLECHANGED
                                parent_event.Raise_OnDocumentTitleChanged()
                            Case WebControlConsts.eEVENT_PROCESSING.eEVENT_NAVIGATED
                                parent_event.Raise_OnNavigated()
                            Case WebControlConsts.eEVENT_PROCESSING.eEVENT_DRAGENTER
                                parent_event.Raise_OnDragEnter()
                        End Select
                    Catch
                        Log_Error("")
                    End Try
            End Select

            ' Every message, including WM_USER, still reaches the base WndProc.
            MyBase.WndProc(m)

        End Sub


    End Class

    ''' <summary>
    ''' The four page events the browser wrapper exposes.
    ''' </summary>
    Public Interface WebBrowser_Events
        Event OnDocumentCompleted()
        Event OnDocumentTitleChanged()
        Event OnNavigated()
        Event OnDragEnter()
    End Interface
End Module

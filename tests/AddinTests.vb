Imports System.IO
Imports System.ServiceModel.Channels
Imports Xunit

' 011's helpers: address splitting, the XML scanner, phone numbers, the disk queue and the gzip
' encoding of the SOAP binding, translation, the cross-thread dispatcher, the pickers' requests.
Public Class AddinTests

    ' As the add-in without its DEBUG setting: an error logged here would show a message box.
    Public Sub New()
        SollaNix.Globals.LOGGING_ENABLED = False
    End Sub

    <Fact>
    Public Sub SeperateEmailKeepsAddressesOrNames()
        Const list As String = "John Smith <john@x.com>; jane@y.org"
        Assert.Equal("john@x.com,jane@y.org", SollaNix.Email_Addresses.Seperate_Email(list, ","))
        Assert.Equal("""John Smith"" <john@x.com>,jane@y.org", SollaNix.Email_Addresses.Seperate_Email(list, ",", True))
        Assert.Equal("a@b.com", SollaNix.Email_Addresses.Seperate_Email("a@b.com, c@d.com", ",", False, True))
        Assert.Equal("", SollaNix.Email_Addresses.Seperate_Email("no address here", ","))
    End Sub

    <Fact>
    Public Sub ParseXMLExReadsElementsAndAttributes()
        Const packet As String = "<form_letter company_id=""7"">FL1</form_letter><b>1</b><b>2</b>"
        Assert.Equal("FL1", SollaNix.SimpleXML.ParseXMLEx("form_letter", packet))
        Assert.Equal("7", SollaNix.SimpleXML.ParseXMLEx("form_letter", packet, "", "company_id"))
        Assert.Equal("1", SollaNix.SimpleXML.ParseXMLEx("b", packet))
        Assert.Equal("dflt", SollaNix.SimpleXML.ParseXMLEx("missing", packet, "dflt"))
    End Sub

    ' Entities become their characters; a body cut off after "<" or "</H" still strips.
    <Fact>
    Public Sub StripHTMLDecodesEntitiesAndToleratesACutOffTag()
        Assert.Equal("say ""hi"" " & ChrW(163) & "5" & vbTab & "x", SollaNix.HTML.StripHTML("say &quot;hi&quot; &#163;5&#9;x"))
        Assert.Equal("a ", SollaNix.HTML.StripHTML("a <"))
        Assert.Equal("Title", SollaNix.HTML.StripHTML("Title</H"))
    End Sub

    <Fact>
    Public Sub PhoneNumbersCompareDigitsOnly()
        Assert.True(SollaNix.PhoneNumbers.Compare("+1 (555) 010", "1555010"))
        Assert.False(SollaNix.PhoneNumbers.Compare("555-0101", "555-0102"))
    End Sub

    <Fact>
    Public Sub PQueueSurvivesARestartInOrder()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Try
            Dim q As New SollaNix.PQueue(Of String)("test", folder)
            q.Push("first")
            Threading.Thread.Sleep(20)
            q.Push("second")
            Dim reopened As New SollaNix.PQueue(Of String)("test", folder)
            Assert.Equal(2, reopened.Count)
            Assert.Equal("first", reopened.Pop())
            Assert.Equal(1, Directory.GetFiles(folder, "*.test.que").Length)
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub GZipEncodingPacksTheEnvelopeAndReadsItBack()
        Dim text As New TextMessageEncodingBindingElement With {.MessageVersion = MessageVersion.Soap11}
        Dim encoder As MessageEncoder = New SollaNix.GZipMessageEncodingBindingElement(text).CreateMessageEncoderFactory().Encoder
        Dim packed As New MemoryStream
        encoder.WriteMessage(Message.CreateMessage(MessageVersion.Soap11, "urn:Logon", "hello"), packed)
        Dim bytes() As Byte = packed.ToArray()
        Assert.Equal(&H1F, CInt(bytes(0)))
        Assert.Equal(&H8B, CInt(bytes(1)))
        Assert.Equal("application/x-gzip", encoder.ContentType)
        Dim back As Message = encoder.ReadMessage(New MemoryStream(bytes), Integer.MaxValue, encoder.ContentType)
        Assert.Equal("urn:Logon", back.Headers.Action)
        Assert.Equal("hello", back.GetBody(Of String)())
    End Sub

    ' Without its translation table (xlate.mdb through Jet, not here) text passes through, its
    ' markers dropped.
    <Fact>
    Public Sub TranslationPassesTextThroughWithoutItsTable()
        SollaNix.XLation.Set_Language("fr-ca")
        Assert.Equal("Bonjour Ann", SollaNix.XLation.XLate("Bonjour ~~Ann~~"))
        SollaNix.XLation.Set_Language("en-us")
    End Sub

    Private Shared Function Twice(ByVal n As Integer) As Integer
        Return 2 * n
    End Function

    ' A dispatched call whose arguments do not fit the method reports an error to the waiting
    ' Invoke instead of leaving it waiting.
    <Fact>
    Public Sub DispatchedCallWithUnfitArgumentsReportsAnError()
        Dim dispatch As New SollaNix.CrossThreadingDispatch()
        Dim failed As Boolean = False
        Dim waiting As Task = Task.Run(Sub() dispatch.Invoke(failed, Nothing, New Func(Of Integer, Integer)(AddressOf Twice), "two"))
        Do Until dispatch.ProcessInvoke()
            Threading.Thread.Sleep(10)
        Loop
        Assert.True(waiting.Wait(30000), "Invoke still waits")
        Assert.True(failed)
    End Sub

    ' A picker form as the add-in's are; its browser is left out, so a navigation only logs.
    Private Class PickerForm
        Inherits Form
        Implements SollaNix.Extensions.WebBrowser_Events
        Public Event OnDocumentCompleted() Implements SollaNix.Extensions.WebBrowser_Events.OnDocumentCompleted
        Public Event OnDocumentTitleChanged() Implements SollaNix.Extensions.WebBrowser_Events.OnDocumentTitleChanged
        Public Event OnNavigated() Implements SollaNix.Extensions.WebBrowser_Events.OnNavigated
        Public Event OnDragEnter() Implements SollaNix.Extensions.WebBrowser_Events.OnDragEnter
    End Class

    ' Runs a test with one connection logged on (its session id set) as the current one.
    Private Shared Sub LoggedOn(ByVal test As Action)
        Dim session As New SollaNix.PCRAPI.Credentials With {.SessionId = "S1"}
        SollaNix.Globals.connection_config = {New SollaNix.Structures.TALVINOR_Connection_Config With {.URL = "http://127.0.0.1:1", .cred_api = session, .cred_web = session}}
        SollaNix.Globals.current_connection_offset = 0
        Try
            test()
        Finally
            SollaNix.Globals.connection_config = Nothing
            SollaNix.Globals.current_connection_offset = -1
        End Try
    End Sub

    ' A picker that stays open for the next request (LeaveOpen) shows that request once closed.
    <Fact>
    Public Sub PickerLeftOpenTakesTheNextRequestAfterItsClose()
        LoggedOn(Sub()
                     Using form As New PickerForm
                         Dim picker As New SollaNix.TALVINOR_Dropdown_Handler(form, Nothing, True)
                         picker.QueueDropdown(SollaNix.TALVINOR_Dropdown_Handler.eDROPDOWN_TYPE.RECORD, SollaNix.TALVINOR_Dropdown_Handler.eDROPDOWN_ACTION.VIEWEDIT, SollaNix.Structures.TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES, "7")
                         form.Show()
                         form.Close()
                         Assert.False(form.Visible)
                         picker.QueueDropdown(SollaNix.TALVINOR_Dropdown_Handler.eDROPDOWN_TYPE.RECORD, SollaNix.TALVINOR_Dropdown_Handler.eDROPDOWN_ACTION.VIEWEDIT, SollaNix.Structures.TALVINOR_Record_Type.RECORD_TYPE_COMPANIES, "8")
                         Assert.Equal("Company Record", form.Text)
                     End Using
                 End Sub)
    End Sub

    ' A request too long for a link goes as a form: a value with "&" and quotes arrives whole.
    <Fact>
    Public Sub LongPickerRequestPostsValuesWithAmpersandsWhole()
        Const sql As String = "NOTE = ""Ann & Bob"""
        LoggedOn(Sub()
                     Using form As New PickerForm
                         Dim picker As New SollaNix.TALVINOR_Dropdown_Handler(form, Nothing, True)
                         picker.QueueDropdown(SollaNix.TALVINOR_Dropdown_Handler.eDROPDOWN_TYPE.RESUMEROUTING_ATTACHLIST, SollaNix.TALVINOR_Dropdown_Handler.eDROPDOWN_ACTION.PICKER, SollaNix.Structures.TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES, "",
                                              SollaNix.Structures.TALVINOR_Record_Type.RECORD_TYPE_NONE, {"SENDALL", sql, New String("G"c, 2000)})
                         Dim posted As String = CStr(GetType(SollaNix.TALVINOR_Dropdown_Handler).GetField("postdata", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(picker))
                         Assert.Contains("<input type=""hidden"" name=""sql"" value=""" & Web.HttpUtility.HtmlEncode(sql) & """>", posted)
                     End Using
                 End Sub)
    End Sub
End Class

' Implements an HTML editing user control built around the DHTMLedit1 editor, with Text2 laid over
' it to hold raw text and a set of toolbar buttons. It lays out its child controls on resize and
' reads or writes the document body. It switches view modes and also builds an outgoing mail
' envelope with base64-encoded inline images and file attachments. Navigate stores content in the
' shared holdcontent field and loads it through Navigate_Step_2 only once initialized is true;
' otherwise it hands the load to Timer2, and further Navigate calls are ignored while that timer
' runs. Failures are logged through Error_Log instead of being raised, so callers get empty or
' default values.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices

Partial Public Class HTML1
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Positions are given in twips and converted to pixels. The editor starts 1080 twips down with
    ''' a 60-twip margin on each side (width minus 120). Its height leaves room for resizeoffset
    ''' plus 135 twips below it.
    ''' </summary>
    Private Sub HTML1_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        Try
            Me.SuspendLayout()
            DHTMLedit1.Top = VB6.TwipsToPixelsY(1080)
            DHTMLedit1.Left = VB6.TwipsToPixelsX(60)

            DHTMLedit1.Width = Me.Width - VB6.TwipsToPixelsX(120)
            Panel1.Top = DHTMLedit1.Top
            DHTMLedit1.Height = Me.Height - resizeoffset - VB6.TwipsToPixelsY(135)

            ' Text2 takes the editor's exact bounds so that either one can be shown in the same
            ' place.
            Text2.Top = DHTMLedit1.Top
            Text2.Left = DHTMLedit1.Left
            Text2.Height = DHTMLedit1.Height
            Text2.Width = DHTMLedit1.Width

            ' The bottom controls are placed relative to the control's height so they stay pinned
            ' to the bottom edge. For example, Label7 sits 1390 twips above the bottom and List2
            ' sits 1150 twips above it.
            Label7.Top = Me.Height - VB6.TwipsToPixelsY(1390)

            List2.Top = Me.Height - VB6.TwipsToPixelsY(1150)
            Command41.Top = Me.Height - VB6.TwipsToPixelsY(1150)
            Command42.Top = Me.Height - VB6.TwipsToPixelsY(750)
            Check2.Top = Me.Height - VB6.TwipsToPixelsY(280)
            Command38.Top = Me.Height - VB6.TwipsToPixelsY(250)
            Command39.Top = Me.Height - VB6.TwipsToPixelsY(250)

            ' These two values are raw pixels, not twips, so they do not scale with the twips
            ' conversion used above.
            Command41.Left = 390
            Command42.Left = 390

            Me.ResumeLayout()
        Catch exc As Exception
            Error_Log("Error HTML1_Resize(): " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the shutdown steps in this order: temporary files are cleaned up, the two checkbox
    ''' states are saved, and then aboutblankdoc is passed to Kill_Till_Its_Gone.
    ''' </summary>
    Private Sub UserControl_Terminate()
        Try
            CleanUpFiles()

            ' IIf returns an Object, and CStr turns it into "1" or "0" for the settings store.
            SaveSetting("PCRecruiter", "Thin", "SpellCheck", CStr(IIf(cbAutoSpell.Checked, 1, 0)))
            SaveSetting("PCRecruiter", "Thin", "SentItems", CStr(IIf(Check2.Checked, 1, 0)))

            Kill_Till_Its_Gone(aboutblankdoc)

        Catch exc As Exception
            Error_Log("Error UserControl_Terminate(): " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Leaves exactly one of the three view menu items checked. GetHTML relies on WebPage11.Checked
    ''' to decide where it reads the HTML from.
    ''' </summary>
    Public Sub WebPage11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles WebPage11.Click
        Try
            DHTMLedit1.Tag = "1"
            WebPage11.Checked = True
            Source11.Checked = False
            EditHTML11.Checked = False

            disable_design_mode()
        Catch exc As Exception
            Error_Log("Error WebPage11_Click(): " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps only digits, "." and the K or M suffixes, and expands K to three zeros and M to six.
    ''' For example, "25k" becomes "25000" and "$1.5K" becomes "1.5000". Any result that is not
    ''' numeric, such as "" from "abc" or "1.2.3", falls back to zero.
    ''' </summary>
    Public Function FormatNo(ByRef Pstr As String) As String
        Dim numstring As String
        Dim i As Integer
        Dim ch As String

        numstring = ""
        Try
            For i = 1 To Len(Pstr)
                ch = Mid(Pstr, i, 1)
                If IsNumeric(ch) Or ch = "." Or UCase(ch) = "K" Or UCase(ch) = "M" Then
                    If UCase(ch) = "K" Then ch = "000"
                    If UCase(ch) = "M" Then ch = "000000"
                    numstring = numstring & ch
                End If
            Next
            If IsNumeric(numstring) Then
                FormatNo = numstring
            Else
                ' With Option Strict Off, the integer 0 is converted to the string "0" for the
                ' return value.
                FormatNo = 0
            End If
        Catch exc As Exception
            Error_Log("Error FormatNo(): " & Err.Description)
            FormatNo = "0"
        End Try
    End Function

    ''' <summary>
    ''' When WebPage11 is checked, the text in Text2 is returned as it stands. Otherwise the live
    ''' DOM is serialized through GetHTMLsource.
    ''' </summary>
    Public Function GetHTML() As String
        Try
            If WebPage11.Checked Then
                GetHTML = Text2.Text
                Exit Function
            End If

            GetHTML = GetHTMLsource()
        Catch exc As Exception
            Error_Log("Error GetHTML(): " & Err.Description)
            GetHTML = ""
        End Try
    End Function

    ''' <summary>
    ''' The value is kept in Command16's tooltip rather than in a field, and the getter reads it
    ''' back from there.
    ''' </summary>
    Public Property InsertF() As String
        Get
            Dim tips As String
            Try
                tips = ToolTip1.GetToolTip(Command16)
                InsertF = tips
            Catch exc As Exception
                Error_Log("Error InsertF(): " & Err.Description)
                InsertF = ""
            End Try
        End Get
        Set(ByVal value As String)
            Try
                ToolTip1.SetToolTip(Command16, value)

                ' This reads back through the getter right after storing the value. "1" shows
                ' Command19 and tags it so that Show_Buttons will restore it. "OFF" hides
                ' Command19 and clears the tag. Any other value leaves Command19 unchanged.
                If InsertF = "1" Then
                    Command19.Visible = True
                    Command19.Tag = "VISIBLE"
                End If
                If InsertF = "OFF" Then
                    Command19.Visible = False
                    Command19.Tag = ""
                End If
            Catch exc As Exception
                Error_Log("Error InsertF: " & Err.Description)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Returns the body as plain text from the DOM's innerText, or "" if the document cannot be
    ''' read.
    ''' </summary>
    Public ReadOnly Property doctext() As String
        Get
            Try
                doctext = DHTMLedit1.Document.DomDocument.body.innerTEXT
            Catch exc As Exception
                Error_Log("Error doctext: " & Err.Description)
                doctext = ""
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Setting this replaces the whole body content. Reading it returns the current body markup, or
    ''' "" on failure.
    ''' </summary>
    Public Property dochtml() As String
        Get
            Try
                dochtml = DHTMLedit1.Document.Body.InnerHtml
            Catch exc As Exception
                Error_Log("Error dochtml: " & Err.Description)
                dochtml = ""
            End Try
        End Get
        Set(ByVal value As String)
            Try
                DHTMLedit1.Document.Body.InnerHtml = value
            Catch exc As Exception
                Error_Log("Error dochtml: " & Err.Description)
            End Try
        End Set
    End Property

    Public Property BrowseMode() As String
        Get
            Try
                BrowseMode = m_BrowseMode
            Catch exc As Exception
                Error_Log("Error BrowseMode: " & Err.Description)
                BrowseMode = ""
            End Try
        End Get
        Set(ByVal value As String)
            ' The mode is stored as a string, and Val parses its leading number. "3" sets
            ' m_readonly to 3, and both "2" and "2x" set it to 2. Anything else, including "" or
            ' "abc", sets it to 0.
            Try
                m_BrowseMode = value
                Select Case Val(m_BrowseMode)
                    Case 3
                        m_readonly = 3
                    Case 2
                        m_readonly = 2
                    Case Else
                        m_readonly = 0
                End Select
            Catch exc As Exception
                Error_Log("Error BrowseMode: " & Err.Description)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Prepends text by reassigning the whole body innerHTML, so the entire body is rewritten and
    ''' reparsed.
    ''' </summary>
    Public Sub InsertBeg(ByRef htext As String)

        Try
            DHTMLedit1.Document.DomDocument.body.innerHTML = htext & DHTMLedit1.Document.DomDocument.body.innerHTML
        Catch exc As Exception
            Error_Log("Error InsertBeg(): " & Err.Description)
        End Try

    End Sub

    ''' <summary>
    ''' Appends the same way as InsertBeg, by rewriting the full body innerHTML with htext added at
    ''' the end.
    ''' </summary>
    Public Sub InsertEnd(ByRef htext As String)
        Try
            DHTMLedit1.Document.DomDocument.body.innerHTML = DHTMLedit1.Document.DomDocument.body.innerHTML & htext
        Catch exc As Exception
            Error_Log("Error InsertEnd(): " & Err.Description)
        End Try
    End Sub

    Public Sub Navigate(ByVal sContent As String, Optional ByRef flashHiddenVisible As Boolean = True)

        Try
            ' While a deferred load is pending on Timer2, new content is dropped instead of
            ' overwriting holdcontent.
            If Timer2.Enabled Then Exit Sub

            ' Empty input is replaced with a minimal document that has 2-pixel margins and one
            ' empty div, so there is always a body to edit.
            If Len(sContent) = 0 Then
                sContent = "<html><body bottomMargin=""2"" leftMargin=""2"" topMargin=""2"" rightMargin=""2""><div></div></body></html>"
            End If

            ' holdcontent is the hand-off to Navigate_Step_2, which reads it whether it is called
            ' here or after the deferral.
            holdcontent = sContent
            If initialized = True Then
                Navigate_Step_2(flashHiddenVisible)
                Exit Sub
            End If

            ' Before initialization, messages are pumped and the load is handed to Timer2 instead
            ' of being done now.
            System.Windows.Forms.Application.DoEvents()
            Timer2.Enabled = True
            Exit Sub

        Catch exc As Exception
            Error_Log("Error Navigate(): " & Err.Description)
        End Try

    End Sub

    ''' <summary>
    ''' Loads holdcontent into the editor and then resets the editing state. It sets controlinit,
    ''' records an undo point with Store_Undo(False) and zeroes spacecount.
    ''' </summary>
    Public Sub Navigate_Step_2(Optional ByRef flashHiddenVisible As Boolean = True)
        Dim ehd As mshtml.HTMLDocument
        Dim temphtml As String


        ehd = DHTMLedit1.Document.DomDocument

        Try
            ' sometimes not pushing these together caused a scroll up of the page being created.
            ' testing adding a doevents caused problems so adding a blank string
            temphtml = ""
            Navigate_Local_Disk(holdcontent)
            System.Windows.Forms.Application.DoEvents()

            'make an undo bookmark
            controlinit = True

            ' temphtml is still "" at this point, so lastdoc is reset to an empty string.
            lastdoc = temphtml

            Store_Undo(False)

            spacecount = 0

            Exit Sub
        Catch exc As Exception
            Error_Log("Error Navigate_Step_2(): " & Err.Description)
        End Try

    End Sub

    ''' <summary>
    ''' Tries three ways to serialize the DOM, from the fullest to the most basic. It stops at the
    ''' first one that gives non-empty text.
    ''' </summary>
    Public Function GetHTMLsource() As String
        Dim s As String
        Dim ehd As mshtml.HTMLDocument
        s = ""

        Try
            ehd = DHTMLedit1.Document.DomDocument

            ' ehd.documentElement.outerHTML seems to be sleeker than the ehd.firstchild.outerhtml
            Try
                ' Each attempt has its own Try so that an exception simply falls through to the
                ' next fallback.
                If Len(s) = 0 Then
                    s = ehd.documentElement.outerHTML
                End If
            Catch
            End Try

            Try
                If Len(s) = 0 Then
                    s = CType(ehd.all.Cast(Of Object)()(0).OuterHtml, String)
                End If
            Catch
            End Try

            ' The last fallback rebuilds only the body inside bare html and body tags, so anything
            ' outside the body is lost.
            If Len(s) = 0 Then
                s = "<html><body>" & ehd.body.innerHTML & "</body></html>"
            End If

            ' Removes the editing-only attributes from the body tag before the HTML is returned.
            s = BodyRemoveAtribute(s)
            GetHTMLsource = s
        Catch exc As Exception
            Error_Log("Error GetHTMLsource(): " & Err.Description)
            GetHTMLsource = ""
        End Try

    End Function

    ''' <summary>
    ''' Builds a tagged envelope: PCRBODY holds the HTML, PCRTEXT the plain text, PCRATTACH the
    ''' inline image parts and PCRATTACH2 the file parts. MIME parts are joined with "||BB||". As
    ''' side effects it sets recordpcrbody, recordpcrtext and recordxtra.
    ''' </summary>
    Public Function GetMailBody() As String

        Dim ehd As mshtml.HTMLDocument

        Dim temphtml As String
        Dim imageattach As String
        Dim contentstext As String
        Dim miscattach As String
        Dim bodyattach As String

        Dim pos As Integer
        Dim tagPos2 As Integer

        temphtml = ""
        imageattach = ""
        contentstext = ""
        miscattach = ""
        bodyattach = ""

        ehd = DHTMLedit1.Document.DomDocument

        Try

            'only select first image from each webpage 
            temphtml = Replace_Images()

            cancelspellcheck()

            'get encoded images
            tagPos2 = 0
            Dim contentImage() As String = Nothing

            ' Only ImageList entries with a non-empty ContentName become parts. The file at each
            ' entry's src is read into miscattach and base64-encoded.
            For pos = LBound(ImageList) To UBound(ImageList)


                If Len(ImageList(pos).ContentName) > 0 Then

                    ReDim Preserve contentImage(tagPos2)

                    Read_File_Shared(ConvertFileName(ImageList(pos).src), miscattach)

                    contentImage(tagPos2) = "Content-Type: " & ImageList(pos).ContentType & ";" & vbCrLf
                    contentImage(tagPos2) = contentImage(tagPos2) & vbTab & "name=""" & ImageList(pos).ContentName & """" & vbCrLf
                    contentImage(tagPos2) = contentImage(tagPos2) & "Content-Transfer-Encoding: base64" & vbCrLf
                    ' Mid from position 5 drops the first four characters of ContentId. For
                    ' example, "cid:img1" becomes "img1" inside the angle brackets.
                    contentImage(tagPos2) = contentImage(tagPos2) & "Content-ID: <" & Mid(ImageList(pos).ContentId, 5) & ">" & vbCrLf & vbCrLf
                    contentImage(tagPos2) = contentImage(tagPos2) & EncodeBase64(miscattach) & vbCrLf & vbCrLf
                    tagPos2 = tagPos2 + 1
                    ' miscattach is cleared after each use so Read_File_Shared starts from an
                    ' empty buffer for the next file.
                    miscattach = ""

                End If
            Next

            imageattach = Join(contentImage, "||BB||")

            tagPos2 = 0
            Dim contentAtt() As String = Nothing

            ' Each List2 entry is treated as a file path. StripPath supplies just the file name
            ' for the name and filename parameters, and every file is sent as
            ' application/octet-stream.
            For pos = 0 To List2.Items.Count - 1

                ReDim Preserve contentAtt(tagPos2)

                Read_File_Shared(ConvertFileName(CStr(List2.Items.Item(pos))), miscattach)

                contentAtt(tagPos2) = "Content-Type: application/octet-stream;" & vbCrLf
                contentAtt(tagPos2) = contentAtt(tagPos2) & "        name=""" & StripPath(CStr(List2.Items.Item(pos))) & """" & vbCrLf
                contentAtt(tagPos2) = contentAtt(tagPos2) & "Content-Transfer-Encoding: base64" & vbCrLf
                contentAtt(tagPos2) = contentAtt(tagPos2) & "Content-Disposition: attachment;" & vbCrLf
                contentAtt(tagPos2) = contentAtt(tagPos2) & "      filename=""" & StripPath(CStr(List2.Items.Item(pos))) & """" & vbCrLf & vbCrLf
                contentAtt(tagPos2) = contentAtt(tagPos2) & EncodeBase64(miscattach) & vbCrLf & vbCrLf

                tagPos2 = tagPos2 + 1
                miscattach = ""

            Next
            contentstext = ehd.body.innerText
            bodyattach = Join(contentAtt, "||BB||")

            recordpcrbody = temphtml
            recordpcrtext = contentstext

            ' recordxtra is assigned only when there is at least one part. The separator is added
            ' only before non-empty file parts. With no parts at all, the previous value is kept.
            If Len(imageattach) > 0 Or Len(bodyattach) > 0 Then
                recordxtra = imageattach & IIf(Len(bodyattach) > 0, "||BB||", "") & bodyattach
            End If

            ' 5/16/2012 not sure what we will use this for but let's put a No Text identifier in the text to make it easy to find later
            If InStr(1, temphtml, "pcrhide", CompareMethod.Text) > 0 Then
                ' The replacement is case-insensitive and runs after recordpcrbody was captured,
                ' so only the returned envelope has the marker changed.
                temphtml = Replace(temphtml, "pcrhide", "null", , , CompareMethod.Text)
            End If

            GetMailBody = "<PCRBODY>" & temphtml & "</PCRBODY><PCRTEXT>" & contentstext & "</PCRTEXT><PCRATTACH>" & imageattach & "</PCRATTACH><PCRATTACH2>" & bodyattach & "</PCRATTACH2>"
        Catch exc As Exception
            Error_Log("Error GetMailBody(): " & Err.Description)
            ' On failure, the same envelope is returned with whatever parts had been built before
            ' the error.
            GetMailBody = "<PCRBODY>" & temphtml & "</PCRBODY><PCRTEXT>" & contentstext & "</PCRTEXT><PCRATTACH>" & imageattach & "</PCRATTACH><PCRATTACH2>" & bodyattach & "</PCRATTACH2>"
        End Try

    End Function

    ''' <summary>
    ''' Strips three things from the body start tag: spellcheck=true, contenteditable=true and a
    ''' min-height:320px style fragment. Each may be quoted or unquoted, and groups $1 and $3 keep
    ''' the text on either side of the match.
    ''' </summary>
    Public Function BodyRemoveAtribute(attr As String) As String
        Dim RepExp As New RegExp

        Try
            Dim htmlText As String = RepExp.RegReplace(attr, "/(<body[^>]*?)(?:\s)(spellcheck=\""true\""|spellcheck=true)([^>]*?\>)/ig", "$1$3")
            htmlText = RepExp.RegReplace(htmlText, "/(<body[^>]*?)(?:\s)(contenteditable=\""true\""|contenteditable=true)([^>]*?\>)/ig", "$1$3")
            htmlText = RepExp.RegReplace(htmlText, "/(<body[^>]*?)(\s*?min-height:\s*?320px;*)([^>]*?\>)/ig", "$1$3")

            'empty lines sometime disappear
            htmlText = Replace(htmlText, "<div></div>", "<div>&nbsp;</div>", , , CompareMethod.Text)
            ' Empty div and p elements get a non-breaking space so they keep their line height in
            ' the exported HTML.
            htmlText = Replace(htmlText, "<p></p>", "<p>&nbsp;</p>", , , CompareMethod.Text)

            BodyRemoveAtribute = htmlText

        Catch
            ' On any error the input is returned unchanged rather than partly cleaned.
            BodyRemoveAtribute = attr
        End Try

    End Function

    ''' <summary>
    ''' Inserts at Index, which defaults to the top of List1. An index past the item count throws,
    ''' and the error is only logged. Command19 is shown and tagged so that Show_Buttons keeps it
    ''' visible.
    ''' </summary>
    Public Sub additem(ByVal Item As String, Optional ByVal Index As Integer = 0)
        Try
            Command19.Visible = True
            Command19.Tag = "VISIBLE"
            List1.Items.Insert(Index, Item)
            additemMode = True
        Catch exc As Exception
            Error_Log("Error additem(): " & Err.Description)
        End Try
    End Sub

    Public Sub additemlist(ByVal Item As String)
        Dim arr() As String
        Dim pos As Integer

        Try
            Command19.Visible = True
            Command19.Tag = "VISIBLE"
            ' For example, "a||b" adds two items. An empty string still adds one empty item,
            ' because Split returns a single empty element.
            arr = Split(Item, "||")
            For pos = LBound(arr) To UBound(arr)
                List1.Items.Add(arr(pos))
            Next
            additemMode = True
        Catch exc As Exception
            Error_Log("Error additemlist(): " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Empties only List1. Command19's visibility and additemMode stay as they were.
    ''' </summary>
    Public Sub clear()
        Try
            List1.Items.Clear()
        Catch exc As Exception
            Error_Log("Error clear(): " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Repaints the embedded editor first and then the control itself.
    ''' </summary>
    Public Overrides Sub Refresh()
        Try
            DHTMLedit1.Refresh()
            MyBase.Refresh()
        Catch exc As Exception
            Error_Log("Error Refresh(): " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' m_BrowseMode is assigned directly, bypassing the BrowseMode setter, so m_readonly is not
    ''' recalculated here.
    ''' </summary>
    Private Sub UserControl_InitProperties()
        On Error Resume Next
        m_dochtml = ""
        m_BrowseMode = 0

    End Sub

    ''' <summary>
    ''' Command19.Tag is left alone here, so Show_Buttons can decide later whether Command19 comes
    ''' back.
    ''' </summary>
    Private Sub Hide_Buttons()
        Try
            butNew.Visible = False
            Command11.Visible = False
            Command15.Visible = False
            Command13.Visible = False
            Command7.Visible = False
            Command6.Visible = False
            Command12.Visible = False
            Command17.Visible = False
            Command9.Visible = False
            Command4.Visible = False
            Command14.Visible = False
            Command3.Visible = False
            Command18.Visible = False
            Command2.Visible = False
            Command16.Visible = False
            Command8.Visible = False
            Command5.Visible = False
            Command20.Visible = False
            Command1.Visible = False
            Command19.Visible = False
            Command21.Visible = False
            Command12.Visible = False
            Command24.Visible = False
            Command23.Visible = False
            Command22.Visible = False
            lbedit.Visible = False
            Text1.Visible = False
            Combo1.Visible = False
            cbAutoSpell.Visible = False

        Catch exc As Exception
            Error_Log("Error Hide_Buttons(): " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Label2 and Command10 are hidden here but are not shown again by Hide_Buttons. Command19
    ''' returns only when it is tagged VISIBLE, and cbAutoSpell only in mailmode. DoEvents lets the
    ''' changed visibility repaint at once.
    ''' </summary>
    Private Sub Show_Buttons()
        Try
            Label2.Visible = False
            Command10.Visible = False
            butNew.Visible = True
            Command11.Visible = True
            Command15.Visible = True
            Command13.Visible = True
            Command7.Visible = True
            Command6.Visible = True
            Command12.Visible = True
            Command17.Visible = True
            Command9.Visible = True
            Command4.Visible = True
            Command14.Visible = True
            Command3.Visible = True
            Command18.Visible = True
            Command2.Visible = True
            Command16.Visible = True
            Command8.Visible = True
            Command5.Visible = True
            Command20.Visible = True
            Command1.Visible = True
            If Command19.Tag = "VISIBLE" Then Command19.Visible = True
            Command21.Visible = True
            Command12.Visible = True
            Command24.Visible = True
            Command23.Visible = True
            Command22.Visible = True
            Text1.Visible = True
            Combo1.Visible = True
            lbedit.Visible = True
            If mailmode = True Then
                cbAutoSpell.Visible = True
            End If
            System.Windows.Forms.Application.DoEvents()
            Exit Sub
        Catch exc As Exception
            Error_Log("Error Show_Buttons(): " & Err.Description)
        End Try
    End Sub

    ' ASSUMPTIONS:  Only one tag per string
    '               src=" is the only tag recognized, not src=
    ' RETURNS:      Returns the src value within a HTML tag
    Public Function Get_SRC(ByRef tag As String) As String
        Dim keyword As String
        Dim type_of_quote As String
        Dim startPos As Integer
        Dim endPos As Integer
        Dim kk As Integer

        keyword = ""
        Try
            Get_SRC = ""
            ' Looks for "src=" first and then "background=", matching case-insensitively. A
            ' background value found in the second pass overwrites the src result, so background
            ' wins when both are present.
            For kk = 1 To 2
                Select Case kk
                    Case 1
                        keyword = "src="
                    Case 2
                        keyword = "background="
                End Select
                startPos = InStr(1, tag, keyword, CompareMethod.Text)
                If startPos > 0 Then     ' found src string
                    startPos = startPos + Len(keyword)

                    ' The character right after "=" decides where the value ends: at the matching
                    ' double or single quote, or, when unquoted, at the next space or else at ">".
                    Select Case Mid(tag, startPos, 1)
                        Case """"
                            type_of_quote = """"
                            startPos = startPos + 1
                        Case "'"
                            type_of_quote = "'"
                            startPos = startPos + 1
                        Case Else
                            type_of_quote = ""
                    End Select
                    If Len(type_of_quote) > 0 Then
                        endPos = InStr(startPos, tag, type_of_quote)
                    Else
                        ' For example, in the tag <td background=bg.gif> there is no space after
                        ' the value, so the search falls back to ">" and the result is "bg.gif".
                        endPos = InStr(startPos, tag, " ")
                        If endPos = 0 Then
                            endPos = InStr(startPos, tag, ">")
                        End If
                    End If

                    ' If no terminator is found, the value from the earlier pass, or "", is kept.
                    If endPos > 0 Then
                        ' src contains from startPos to one char before endPos
                        Get_SRC = Mid(tag, startPos, endPos - startPos)
                    End If
                End If
            Next

        Catch exc As Exception
            Error_Log("Error Get_SRC(): " & Err.Description)
            Get_SRC = ""
        End Try
    End Function

End Class

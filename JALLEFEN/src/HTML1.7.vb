' Prepares and loads the HTML of a mail message in an editor control. Replace_Images scans the
' editor's HTML for local image sources and records each one in ImageList with a generated
' ContentId, name and MIME type. It then rewrites each tag to use that ContentId. SetMailBody,
' HTMLinsertheader and HTMLinsertfooter do the reverse for text marked with PCRBODY, PCRATTACH and
' PCRSIGN tags: they decode each "||BB||"-separated attachment into the temp "pcrimg" folder,
' point its "cid:" references at the written file, and navigate to the result or splice it into
' the editor. Each of those loads first runs CleanUpFiles to prune files in that folder older than
' three hours, and they share the ImageList, ImageTags and Tag fields and the editor document.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.IO.Stream
Imports System.IO.StringReader
Imports System.Text.StringBuilder
Imports System.Web
Imports System.Web.HttpUtility
Imports System.Net.Mail
Imports SerialObject
Imports System.Security
Imports System.Security.Cryptography
Imports System.Net.Sockets
Imports System.ComponentModel

Imports System.Runtime.InteropServices.ComTypes
Imports System.Runtime.InteropServices.Marshal

Partial Public Class HTML1
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Returns the editor's HTML with local image paths swapped for content IDs, and leaves
    ''' ImageList filled for the caller to attach the matching files.
    ''' </summary>
    Public Function Replace_Images() As String
        Dim x As String = ""
        Dim p As Integer
        Dim q As Integer
        Dim imgc As Integer
        Dim imgc2 As Integer
        Dim br As Boolean
        Dim Int_TagNames(0 To 4) As String
        Dim i As Integer
        Dim z1 As Integer
        Dim z As Integer
        Dim foundimage As String

        ' A failure reading the source is ignored and leaves x empty, so nothing below matches.
        Try
            x = GetHTMLsource()
        Catch
        End Try

        Try
            ' Both arrays are reset on each call, and the counters start at zero, so real entries
            ' begin at index 1 and index 0 keeps a default element.
            ReDim ImageList(1)
            ReDim ImageTags(1)
            Int_TagNames(0) = "<IMG"
            Int_TagNames(1) = "<BODY"
            Int_TagNames(2) = "<TABLE"
            Int_TagNames(3) = "<TD"
            Int_TagNames(4) = "<TR"

            ' Each of the five tag names is searched in turn because an image source can sit in
            ' IMG, or in a background attribute of BODY, TABLE, TD or TR.
            For i = 0 To UBound(Int_TagNames, 1)
                p = 1
                q = 1
                ' The search is case-insensitive and resumes one character past each hit, and the
                ' loop ends when InStr returns 0.
                Do While q > 0
                    q = InStr(p, x, Int_TagNames(i), CompareMethod.Text)
                    p = q + 1
                    If q > 0 Then
                        ' The tag runs from its "<" to the next ">"; with no ">" after it, the
                        ' length goes negative and Mid raises, which ends in the Catch.
                        z1 = InStr(q, x, ">", CompareMethod.Binary)
                        Tag = Mid(x, q, (z1 - q) + 1)

                        foundimage = Get_SRC(CStr(Tag))
                        br = False

                        ' Every earlier entry is compared case-insensitively, so a repeated source
                        ' sets br and gets no second ContentId.
                        For z = LBound(ImageList) To UBound(ImageList)
                            If LCase(ImageList(z).src) = LCase(foundimage) Then br = True
                        Next

                        ' The tag is recorded even for repeats and non-local sources, so the
                        ' rewrite pass below still visits it.
                        imgc2 = imgc2 + 1
                        ReDim Preserve ImageTags(imgc2)
                        ImageTags(imgc2) = Tag

                        If br = False And (InStr(1, foundimage, "\") > 0 Or InStr(1, foundimage, "file://", CompareMethod.Text) > 0) Then
                            imgc = imgc + 1
                            ReDim Preserve ImageList(imgc)
                            ImageList(imgc).src = foundimage
                            ' The ID is "cid:TALVINOR@", the seconds since midnight with the dot turned
                            ' into "x", then the counter padded to six digits. For example, Timer
                            ' 45296.25 and the first image give "cid:TALVINOR@45296x25IMG000001".
                            ImageList(imgc).ContentId = "cid:TALVINOR@" & VB.Replace(CStr(DateAndTime.Timer), ".", "x") & "IMG" & VB6.Format(imgc, "000000")
                            ImageList(imgc).ContentName = StripPath(foundimage)
                            ImageList(imgc).ContentType = GetContentType(foundimage)
                        End If
                    End If
                    Loop_Throttle()
                Loop
            Next

            ' Second pass: each recorded tag is rewritten and then replaced in the whole source.
            Dim tagval As String
            For z = LBound(ImageTags) To UBound(ImageTags)
                tagval = ImageTags(z)
                For i = LBound(ImageList) To UBound(ImageList)
                    ' Every listed src found in the tag is replaced by its ContentId, ignoring
                    ' case.
                    ImageTags(z) = VB.Replace(ImageTags(z), ImageList(i).src, ImageList(i).ContentId, , , CompareMethod.Text)
                Next
                ' Replace works on the whole text, so identical tags elsewhere are rewritten by
                ' the same step.
                x = VB.Replace(x, tagval, ImageTags(z), , , CompareMethod.Text)
            Next

            Replace_Images = x
        Catch
            ' x is returned as it stands, which may be only partly rewritten.
            Error_Log("Error Replace_Images(): " & Err.Description)
            Replace_Images = x
        End Try
    End Function

    ''' <summary>
    ''' Returns the file name after the last backslash of the converted path.
    ''' </summary>
    Public Function StripPath(ByRef sname As String) As String
        Dim x As String
        Dim i As Integer

        Try
            x = ConvertFileName(sname)
            ' Walks back from the end. For "C:\a\pic.gif" (length 12), the last "\" is at position
            ' 5, which is reached when i is 7.
            For i = 1 To Len(x) - 1
                If Mid(x, Len(x) - i, 1) = "\" Then Exit For
            Next
            ' With i at 7, this gives "pic.gif". If there is no backslash, the loop ends with i
            ' equal to the length and the whole string is returned.
            StripPath = VB.Right(x, i)
        Catch
            Error_Log("Error StripPath(): " & Err.Description)
            StripPath = ""
        End Try
    End Function

    Public Function GetContentType(ByRef src As String) As String
        Dim x As String

        Try
            ' Only the last three characters count, so ".jpeg" ("peg") and any unknown extension
            ' fall to image/jpeg.
            x = LCase(VB.Right(src, 3))
            Select Case x
                Case "gif"
                    GetContentType = "image/gif"
                Case "jpg"
                    GetContentType = "image/jpeg"
                Case "bmp"
                    GetContentType = "image/bmp"
                Case "png"
                    GetContentType = "image/png"
                Case Else
                    GetContentType = "image/jpeg"
            End Select
        Catch
            Error_Log("Error GetContentType(): " & Err.Description)
            GetContentType = ""
        End Try
    End Function

    ''' <summary>
    ''' Invokes the EditHTML11 click handler directly, as if the control were clicked.
    ''' </summary>
    Public Sub EditDocument()
        Try
            EditHTML11_Click(EditHTML11, New System.EventArgs())
        Catch
            Error_Log("Error EditDocument(): " & Err.Description)
        End Try
    End Sub

    Public Sub Show_Attachments()

        ' Pending window messages are processed before the layout changes below.
        Application.DoEvents()

        Try
            Label7.Visible = True
            List2.Visible = True
            Command41.Visible = True
            Command42.Visible = True
            EditHTML11_Click(EditHTML11, New System.EventArgs())
            ' resizeoffset is set before HTML1_Resize is called, so that call sees the 2500-twip
            ' offset converted to pixels.
            resizeoffset = VB6.TwipsToPixelsY(2500)
            HTML1_Resize(Me, New System.EventArgs())
            cbAutoSpell.Visible = True
            Check2.Visible = True
            Command38.Visible = True
            Command39.Visible = True
            mailmode = True
        Catch
            Error_Log("Error Show_Attachments(): " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Turns a file URL or HTML-escaped source into a Windows path.
    ''' </summary>
    Public Function ConvertFileName(ByVal imagesrc As String) As String
        Dim x As String

        Try
            x = imagesrc
            x = VB.Replace(x, "file:///", "", , , CompareMethod.Text)
            x = VB.Replace(x, "file://", "", , , CompareMethod.Text)
            x = VB.Replace(x, "|", ":", , , CompareMethod.Text)
            x = VB.Replace(x, "/", "\", , , CompareMethod.Text)
            x = VB.Replace(x, "&amp;", "&", , , CompareMethod.Text)
            x = VB.Replace(x, "&lt;", "<", , , CompareMethod.Text)
            x = VB.Replace(x, "&gt;", ">", , , CompareMethod.Text)
            ' Only text containing "%" goes through Killspace.
            If InStr(1, x, "%", CompareMethod.Text) > 0 Then x = Killspace(x)
            ConvertFileName = x
        Catch
            Error_Log("Error ConvertFileName(): " & Err.Description)
            ConvertFileName = ""
        End Try

    End Function


    ''' <summary>
    ''' Loads a received message into the editor, restoring its inline images from the attachment
    ''' parts.
    ''' </summary>
    Public Sub SetMailBody(ByVal stext As String)
        Dim sig As String = ""
        Dim body As String
        Dim mlist() As String
        Dim p As Integer
        Dim q As Integer
        Dim contentid As String = ""
        Dim filename As String = ""
        Dim i As Integer
        Dim fname As String
        Dim fsearch As String
        Dim nbody As String
        Dim data As String = ""

        Try

            ' Text without any CRLF has its CRs removed and its LFs turned into CRLF, so the
            ' header parsing below can search for CRLF.
            If InStr(1, stext, vbCrLf) = 0 Then stext = VB.Replace(VB.Replace(stext, vbCr, ""), vbLf, vbCrLf)

            EditHTML11_Click(EditHTML11, New System.EventArgs())

            stext = VB.Replace(stext, "<PCRHIDE>", "<div id=pcrhide>", , , CompareMethod.Text)
            stext = VB.Replace(stext, "</PCRHIDE>", "</div>", , , CompareMethod.Text)

            ' The signature's own HTML is reduced to its body content, or kept whole if it has no
            ' BODY element.
            sig = ParseXML("PCRSIGN", stext, "", "")
            body = CutOutBody(sig)
            Dim attachment2 As String = ParseXML("PCRATTACH", stext, "", "")
            ' RTF content is converted to HTML-encoded plain text with breaks, which drops any
            ' PCRBODY markers and formatting.
            If InStr(1, stext, "{\rtf", CompareMethod.Text) > 0 Then 'its RTF
                If InStr(1, stext, "<PCRBODY>", CompareMethod.Text) > 0 Then
                    Text2.Text = ParseXML("PCRBODY", stext, "", "")
                Else
                    Text2.Text = stext
                End If
                stext = "<HTML><BODY><FONT SIZE=""2"" FACE=""ARIAL"">" & AddBreaks(modShared.HtmlEncode(modShared.RTFToText(Text2.Text))) & "</BODY></HTML>"
            End If

            ' After this, ParseXML("PCRBODY") always has a section to extract.
            If InStr(1, stext, "<PCRBODY>", CompareMethod.Text) = 0 Then
                'not html
                stext = "<PCRBODY>" & stext & "</PCRBODY>"
            End If

            If Not My.Computer.FileSystem.DirectoryExists(GetTempDir & "\pcrimg\") Then MkDir(GetTempDir & "\pcrimg\")

            'clean up old token parts
            CleanUpFiles()

            nbody = ParseXML("PCRBODY", stext, "", "")
            ' The closing tags are removed first so the signature lands inside the body, after
            ' three blank lines.
            If Len(body) > 0 Then
                nbody = VB.Replace(nbody, "</body>", "", , , CompareMethod.Text)
                nbody = VB.Replace(nbody, "</html>", "", , , CompareMethod.Text)
                nbody = nbody & "<DIV>&nbsp;</DIV><DIV>&nbsp;</DIV><DIV>&nbsp;</DIV>" & body & "</BODY></HTML>"
            End If

            Dim attachments As String = attachment2
            ' Each "||BB||"-separated part is read as a MIME-like block. contentid, filename,
            ' data, p and q are not reset between parts, so a part missing a header reuses the
            ' previous part's value.
            mlist = Split(attachments, "||BB||", , CompareMethod.Binary)
            For i = LBound(mlist) To UBound(mlist)
                ' For "content-id: <img1>" starting at p=1, the CRLF is at 19, so Mid(…, 14, 4)
                ' gives "img1" without the space and angle brackets.
                p = InStr(1, mlist(i), "content-id:", CompareMethod.Text)
                If p > 0 Then q = InStr(p + 12, mlist(i), vbCrLf, CompareMethod.Binary)
                If q - p - 14 > 0 Then contentid = Mid(mlist(i), p + 13, q - p - 14)

                ' For name="a.gif" starting at p=1, the CRLF is at 13, so Mid(…, 7, 5) gives
                ' "a.gif" without the quotes.
                p = InStr(1, mlist(i), "name=", CompareMethod.Text)
                If p > 0 Then q = InStr(p + 6, mlist(i), vbCrLf, CompareMethod.Binary)
                If q - p - 7 > 0 Then filename = Mid(mlist(i), p + 6, q - p - 7)

                ' The payload is the text between the first blank line and the next one, decoded
                ' from Base64.
                p = InStr(1, mlist(i), vbCrLf & vbCrLf, CompareMethod.Binary)
                If p > 0 Then q = InStr(p + 5, mlist(i), vbCrLf & vbCrLf, CompareMethod.Binary)
                If q - p - 4 > 0 Then data = DecodeBase64(Mid(mlist(i), p + 4, q - p - 4))

                fsearch = "cid:" & contentid
                ' For "img1" and "a.gif", this gives "<temp>\pcrimg\img1.gif"; only the last four
                ' characters of the name are kept as the extension.
                fname = GetTempDir() & "\pcrimg\" & Trim(contentid) & VB.Right(filename, 4)
                ' The content-id comes from the message text, so a path that resolves outside the
                ' pcrimg folder is neither written nor substituted.
                If IsInImageFolder(fname) Then
                    Try
                        Write_File(fname, data, enumfilemode.binarymode)
                    Catch
                        MsgBox(Err.Description)
                    End Try
                    nbody = VB.Replace(nbody, fsearch, fname, , , CompareMethod.Text)
                End If
            Next 'i
            Application.DoEvents()
            ' The rebuilt body is navigated to only after all images are written, so the
            ' references resolve to existing files.
            Navigate(nbody, True)
        Catch
            Error_Log("Error SetMailBody(): " & Err.Description)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes files in the temp pcrimg folder last written more than 10800 seconds (three hours)
    ''' ago.
    ''' </summary>
    Public Sub CleanUpFiles()
        Dim x As String
        Dim fn As String
        Dim fdt As DateTime
        Try
            x = GetTempDir()
            x = CheckPath(x) & "\pcrimg\"

            fn = Dir(x & "\*.*")
            Do While Len(fn) > 0

                fdt = FileDateTime(x & "\" & fn)
                ' For example, a file written at 09:00 is removed by a call at 12:01 or later.
                If Val(DateDiff(DateInterval.Second, fdt, Now)) > 10800 Then
                    Kill(x & "\" & fn)
                End If

                ' Dir() with no argument continues the enumeration started above; an error
                ' anywhere ends the whole cleanup.
                fn = Dir()
                Loop_Throttle()
            Loop
        Catch
            Error_Log("Error CleanUpFiles(): " & Err.Description)

        End Try
    End Sub


    ''' <summary>
    ''' Returns "1" to go on sending and "0" to stop. The check runs only when auto-spell is ticked
    ''' and the body holds non-blank text.
    ''' </summary>
    Public Function CheckSpelling() As String
        Try
            If (cbAutoSpell.Checked And Len(Trim(DHTMLedit1.Document.DomDocument.body.innerTEXT)) > 0) Then
                ' skipconfirm is set here and is not cleared by this method.
                skipconfirm = True

                Timer3.Enabled = True
                Command10.Visible = True

                Alt_Spell_Check(True)

                Timer3.Enabled = False
                If MsgBox(XLate("Spell Check Complete.  Would you like to send this email?", False, "", 0, ""), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "PCRecruiter") = MsgBoxResult.Yes Then
                    CheckSpelling = "1"
                Else
                    CheckSpelling = "0"
                End If
            Else
                CheckSpelling = "1"
            End If
        Catch
            Error_Log("Error CheckSpelling(): " & Err.Description)
            ' On error the result is "1", so a failing check does not block sending.
            CheckSpelling = "1"
        End Try

    End Function

    ''' <summary>
    ''' Parses htext like SetMailBody and puts its body content before the editor's existing
    ''' content.
    ''' </summary>
    Public Sub HTMLinsertheader(ByRef htext As String)
        Dim body As String
        Dim data As String
        Dim fsearch As String
        Dim fname As String

        Dim attachments As String
        Dim mlist() As String
        Dim i As Integer
        Dim p As Integer
        Dim q As Integer

        Dim contentid As String

        Try
            ' Text without PCRBODY is inserted as given, with no attachment handling.
            If InStr(1, htext, "<PCRBODY>", CompareMethod.Text) > 0 Then
                body = ParseXML("PCRBODY", htext, "", "")
                attachments = ParseXML("PCRATTACH", htext, "", "")

                MkDir(GetTempDir & "\pcrimg\")

                'clean up old token parts
                CleanUpFiles()

                mlist = Split(attachments, "||BB||", , CompareMethod.Binary)
                For i = LBound(mlist) To UBound(mlist)
                    p = InStr(1, mlist(i), "content-id:", CompareMethod.Text)
                    If p > 0 Then q = InStr(p + 12, mlist(i), vbCrLf, CompareMethod.Binary)
                    If q - p - 14 > 0 Then contentid = Mid(mlist(i), p + 13, q - p - 14)

                    p = InStr(1, mlist(i), "name=", CompareMethod.Text)
                    If p > 0 Then q = InStr(p + 6, mlist(i), vbCrLf, CompareMethod.Binary)
                    Dim filename As String = If(q - p - 7 > 0, Mid(mlist(i), p + 6, q - p - 7), "")

                    p = InStr(1, mlist(i), vbCrLf & vbCrLf, CompareMethod.Binary)
                    If p > 0 Then q = InStr(p + 5, mlist(i), vbCrLf & vbCrLf, CompareMethod.Binary)
                    If q - p - 4 > 0 Then data = DecodeBase64(Mid(mlist(i), p + 4, q - p - 4))

                    fsearch = "cid:" & contentid
                    fname = GetTempDir() & "\pcrimg\" & Trim(contentid) & VB.Right(filename, 4)
                    If IsInImageFolder(fname) Then
                        Write_File(fname, data, enumfilemode.binarymode)
                        ' The replacement here is case-sensitive (Binary), unlike SetMailBody.
                        body = VB.Replace(body, fsearch, fname, , , CompareMethod.Binary)
                    End If
                    Application.DoEvents()
                Next 'i
            Else
                body = htext
            End If

            ' Only the part between BODY tags is prepended, so the inserted HTML adds no second
            ' BODY element.
            DHTMLedit1.Document.DomDocument.body.innerHTML = CutOutBody(body) & DHTMLedit1.Document.DomDocument.body.innerHTML
        Catch
            Error_Log("Error HTMLinsertheader(): " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Same as HTMLinsertheader but appends after the existing content, with an optional spacer
    ''' between them.
    ''' </summary>
    Public Sub HTMLinsertfooter(ByRef htext As String, Optional ByRef spacer As String = "")
        Dim body As String = ""
        Dim data As String = ""
        Dim fsearch As String = ""
        Dim fname As String = ""

        Dim attachments As String
        Dim mlist() As String
        Dim i As Integer
        Dim p As Integer
        Dim q As Integer

        Dim contentid As String = ""
        Dim filename As String = ""
        Dim spacertext As String = ""

        Try
            If InStr(1, htext, "<PCRBODY>", CompareMethod.Text) > 0 Then
                body = ParseXML("PCRBODY", htext, "", "")
                attachments = ParseXML("PCRATTACH", htext, "", "")

                MkDir(GetTempDir & "\pcrimg\")

                'clean up old token parts
                CleanUpFiles()

                mlist = Split(attachments, "||BB||", , CompareMethod.Binary)
                For i = LBound(mlist) To UBound(mlist)
                    ' Each header read has its own Try and requires p and q above zero. A
                    ' malformed part gives a negative Mid length, which raises here and leaves the
                    ' previous value in place rather than stopping the loop.
                    Try
                        p = InStr(1, mlist(i), "content-id:", CompareMethod.Text)
                        If p > 0 Then q = InStr(p + 12, mlist(i), vbCrLf, CompareMethod.Binary)
                        If p > 0 And q > 0 Then contentid = Mid(mlist(i), p + 13, q - p - 14)
                    Catch
                    End Try

                    Try
                        p = InStr(1, mlist(i), "name=", CompareMethod.Text)
                        If p > 0 Then q = InStr(p + 6, mlist(i), vbCrLf, CompareMethod.Binary)
                        If p > 0 And q > 0 Then filename = Mid(mlist(i), p + 6, q - p - 7)
                    Catch
                    End Try

                    Try
                        p = InStr(1, mlist(i), vbCrLf & vbCrLf, CompareMethod.Binary)
                        If p > 0 Then q = InStr(p + 5, mlist(i), vbCrLf & vbCrLf, CompareMethod.Binary)
                        If p > 0 And q > 0 Then data = DecodeBase64(Mid(mlist(i), p + 4, q - p - 4))
                    Catch
                    End Try

                    fsearch = "cid:" & contentid
                    fname = GetTempDir() & "\pcrimg\" & Trim(contentid) & VB.Right(filename, 4)
                    If IsInImageFolder(fname) Then
                        Write_File(fname, data, enumfilemode.binarymode)
                        body = VB.Replace(body, fsearch, fname, , , CompareMethod.Binary)
                    End If
                    Application.DoEvents()
                Next 'i
            Else
                body = htext
            End If
            ' An empty spacer inserts nothing between the old content and the new.
            If Len(spacer) > 0 Then spacertext = spacer

            DHTMLedit1.Document.DomDocument.body.innerHTML = DHTMLedit1.Document.DomDocument.body.innerHTML & spacertext & CutOutBody(body)
        Catch
            Error_Log("Error HTMLinsertfooter(): " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Used by the three loaders to check that a path built from message data resolves inside the
    ''' temp pcrimg folder.
    ''' </summary>
    Private Function IsInImageFolder(ByVal fname As String) As Boolean
        Try
            Dim basedir As String = Path.GetFullPath(GetTempDir() & "\pcrimg\")
            If Not basedir.EndsWith(Path.DirectorySeparatorChar) Then basedir = basedir & Path.DirectorySeparatorChar
            Dim fullname As String = Path.GetFullPath(fname)
            ' The trailing separator keeps a sibling folder such as "pcrimg2" from matching. The
            ' length test rejects the folder itself. Any path GetFullPath cannot resolve returns
            ' False.
            Return fullname.Length > basedir.Length AndAlso fullname.StartsWith(basedir, StringComparison.OrdinalIgnoreCase)
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the text between the BODY start tag and its closing tag, or the input unchanged if
    ''' any marker is missing.
    ''' </summary>
    Public Function CutOutBody(ByRef words As String) As String
        Dim m1 As Integer
        Dim x1 As Integer
        Dim x2 As Integer

        Try
            x1 = InStr(1, words, "<BODY", CompareMethod.Text)
            ' The end of the start tag is needed because BODY may carry attributes.
            If x1 > 0 Then x2 = InStr(x1, words, ">", CompareMethod.Binary)
            If x2 > 0 Then m1 = InStr(x2, words, "</BODY", CompareMethod.Text)

            If m1 > 0 And x1 > 0 And x2 > 0 Then
                ' For "<html><body class=a>Hi</body></html>", x2 is 20 and m1 is 23, so Mid(words,
                ' 21, 2) gives "Hi".
                CutOutBody = Mid(words, (x2 + 1), (m1 - x2) - 1)
            Else
                CutOutBody = words
            End If
        Catch
            Error_Log("Error CutOutBody(): " & Err.Description)
            CutOutBody = ""
        End Try
    End Function

End Class

Imports System.Text
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' Outlook mail as an Internet message (.eml, RFC 822 with MIME): headers, the HTML or plain
''' body, and each attachment base64-encoded.
''' </summary>
Module Outlook_Specific
    Public Function ToRFC822(mail As Outlook.MailItem) As Byte()
        Dim boundary As String = "----=_Part_" & Guid.NewGuid().ToString("N")
        Dim eml As New StringBuilder
        eml.Append("From: " & mail.SenderEmailAddress & vbCrLf)
        If Len(mail.To) > 0 Then eml.Append("To: " & mail.To & vbCrLf)
        If Len(mail.CC) > 0 Then eml.Append("Cc: " & mail.CC & vbCrLf)
        eml.Append("Subject: " & mail.Subject & vbCrLf)
        eml.Append("Date: " & mail.ReceivedTime.ToUniversalTime().ToString("r") & vbCrLf)
        eml.Append("MIME-Version: 1.0" & vbCrLf)
        eml.Append("Content-Type: multipart/mixed; boundary=""" & boundary & """" & vbCrLf & vbCrLf)
        Dim isHtml As Boolean = mail.BodyFormat = Outlook.OlBodyFormat.olFormatHTML
        eml.Append("--" & boundary & vbCrLf)
        eml.Append("Content-Type: " & If(isHtml, "text/html", "text/plain") & "; charset=utf-8" & vbCrLf)
        eml.Append("Content-Transfer-Encoding: base64" & vbCrLf & vbCrLf)
        eml.Append(Base64Lines(Encoding.UTF8.GetBytes(If(isHtml, mail.HTMLBody, mail.Body))))
        For i As Integer = 1 To mail.Attachments.Count
            Dim a As Outlook.Attachment = mail.Attachments(i)
            Dim tmp As String = IO.Path.GetTempFileName()
            a.SaveAsFile(tmp)
            eml.Append("--" & boundary & vbCrLf)
            eml.Append("Content-Type: application/octet-stream; name=""" & a.FileName & """" & vbCrLf)
            eml.Append("Content-Disposition: attachment; filename=""" & a.FileName & """" & vbCrLf)
            eml.Append("Content-Transfer-Encoding: base64" & vbCrLf & vbCrLf)
            eml.Append(Base64Lines(IO.File.ReadAllBytes(tmp)))
            IO.File.Delete(tmp)
        Next
        eml.Append("--" & boundary & "--" & vbCrLf)
        Return Encoding.UTF8.GetBytes(eml.ToString())
    End Function

    Private Function Base64Lines(data() As Byte) As String
        Return Convert.ToBase64String(data, Base64FormattingOptions.InsertLineBreaks) & vbCrLf
    End Function
End Module

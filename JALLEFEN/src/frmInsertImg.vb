Option Compare Text
Imports System
Imports System.io
Imports Microsoft.VisualBasic
Imports System.Web

Public Class frmInsertImg
    ''' <summary>
    ''' Starting image source: Load shows it in txtURL, and Set_Image replaces it inside img; Cancel
    ''' empties it.
    ''' </summary>
    Public surl As String
    Public sfilename As String
    Public opener As HTML1
    Public href As String
    ''' <summary>
    ''' When True, Set_Image hands the markup to opener.setImgSrc rather than opener.InsertHTML.
    ''' </summary>
    Public existing As Boolean
    ''' <summary>
    ''' Existing image markup. When it is non-empty, it is reused with surl swapped for the new
    ''' source instead of building a new tag.
    ''' </summary>
    Public img As String

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Call Set_Image()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        surl = ""
        sfilename = ""
        Close()
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim outputfile As String

        CommonDialog1Save.Filter = "(All Graphic Files)|*.gif;*.jpg;*.jpeg;*.bmp;*.png|" & _
            "GIF (*.gif)|*.gif|" & _
            "JPEG (*.jpg)|*.jpg;*.jpeg|" & _
            "PNG (*.png)|*.png|" & _
            "BMP (*.bmp)|*.bmp;*.dib"
        If CommonDialog1Save.ShowDialog() <> System.Windows.Forms.DialogResult.Cancel Then
            ' Copies the chosen file into the temp directory under its bare file name. Set_Image
            ' then runs at once, so the form closes without OK.
            outputfile = GetTempDir() & "\" & opener.StripPath((CommonDialog1Save.FileName))
            FileCopy(CommonDialog1Save.FileName, outputfile)
            txtFile.Text = outputfile
            Call Set_Image()
        End If

    End Sub
    Public Sub Set_Image()
        Dim h As String

        Dim sNewURL As String
        Dim sImg As String
        sNewURL = ""
        If Len(txtURL.Text) > 0 Then
            sNewURL = txtURL.Text
        End If
        ' A non-empty txtFile overrides txtURL.
        If Len(txtFile.Text) > 0 Then
            sNewURL = txtFile.Text
        End If
        If Len(img) = 0 Then
            sImg = "<img border=""0"" src=""" & sNewURL & """ />"
        Else
            ' Under Option Compare Text, this match ignores case.
            sImg = Replace(img, surl, sNewURL)
        End If
        If Len(txthref.Text) = 0 Then
            h = sImg
        Else
            ' Only the link target is HTML-encoded. sImg goes in as built.
            h = "<a href=""" & HtmlEncode(txthref.Text) & """ target=""_blank"">" & sImg & "</a>"
        End If
        If existing Then
            opener.setImgSrc(h)
        Else
            opener.InsertHTML(h)
        End If
        Close()
    End Sub
    Private Sub frmInsertImg_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtURL.Text = surl
        txthref.Text = href

    End Sub
End Class

' Lets the user find a database login page in an embedded WebView2 browser and copies the site
' address, database, user and password from it into the opening configuration form. A one-shot
' timer creates the browser engine and loads a start page built from the URL box. GO rewrites a
' typed address into a list.exe query and navigates to it. When a page finishes loading, OK is
' enabled only if the page's real address contains list.exe. OK then reads field values from the
' page through script and writes them into opener before closing.
Imports System.Text.RegularExpressions
Imports Microsoft.Web.WebView2.WinForms

Friend Class frmTALVINOR_DB_Selector
'==============================================================================
'
'   WEB BROWSER CONTROL SPECIFIC
'
'==============================================================================
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    Private Sub btnGO_Click(sender As Object, e As EventArgs) Handles btnGO.Click
        Try
            If LCase(Strings.Left(tbURL.Text, 4)) <> "http" Then tbURL.Text = "https://" & tbURL.Text
            If InStr(1, tbURL.Text, "hostedcrm.example", vbTextCompare) > 0 Then tbURL.Text = Replace(tbURL.Text, "http://", "https://")
            Dim URL As String
            Dim oRegExp As New RegExp
            URL = tbURL.Text
            If InStr(1, URL, "/pcrbin/", vbTextCompare) = 0 AndAlso InStr(1, URL, "/scripts/", vbTextCompare) = 0 Then
                If InStr(1, URL, "/talvinor.asp", vbTextCompare) > 0 Then
                    ' RegReplace swaps the talvinor.asp page for /pcrbin/list.exe.
                    URL = oRegExp.RegReplace(URL, "/\/talvinor\.asp/i", "/pcrbin/list.exe")
                Else
                    URL = URL & "/pcrbin/list.exe?uid=odbc.txt"
                End If
            Else
                URL = oRegExp.RegReplace(URL, "/\/[a-z,0-9]+\.asp/i", "/list.exe")
            End If
            ' A query is needed so the appended "&referrer=" parameter joins an existing one
            ' rather than starting a malformed path.
            If InStr(1, URL, "?") = 0 Then URL = URL & "?uid=odbc.txt"
            ' CoreWebView2 exists only after WebTimer_Tick has finished; before that this throws
            ' and the error is logged.
            Me.WebBrowser1.CoreWebView2.Navigate(URL & "&referrer=Outlook")
            lbURL.Text = "Enter Username/Password/Database Then Click OK Below"
        Catch
            Error_Logging.Log_Error("")
        End Try
    End Sub
    Private Sub tbURL_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tbURL.KeyPress
        ' Enter in the URL box acts like the GO button.
        If e.KeyChar = Chr(13) Then btnGO_Click(sender, e)
    End Sub
    Private Function unescapeJSON(str As String) As String
        ' ExecuteScriptAsync returns JSON, so strings arrive quoted and escaped; null (a missing
        ' element's value) becomes empty, and any other result is returned unchanged.
        If str = "null" Then Return ""
        ' At least two characters are required so a lone quote is not treated as a quoted string.
        If Len(str) >= 2 AndAlso str(0) = ControlChars.Quote AndAlso str(str.Length - 1) = ControlChars.Quote Then
            ' Remove the quotes
            str = Regex.Unescape(Mid(str, 2, Len(str) - 2))
        End If
        Return str
    End Function
    '==============================================================================



    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Must be set by the caller before OK is clicked; it receives every value this form collects.
    ''' </summary>
    Public opener As frmConfiguration
    Private Async Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim WebURL As String
        Try
            If Strings.Right(tbURL.Text, 1) = "/" Then tbURL.Text = Strings.Left(tbURL.Text, Len(tbURL.Text) - 1)
            WebURL = tbURL.Text
            Dim iPos As Integer
            iPos = InStr(1, WebURL, "/pcrbin/", vbTextCompare)
            If iPos = 0 Then iPos = InStr(1, tbURL.Text, "/scripts/", vbTextCompare)
            If iPos = 0 Then iPos = InStr(1, tbURL.Text, "/talvinor.asp", vbTextCompare)
            If iPos > 0 Then WebURL = Strings.Left(WebURL, iPos - 1)
            opener.tbURL.Text = WebURL
            ' Each field overwrites opener only when non-empty; the database is lowercased, the
            ' user uppercased and the password kept as typed.
            Dim db As String = unescapeJSON(Await WebBrowser1.ExecuteScriptAsync("document.getElementById('db')?.value"))
            If Len(db) > 0 Then opener.tbUID.Text = LCase(db)
            Dim txt As String = unescapeJSON(Await WebBrowser1.ExecuteScriptAsync("document.getElementById('user')?.value"))
            If Len(txt) > 0 Then opener.tbUser.Text = UCase(txt)
            Dim pw As String = unescapeJSON(Await WebBrowser1.ExecuteScriptAsync("document.getElementById('pw')?.value"))
            If Len(pw) > 0 Then opener.tbPass.Text = pw
            If Len(opener.tbName.Text) = 0 Then opener.tbName.Text = Get_Friendly_UID_Name(opener.tbUID.Text)
            ' Renames the selected database entry; with nothing selected the index is -1, which
            ' throws and is logged.
            opener.cbDatabases.Items(opener.cbDatabases.SelectedIndex) = opener.tbName.Text
        Catch
            Error_Logging.Log_Error("")
        End Try
        ' Runs even after a failure, so the form always closes.
        Me.Close()
    End Sub

    Private Async Sub WebBrowser1_OnDocumentCompleted() Handles WebBrowser1.NavigationCompleted
        Try
            ' Reads the address the page actually reached, so redirects decide whether OK is
            ' enabled.
            Dim URL As String = unescapeJSON(Await WebBrowser1.ExecuteScriptAsync("document.location.href"))
            If InStr(1, URL, "list.exe", vbTextCompare) > 0 Then
                Me.btnOK.Enabled = True
                Await WebBrowser1.ExecuteScriptAsync("document.getElementById('pcrbutton')?.style?.display='None'")
                Await WebBrowser1.ExecuteScriptAsync("document.getElementById('sizelinks')?.style?.display='None'")
            End If
        Catch
        End Try
    End Sub

    Private Async Sub WebTimer_Tick(sender As Object, e As EventArgs) Handles WebTimer.Tick
        Try
            ' Disabled first so the engine is created only once per enabling of the timer.
            Me.WebTimer.Enabled = False
            Dim URL As String = Me.tbURL.Text
            If URL = "" Then
                URL = "about:blank"
            Else
                URL = Replace(Me.tbURL.Text, "/default.asp", "/list.exe", 1, -1, vbTextCompare)
                If InStr(1, URL, "/pcrbin/", vbTextCompare) = 0 AndAlso InStr(1, URL, "/scripts/", vbTextCompare) = 0 Then URL = URL & "/pcrbin/list.exe"
            End If

            ' The user data folder under local application data keeps cookies and cache between
            ' runs.
            Dim Environment As Microsoft.Web.WebView2.Core.CoreWebView2Environment =
                Await Microsoft.Web.WebView2.Core.CoreWebView2Environment.CreateAsync(Nothing, System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) & "\Northwind Software\SollaNix")

            Await WebBrowser1.EnsureCoreWebView2Async(Environment)
            ' An address without a scheme is not absolute, so the Uri constructor throws and the
            ' message below appears.
            Me.WebBrowser1.Source = New Uri(URL, UriKind.Absolute)
        Catch
            MsgBox("NOT READY YET!")
        End Try

        Me.tbURL.Focus()

    End Sub

End Class

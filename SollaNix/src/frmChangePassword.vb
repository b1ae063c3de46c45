''' <summary>
''' Changes a user's password by one of two routes, chosen by whether the constructor received a
''' non-empty reset token. With a token, it posts the current password, the token and the new
''' password as XML to the database's resetpassword endpoint. Without one, it passes the credentials
''' and new password to the client's logon-with-change call. On success it sets the public success
''' flag and hides the form instead of closing it, so the caller can still read success and cred.
''' </summary>
Friend Class frmChangePassword

    Dim client As PCRAPI.PCRecruiterClient = Nothing
    Public cred As PCRAPI.Credentials = Nothing
    Public success As Boolean = False
    Public tokenpwreset As String

    Public Sub New(ByVal client As PCRAPI.PCRecruiterClient, ByVal cred As PCRAPI.Credentials, ByVal resetToken As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.client = client
        Me.cred = cred
        Me.tokenpwreset = resetToken

    End Sub


    Private Sub btnChange_Click(sender As Object, e As EventArgs) Handles btnChange.Click
        ' The match check runs before the blank check. Two empty boxes therefore pass here and are
        ' caught by the length test below.
        If tbNewPassword.Text <> tbNewPasswordConfirm.Text Then
            MsgBox("Passwords do not match.", MsgBoxStyle.MsgBoxSetForeground)
            tbNewPassword.Focus()
        Else
            If Len(tbNewPassword.Text) = 0 Then
                MsgBox("Password cannot be blank.", MsgBoxStyle.MsgBoxSetForeground)
                tbNewPassword.Focus()
            Else
                Try
                    ' The current password is written into cred before either route runs, so cred
                    ' keeps it even when the change fails.
                    cred.Password = Me.tbCurrentPassword.Text
                    If Len(tokenpwreset) > 0 Then
                        Dim db_config As Structures.TALVINOR_Connection_Config = connection_config(TALVINORAuthentication.Get_Connection_Offset(cred.DatabaseId))
                        Dim easy = New cUrl

                        Dim postData As String
                        Dim doc = New System.Xml.XmlDocument
                        Dim rootNode As System.Xml.XmlNode = doc.AppendChild(doc.CreateElement("root"))
                        Dim emailNode As System.Xml.XmlNode = rootNode.AppendChild(doc.CreateElement("OldPassword")) : emailNode.InnerText = Me.tbCurrentPassword.Text
                        Dim tokenNode As System.Xml.XmlNode = rootNode.AppendChild(doc.CreateElement("tokenpwreset")) : tokenNode.InnerText = Me.tokenpwreset
                        Dim passwordNode As System.Xml.XmlNode = rootNode.AppendChild(doc.CreateElement("Password")) : passwordNode.InnerText = Me.tbNewPassword.Text
                        ' InnerText escapes markup characters. The resulting body has no XML
                        ' declaration, only the form root, OldPassword, tokenpwreset, Password.
                        postData = doc.DocumentElement.OuterXml

                        Dim response As String = easy.Open(db_config.URL & "/rest/uiapi/access-token/resetpassword", postData, "", cUrl.enumRequestMethod.POST_raw_xml_method, True)

                        ' A "success" value of "false", or no value at all, counts as failure. Any
                        ' other value falls through to success = True.
                        Dim successValue As String = SimpleXML.ParseXMLEx("success", response, "", "")
                        If successValue = "false" OrElse successValue = "" Then
                            MsgBox(SimpleXML.ParseXMLEx("error", response, "", ""))
                            ' Leaving here keeps success False and the form visible.
                            Exit Sub
                        End If
                    Else
                        client.LogonWithPasswordChange(cred, Me.tbNewPassword.Text)
                    End If
                    success = True
                    Me.Hide()
                Catch
                    Dim errMessage = Err.Description
                    ' This strips everything up to the first ": ". For example, "Server: Bad
                    ' password" has pos 7, and Mid from 9 gives "Bad password". With no separator,
                    ' InStr returns 0 and the text is shown unchanged.
                    Dim pos = InStr(1, errMessage, ": ")
                    If pos > 0 Then errMessage = Mid(errMessage, pos + 2)
                    MsgBox(errMessage, MsgBoxStyle.MsgBoxSetForeground, "Cannot change password")
                    tbNewPassword.Focus()
                End Try
            End If
        End If
    End Sub
End Class

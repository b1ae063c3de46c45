' Registers or unregisters the running assembly for COM according to its arguments, reports the
' result by message box or console, then writes registry keys under the control's CLSID and an
' integration subkey. Everything sits inside the REMOTE_ADDR check. Switches are found anywhere in
' the joined argument string.
Option Compare Text

Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Reflection

Module Mod_SelfRegister

    <STAThread()> _
    Sub Main(ByVal sArgs() As String)


        Dim sParams As String
        Dim oRegAsm As RegistrationServices
        Dim oAsm As Assembly
        Dim bConsole As Boolean

        If Not Environ("REMOTE_ADDR") > 0 Then


        sParams = Join(sArgs, " ")

        oRegAsm = New RegistrationServices
        oAsm = System.Reflection.Assembly.GetExecutingAssembly

        'Display message boxes or Console messages?

        If InStr(1, sParams, "/s") > 0 Then
            bConsole = True 'Display console messages
        End If

        'Register/Unregister

        If InStr(1, sParams, "/u") > 0 Then
            oRegAsm.UnregisterAssembly(oAsm)
            If bConsole = False Then
                MsgBox("Unregistration Succeeded")
            Else
                Console.Write("Unregistration Succeeded")
            End If
        Else
            ' SetCodeBase stores the assembly's file path, so COM clients load it from where it
            ' sits.
            oRegAsm.RegisterAssembly(oAsm, AssemblyRegistrationFlags.SetCodeBase)
            If bConsole = False Then
                MsgBox("Registration Succeeded")
            Else
                Console.Write("Registration Succeeded")
            End If
        End If

        ' Opened writable because subkeys are created beneath it; CreateSubKey opens keys that
        ' already exist instead of failing.
        Dim FromReg As RegistryKey = Registry.LocalMachine.OpenSubKey("Software", True)



        ' Add the control's subkeys
        Dim extensionKey1 As RegistryKey = FromReg.CreateSubKey( _
        "Classes\CLSID\{ff7c22b5-efc1-4763-8878-799038584a8f}\Implemented Categories\{7DD95802-9882-11CF-9FA9-00AA006C42C4}")
        Dim extensionKey2 As RegistryKey = FromReg.CreateSubKey( _
        "Classes\CLSID\{ff7c22b5-efc1-4763-8878-799038584a8f}\Implemented Categories\{7DD95801-9882-11CF-9FA9-00AA006C42C4}")

        Try
            Dim QBXMLRPKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Intuit\QBOEQBXMLRP\PCRecruiter")
            ' Only a missing key is created and filled; an existing one keeps its values.
            If QBXMLRPKey Is Nothing Then
                QBXMLRPKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Intuit", True)

                Try
                    ' If the parent key is missing, QBXMLRPKey is Nothing and this call throws;
                    ' the empty Catch leaves it Nothing, so the writes below are skipped.
                    QBXMLRPKey = QBXMLRPKey.CreateSubKey("QBOEQBXMLRP\PCRecruiter")
                Catch ex As Exception
                End Try

                If Not QBXMLRPKey Is Nothing Then
                    QBXMLRPKey.SetValue("AppID", "YOUR_APP_ID", RegistryValueKind.String)
                    QBXMLRPKey.SetValue("AppLogin", "YOUR_APP_LOGIN", RegistryValueKind.String)
                End If


            End If
        Catch ex As Exception


        End Try
        End If
    End Sub



End Module

Imports System.Threading

''' <summary>
''' The web page's part: holds the controller in a form as a page does, sets Controlname from the
''' command line, then calls the controller's public method named on each line of standard input
''' ("Method|arg1|arg2"; "Name=value" sets a property) and prints each result on one line, its
''' line breaks written as \n.
''' </summary>
Module PageHost
    Private page As Form
    Private controller As TALVINORController

    ' The controller as the page holds it; its window, handed to SetNotifyHandle, prints each event the
    ' browser posts it (WM_USER, lParam an eEVENT_PROCESSING code) as "event <code>".
    Private Class PageController
        Inherits TALVINORController
        Protected Overrides Sub WndProc(ByRef m As Message)
            If m.Msg = &H400 Then Console.WriteLine("event " & m.LParam.ToInt64())
            MyBase.WndProc(m)
        End Sub
    End Class

    <STAThread>
    Sub Main(ByVal args() As String)
        page = New Form With {.Text = "Page", .Width = 800, .Height = 600}
        AddHandler page.Shown, Sub() Start(args)
        ' The loop ends once the page is disposed: the controller's last messages to its helper pump
        ' the queue as the page closes, and would take a quit posted earlier with them.
        AddHandler page.Disposed, Sub() Application.ExitThread()
        page.Show()
        Application.Run()
    End Sub

    Private Sub Start(ByVal args() As String)
        ' The form is already shown, so the controller is visible as it is added.
        controller = New PageController
        page.Controls.Add(controller)
        If args.Length > 0 Then controller.Controlname = args(0)
        Dim reader As New Thread(AddressOf ReadCommands)
        reader.IsBackground = True
        reader.Start()
    End Sub

    Private Sub ReadCommands()
        Dim line As String = Console.ReadLine()
        While line IsNot Nothing
            Dim command As String = line
            Console.WriteLine(Replace(Replace(CStr(page.Invoke(Function() Run(command))), vbCr, ""), vbLf, "\n"))
            line = Console.ReadLine()
        End While
        page.Invoke(Sub() page.Close())
    End Sub

    Private Function Run(ByVal line As String) As String
        Try
            Dim eq As Integer = InStr(line, "=")
            If eq > 0 AndAlso (InStr(line, "|") = 0 OrElse eq < InStr(line, "|")) Then
                CallByName(controller, Left(line, eq - 1), CallType.Let, Mid(line, eq + 1))
                Return "OK"
            End If
            Dim parts() As String = Split(line, "|")
            Dim args(parts.Length - 2) As Object
            Array.Copy(parts, 1, args, 0, args.Length)
            ' A field or a property without arguments is read; anything else is called.
            Dim member() As Reflection.MemberInfo = controller.GetType().GetMember(parts(0), Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.IgnoreCase)
            Dim kind As CallType = If(args.Length = 0 AndAlso member.Length > 0 AndAlso member(0).MemberType <> Reflection.MemberTypes.Method, CallType.Get, CallType.Method)
            Dim result As Object = CallByName(controller, parts(0), kind, args)
            ' A window handle is printed as its number, which a page hands back (SetNotifyHandle|<number>).
            If TypeOf result Is IntPtr Then Return CStr(CType(result, IntPtr).ToInt64())
            Return If(result Is Nothing, "OK", CStr(result))
        Catch ex As Exception
            Return "ERROR: " & If(ex.InnerException, ex).Message
        End Try
    End Function
End Module

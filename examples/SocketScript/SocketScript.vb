''' <summary>
''' A page's script's part for 004's socket: creates briveRen.talvinorSOCK by its ProgId as a script
''' does, then calls the member named on each line of standard input ("Connect|server|port",
''' "sendData|text", "getData", "state", "closeConnection") and prints each result on one line.
''' </summary>
Module SocketScript
    Sub Main()
        Dim sock As Object = CreateObject("briveRen.talvinorSOCK")
        Dim line As String = Console.ReadLine()
        While line IsNot Nothing
            Dim parts() As String = Split(line, "|")
            Dim args(parts.Length - 2) As Object
            Array.Copy(parts, 1, args, 0, args.Length)
            Try
                ' As a script writes sock.state or sock.getData: read without arguments, else called.
                Dim result As Object = CallByName(sock, parts(0), If(args.Length = 0, CallType.Get, CallType.Method), args)
                Console.WriteLine(If(result Is Nothing, "OK", CStr(result)))
            Catch ex As Exception
                Console.WriteLine("ERROR: " & If(ex.InnerException, ex).Message)
            End Try
            line = Console.ReadLine()
        End While
    End Sub
End Module

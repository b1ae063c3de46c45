' Stand-in for TAPI's assisted telephony call (tapi32.dll tapiRequestMakeCall), which hands a
' number to the desktop's call manager to dial. There is no call manager or phone line here: the
' request is noted as a line "number|application|called party|comment" in tapi32.log in the temp
' folder, where a test or the user can see what was to be dialed.
Imports System.IO

Public Module Tapi32
    Public ReadOnly LogFile As String = Path.Combine(Path.GetTempPath(), "tapi32.log")

    ''' <summary>Returns 0, TAPI's success, once the request is noted.</summary>
    Public Function tapiRequestMakeCall(ByVal stNumber As String, ByVal stDummy1 As String, ByVal stDummy2 As String, ByVal stDummy3 As String) As Integer
        File.AppendAllText(LogFile, stNumber & "|" & stDummy1 & "|" & stDummy2 & "|" & stDummy3 & vbLf)
        Return 0
    End Function
End Module

' Stand-in for the softphone's screen-pop object (COM ProgId PCRALTI.SCRPOP), which PCRCTLSVR (005)
' asks to pop a caller's record (POPIT), dial a number (DIALOUT) and take a phone action
' (ALTIACTION). A softphone is a device, not to be had here: this one places no call; it notes each
' request as a line "member|argument|argument" in PCRALTI.SCRPOP.log in the temp folder, where a
' test or the user can see what the phone was asked.
Imports System.IO
Imports System.Runtime.InteropServices

<ProgId("PCRALTI.SCRPOP")>
Public Class SCRPOP
    Friend Shared ReadOnly LogFile As String = Path.Combine(Path.GetTempPath(), "PCRALTI.SCRPOP.log")

    Public Sub popit(ByVal XML As String, ByVal action As String)
        Note("popit", XML, action)
    End Sub

    Public Sub DialOut(ByVal PhNumber As String, ByVal callname As String)
        Note("DialOut", PhNumber, callname)
    End Sub

    Public Sub AltiAction(ByVal phaction As String)
        Note("AltiAction", phaction)
    End Sub

    Private Shared Sub Note(ByVal ParamArray parts() As String)
        File.AppendAllText(LogFile, String.Join("|", parts) & Environment.NewLine)
    End Sub
End Class

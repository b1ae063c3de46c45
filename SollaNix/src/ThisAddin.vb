Imports System.Web

Imports SollaNix.PCRAPI
Imports System.Windows.Forms
Imports System.Timers
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Word = Microsoft.Office.Interop.Word

Partial Public Class ThisAddin

    ' ThisAddin is getting very big right now. But we do not change it actively.
    ' So we exclude this file for the ACT!-Assembly Checker
    ' ACT!-Assembly Checker_Exclude

End Class

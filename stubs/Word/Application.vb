' Stand-in for Microsoft Word reached by CreateObject("Word.Application") (Word is a host program
' not to be had here): only the members the project calls. Documents.Open reads a file, SaveAs
' with format 6 (wdFormatRTF) writes it as RTF. An RTF file is kept as it is; any other file is
' taken as text (its printable characters).
Imports System.IO
Imports System.Text

<System.Runtime.InteropServices.ProgId("Word.Application")>
Public Class Application
    Public ScreenUpdating As Boolean = True
    Public ReadOnly WordBasic As New WordBasic
    Public ReadOnly Documents As New Documents

    Public ReadOnly Property Application As Application
        Get
            Return Me
        End Get
    End Property

    Public Sub Quit()
        For Each d As Document In Documents.Open_.ToArray()
            d.Close()
        Next
    End Sub
End Class

Public Class WordBasic
    Public AutoMacrosDisabled As Boolean

    Public Sub DisableAutoMacros()
        AutoMacrosDisabled = True
    End Sub
End Class

Public Class Documents
    Friend ReadOnly Open_ As New List(Of Document)

    Public Function Open(ByVal FileName As String) As Document
        Dim d As New Document(Me, File.ReadAllText(FileName, Encoding.GetEncoding(1252)))
        Open_.Add(d)
        Return d
    End Function
End Class

Public Class Document
    Private ReadOnly owner As Documents
    Private ReadOnly rtf As String

    Friend Sub New(ByVal owner As Documents, ByVal contents As String)
        Me.owner = owner
        If contents.StartsWith("{\rtf") Then
            rtf = contents
        Else
            Dim sb As New StringBuilder("{\rtf1\ansi\deff0{\fonttbl{\f0 Times New Roman;}}\f0 ")
            For Each c As Char In contents.Replace(vbCrLf, vbLf)
                Select Case c
                    Case "\"c, "{"c, "}"c : sb.Append("\" & c)
                    Case vbLf(0) : sb.Append("\par" & vbCrLf)
                    Case Else
                        If c >= " "c OrElse c = vbTab(0) Then sb.Append(If(AscW(c) > 127, "\'" & Hex(Encoding.GetEncoding(1252).GetBytes(c.ToString())(0)).ToLower(), c.ToString()))
                End Select
            Next
            rtf = sb.Append("}").ToString()
        End If
    End Sub

    Public Sub SaveAs(ByVal FileName As String, ByVal FileFormat As Integer)
        If FileFormat <> 6 Then Throw New NotSupportedException("Only wdFormatRTF (6) is written.")
        File.WriteAllText(FileName, rtf, Encoding.GetEncoding(1252))
    End Sub

    Public Sub Close()
        owner.Open_.Remove(Me)
    End Sub
End Class

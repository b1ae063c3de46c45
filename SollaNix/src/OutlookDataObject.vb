Imports System.IO

''' <summary>
''' Reads what Outlook puts on the clipboard when its attachments or mails are dragged:
''' "FileGroupDescriptorW" (a FILEGROUPDESCRIPTORW: a count, then one 592-byte FILEDESCRIPTORW per
''' file with the UTF-16 name at offset 72) gives the file names, and "FileContents" the file
''' with the same index.
''' </summary>
Public Class OutlookDataObject
    Private ReadOnly data As IDataObject

    Public Sub New(data As IDataObject)
        Me.data = data
    End Sub

    Public Function GetData(format As String) As Object
        If format <> "FileGroupDescriptorW" Then Return data.GetData(format)
        Dim descriptor() As Byte = CType(data.GetData(format), MemoryStream).ToArray()
        Dim names(BitConverter.ToInt32(descriptor, 0) - 1) As String
        For i As Integer = 0 To names.Length - 1
            Dim name As String = Text.Encoding.Unicode.GetString(descriptor, 4 + i * 592 + 72, 520)
            Dim nul As Integer = name.IndexOf(ChrW(0))
            names(i) = If(nul < 0, name, name.Substring(0, nul))
        Next
        Return names
    End Function

    ''' <summary>The contents of file index: one stream, or one of an array of streams.</summary>
    Public Function GetData(format As String, index As Integer) As MemoryStream
        Dim contents As Object = data.GetData(format)
        If TypeOf contents Is MemoryStream() Then Return CType(contents, MemoryStream())(index)
        If index <> 0 Then Throw New ArgumentOutOfRangeException(NameOf(index))
        Return CType(contents, MemoryStream)
    End Function
End Class

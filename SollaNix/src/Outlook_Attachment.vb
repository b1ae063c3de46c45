' Wraps one Outlook interop attachment so its contents can be taken as a file path or as bytes.
' The first request for either saves the attachment to a temp file, and later requests reuse it.
' Disposing the wrapper calls ReleaseComWrapper on the attachment and deletes any temp file.
' Callers should dispose each instance, because that is the only place the temp file is removed.
Imports System.Runtime.InteropServices

Class Outlook_Attachment
    Implements IDisposable
    Private _attachment_path As String
    Public Attachment As Microsoft.Office.Interop.Outlook.Attachment


    Sub New(a As Microsoft.Office.Interop.Outlook.Attachment, Optional auto_release As Boolean = True)
        '
        ' unique to avoid a_release in garage collection
        '
        Try
            If auto_release = False Then
                ' With auto_release False, the attachment's IUnknown pointer is passed to
                ' UniqueObjectForIUnknown, and Marshal.Release balances the reference that
                ' GetIUnknownForObject added.
                Dim i As IntPtr = Marshal.GetIUnknownForObject(a)
                Me.Attachment = UniqueObjectForIUnknown(i)
                Marshal.Release(i)
            Else
                Me.Attachment = a
            End If
        Catch ex As Exception
            ' If wrapping fails, Attachment stays Nothing, so the filename comes back empty and
            ' prepare_attachment saves nothing.
            Call Log_Error("")
        End Try
    End Sub
    Public ReadOnly Property attachment_path As String
        Get
            '
            ' lazy loading
            '
            Call prepare_attachment()
            Return _attachment_path
        End Get
    End Property
    Public ReadOnly Property attachment_filename As String
        Get
            Dim retval As String = ""

            If Me.Attachment IsNot Nothing Then
                retval = Me.Attachment.FileName
            End If
            Return retval
        End Get
    End Property
    Public ReadOnly Property attachment_data As Byte()
        Get
            '
            ' lazy loading
            '
            Call prepare_attachment()
            ' Reads the temp file again on every access. If there is no attachment or the save
            ' failed, the path is still unset and the read throws.
            Return IO.File.ReadAllBytes(_attachment_path)

        End Get
    End Property
    Private Sub prepare_attachment()
        '
        ' create temp file
        '
        Try
            ' Saves once per instance; a failed save leaves the path empty, so the next call tries
            ' again. Without an attachment the path stays empty.
            If Len(_attachment_path) = 0 Then
                If Me.Attachment IsNot Nothing Then
                    ' Temp folder, then a GUIDS.GUIDGen value, then the original extension. For
                    ' example, "report.pdf" is saved under a new name ending in ".pdf".
                    Dim p As String = System.IO.Path.GetTempPath() & GUIDS.GUIDGen & System.IO.Path.GetExtension(Me.Attachment.FileName)
                    Call Me.Attachment.SaveAsFile(p)
                    ' The path is set only after SaveAsFile returns, so a failed save is retried
                    ' on the next access.
                    _attachment_path = p
                End If
            End If
        Catch ex As Exception
            Call Log_Error("")
        End Try
    End Sub
    Public Overrides Function ToString() As String
        If Me.Attachment IsNot Nothing Then Return Me.Attachment.FileName
        Return ""
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If

            ' The empty Catch lets disposal finish even when Attachment is Nothing. No temp file
            ' can exist in that case, because prepare_attachment saves only when Attachment is
            ' set.
            Try
                Me.Attachment.ReleaseComWrapper
                If _attachment_path <> "" Then IO.File.Delete(_attachment_path)
            Catch
            End Try
        End If
        ' Marks the instance as disposed so later Dispose calls skip the release and delete.
        Me.disposedValue = True
    End Sub


    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class

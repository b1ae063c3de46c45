Imports System.Globalization

Partial Module BGThread

    Partial Public Class SyncOutlook

        ''' <summary>
        ''' Most Outlook changes read for one window. Over it, the Prepare_ functions narrow sync_End.
        ''' </summary>
        Private Const SYNC_ITEM_LIMIT As Integer = 100

        ''' <summary>
        ''' One calendar sync run. The Outlook changes between sync_Start and sync_End are listed as
        ''' ITEMn entries for each connection. Each connection's list is posted to its server's
        ''' /pcrbin/osync.exe, the page the Outlook control's sync also posts its ITEMn list to. The D
        ''' and M entries of the reply are then applied to Outlook. The request is DatabaseId,
        ''' UserName, SyncDate and the items, with &lt;IMPORT&gt;NO&lt;/IMPORT&gt; when the sync runs
        ''' only from Outlook to TALVINOR; a "From TALVINOR To Outlook" sync sends no items. The reply
        ''' carries RESULT 200 and its own ITEMn entries. When the window was narrowed, entries
        ''' modified after its end wait for the next run. Returns the number of connections that
        ''' answered 200. error_free is False when a connection failed. Only calendar items are
        ''' synced (RECORD_TYPE_CALENDAR), because SyncTask builds no XML.
        ''' </summary>
        Private Function RecordSync(sync_Start As Date, ByRef sync_End As Date, record_type As Structures.TALVINOR_Record_Type, ByRef items_processed As Integer, ByRef error_free As Boolean) As Integer
            Dim synced As Integer = 0
            Dim limitExceeded As Boolean = False
            Dim cal As New SyncCalendar
            error_free = True
            items_processed += cal.Prepare_Deleted_Outlook_Items(sr, sync_Start, sync_End, SYNC_ITEM_LIMIT, limitExceeded, _syncnow_connection_offset)
            items_processed += cal.Prepare_Modified_Outlook_Items(sr, sync_Start, sync_End, SYNC_ITEM_LIMIT, limitExceeded, _syncnow_connection_offset)

            For a As Integer = 0 To UBound(connection_config)
                If isTerminating Then Exit For
                If _syncnow_connection_offset <> -1 AndAlso _syncnow_connection_offset <> a Then Continue For
                Dim dir As eSYNC_DIRECTION = SyncType(connection_config(a).calendardirection)
                If dir = eSYNC_DIRECTION.NONE Then Continue For
                Try
                    sr.status = "Posting Data to Server..."
                    Dim sout As String = "<DatabaseId>" & connection_config(a).UID & "</DatabaseId><UserName>" & Get_TALVINOR_Username_From_Login(connection_config(a).user) & "</UserName>" &
                        "<SyncDate>" & ServerTime(a, sync_Start).ToString("yyyy/M/d HH:mm:ss", CultureInfo.InvariantCulture) & "</SyncDate>" &
                        If(dir = eSYNC_DIRECTION.IMPORT_CHANGES, "<IMPORT>NO</IMPORT>", "") & If(dir = eSYNC_DIRECTION.EXPORT_CHANGES, "", String.Join("", cal.ItemSyncList(a)))
                    Dim inet As New briveRen.talvinorINET
                    inet.Execute(connection_config(a).URL & "/pcrbin/osync.exe?talvinor-id=" & Web.HttpUtility.UrlEncode(connection_config(a).cred_web.SessionId), "POST", GetString(UTF16ToUTF8(sout)), "Content-Type: text/xml")
                    Do While inet.StillExecuting
                        Sleep(10)
                    Loop
                    Dim reply As New System.Text.StringBuilder
                    Do
                        Dim chunk As String = inet.GetChunk(4096, briveRen.talvinorINET.eRETURN_TYPES.eUTF8)
                        If chunk.Length = 0 Then Exit Do
                        reply.Append(chunk)
                    Loop
                    If SimpleXML.ParseXMLEx("RESULT", reply.ToString) <> "200" Then Err.Raise(5, , "Calendar sync of " & connection_config(a).Name & ": the server did not answer RESULT 200")

                    cal.XMLdata = reply.ToString
                    Dim limitDate As Date = If(limitExceeded, ServerTime(a, sync_End), Nothing)
                    items_processed += cal.Delete_Outlook_Items(sr, connection_config(a).UID, limitDate)
                    items_processed += cal.Modify_Outlook_Items(sr, connection_config(a).UID, limitDate)
                    synced += 1
                Catch
                    error_free = False
                    Log_Error()
                End Try
            Next
            Return synced
        End Function

    End Class

End Module

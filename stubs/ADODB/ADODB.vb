' Stand-in for ADO (ADODB: Connection, Recordset, Field), with only the members the add-in (011)
' calls. Its only data source is a Jet (Access .mdb) database, and no OLE DB provider exists
' here, so Open fails as ADO does on a machine without the provider; a recordset can only be
' opened on an open connection.
Imports System.Runtime.InteropServices

Public Enum ObjectStateEnum
    adStateClosed = 0
    adStateOpen = 1
End Enum

Public Class Connection
    Public Property ConnectionString As String = ""
    Public Property ConnectionTimeout As Integer = 15
    Public Property CommandTimeout As Integer = 30
    Public ReadOnly Property State As ObjectStateEnum = ObjectStateEnum.adStateClosed

    Public Sub Open(Optional ConnectionString As String = Nothing)
        If ConnectionString IsNot Nothing Then Me.ConnectionString = ConnectionString
        Dim provider As String = ""
        For Each part In Me.ConnectionString.Split(";"c)
            Dim kv = part.Split({"="c}, 2)
            If kv.Length = 2 AndAlso kv(0).Trim().Equals("Provider", StringComparison.OrdinalIgnoreCase) Then provider = kv(1).Trim()
        Next
        Throw New COMException("Provider cannot be found. It may not be properly installed. (" & provider & ")", &H800A0E7A)
    End Sub

    Public Sub Close()
        If _State <> ObjectStateEnum.adStateOpen Then Throw New COMException("Operation is not allowed when the object is closed.", &H800A0E78)
        _State = ObjectStateEnum.adStateClosed
    End Sub
End Class

Public Class Field
    Public ReadOnly Property Value As Object
    Public ReadOnly Property ActualSize As Integer
End Class

Public Class Recordset
    Public ReadOnly Property EOF As Boolean = True

    Public Sub Open(Source As Object, ActiveConnection As Object, Optional CursorType As Integer = -1, Optional LockType As Integer = -1, Optional Options As Integer = -1)
        Dim c As Connection = TryCast(ActiveConnection, Connection)
        If c Is Nothing OrElse c.State <> ObjectStateEnum.adStateOpen Then Throw New COMException("Operation is not allowed when the object is closed.", &H800A0E78)
    End Sub

    Public ReadOnly Property Fields(Index As Object) As Field
        Get
            Throw New COMException("Either BOF or EOF is True, or the current record has been deleted.", &H800A0BCD)
        End Get
    End Property

    Public Sub MoveNext()
        Throw New COMException("Either BOF or EOF is True, or the current record has been deleted.", &H800A0BCD)
    End Sub

    Public Sub Close()
    End Sub
End Class

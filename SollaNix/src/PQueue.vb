' Keeps a disk-backed queue of items of one type: each item sits in an in-memory Collection keyed
' by its ToString text and is also written with BinaryFormatter to a file named from that text,
' the queue name and a .que extension. The constructor rebuilds the Collection from the files
' already on disk, oldest write time first, using SerialBinderCoercion so stored data binds to the
' generic type. Push, Pop, Peek, Remove, Exists, Count and SortQueue all lock on the instance, and
' the add and remove paths keep the file set in step with the Collection. SerialWrapper offers
' items a reflection-based ISerializable base whose ToString supplies the key and file name.
Imports System.IO
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary

Class PQueue(Of ItemType)

    Private _queue_path As String
    Private _queue_name As String
    Public ReadOnly Property Queue_Path As String
        Get
            Return _queue_path
        End Get
    End Property
    Public ReadOnly Property Queue_Name As String
        Get
            Return _queue_name
        End Get
    End Property
    ''' <summary>
    ''' 1-based VB Collection keyed by each item's ToString text; index order is queue order, so
    ''' index 1 is the head that Pop and Peek use by default.
    ''' </summary>
    Public Items As New Collection()
    Public ReadOnly Property Count As Integer
        Get
            ' Takes the same instance lock as every other member, so Count is never read in the
            ' middle of a Push or Pop on another thread.
            SyncLock Me
                Try
                    Return Items.Count
                Catch ex As Exception
                    Log_Error("")
                    Return 0
                End Try

            End SyncLock
        End Get
    End Property
    Public Sub New(ByVal queue_name As String, Optional ByVal queue_path As String = "")
        ' An empty path falls back to a queue subfolder under apppath; queues with different names
        ' can share one folder because the name is part of each file's extension.
        If queue_path = "" Then Me._queue_path = apppath & "\queue" Else Me._queue_path = queue_path
        Me._queue_name = queue_name

        ' CreateDirectory returns the existing folder if it is already there, so on a first run
        ' this simply yields an empty queue.
        Dim dir As DirectoryInfo = Directory.CreateDirectory(Me._queue_path)
        ' The pattern matches only files ending in .<queue name>.que, so other queues in the same
        ' folder are not loaded.
        Dim list As FileSystemInfo() = dir.GetFiles("*." & Me._queue_name & ".que")

        ' Sorting by LastWriteTime ascending makes the oldest written item index 1, so after a
        ' reload the order follows write time.
        System.Array.Sort(list, New DateComparer())

        Dim serial As BinaryFormatter = New BinaryFormatter()
        serial.AssemblyFormat = System.Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple
        ' One binder is used for every file in this loop, and it maps the first type name it is
        ' asked for onto ItemType.
        serial.Binder = New SerialBinderCoercion(GetType(ItemType))
        For i As Integer = 0 To list.Length - 1
            Dim str As FileStream = Nothing
            Try
                str = System.IO.File.OpenRead(list(i).FullName)
                Dim item As ItemType = CType(serial.Deserialize(str), ItemType)
                ' A second file whose item has the same ToString text makes Add throw on the
                ' duplicate key, which sends that file to the Catch below.
                Items.Add(item, item.ToString)
            Catch
                ' Any file that fails to open, deserialize or add is logged and deleted; the
                ' stream is closed first so the delete is not blocked by the open handle, and it
                ' is set to Nothing so Finally does not close it again.
                Log_Error(list(i).FullName)
                If str IsNot Nothing Then
                    str.Close()
                    str = Nothing
                End If
                Try
                    File.Delete(list(i).FullName)
                Catch ex As Exception
                    Log_Error("")
                End Try

            Finally
                If str IsNot Nothing Then
                    str.Close()
                    str = Nothing
                End If
            End Try
        Next
    End Sub

    Public Sub Push(ByVal value As ItemType, Optional ByVal toIndex As Integer = 0)
        SyncLock Me
            Try
                ' An item whose ToString text matches an existing one replaces it, and File.Create
                ' below overwrites its file.
                If Items.Contains(value.ToString) Then Items.Remove(value.ToString)
                Using str As FileStream = File.Create(Me._queue_path & "\" & Clean_Filename(value.ToString) & "." & Me._queue_name & ".que")

                Dim serial As BinaryFormatter = New BinaryFormatter()
                serial.AssemblyFormat = System.Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple

                serial.Serialize(str, value)
                End Using
                ' Count is checked before the add: toIndex 0, or toIndex beyond Count, appends;
                ' otherwise the item goes in before that position. With Count 3, toIndex 2 makes
                ' it second, while toIndex 4 or 5 appends it as fourth.
                Items.Add(value, value.ToString, If(toIndex > 0 AndAlso Items.Count >= toIndex, CObj(toIndex), Nothing))
            Catch ex As Exception
                Log_Error("")

            End Try
        End SyncLock
    End Sub
    ''' <summary>
    ''' An index beyond Count returns Nothing and changes nothing; an index below 1 throws inside,
    ''' is logged, and also returns Nothing.
    ''' </summary>
    Public Function Pop(Optional ByVal index As Integer = 1) As ItemType
        SyncLock Me
            Try
                Dim result As ItemType = Nothing
                If Items.Count >= index Then
                    result = Items.Item(index)
                    ' The file name is rebuilt from ToString exactly as Push built it, so an
                    ' item's ToString text must not change while it is queued.
                    File.Delete(Me._queue_path & "\" & Clean_Filename(result.ToString) & "." & Me._queue_name & ".que")
                    Items.Remove(index)
                End If
                Return result
            Catch ex As Exception
                Log_Error("")

            End Try
            Return Nothing
        End SyncLock
    End Function
    Public Function Pop(ByVal value As ItemType) As ItemType
        Return Pop(value.ToString)
    End Function
    ''' <summary>
    ''' Looks the item up by key, deletes its file, then drops the Collection entry.
    ''' </summary>
    Public Function Pop(ByVal value As String) As ItemType
        SyncLock Me
            Dim result As ItemType = Nothing
            Try
                If Items.Contains(value) Then
                    result = Items.Item(value)
                    File.Delete(Me._queue_path & "\" & Clean_Filename(value) & "." & Me._queue_name & ".que")
                    Items.Remove(value)
                End If
            Catch ex As Exception
                Log_Error("")
            End Try
            Return result
        End SyncLock
    End Function
    ''' <summary>
    ''' Same bounds as Pop(index), but nothing is removed from memory or disk.
    ''' </summary>
    Public Function Peek(Optional ByVal index As Integer = 1) As ItemType
        SyncLock Me
            Dim result As ItemType = Nothing
            Try
                If Items.Count >= index Then
                    result = Items.Item(index)
                End If
            Catch ex As Exception
                Log_Error("")
            End Try
            Return result
        End SyncLock
    End Function
    Public Function Peek(ByVal value As ItemType) As ItemType
        Return Peek(value.ToString)
    End Function
    Public Function Peek(ByVal value As String) As ItemType
        SyncLock Me
            Dim result As ItemType = Nothing
            Try
                If Items.Contains(value) Then
                    result = Items.Item(value)
                End If
            Catch ex As Exception
                Log_Error("")
            End Try
            Return result
        End SyncLock
    End Function
    Public Function Exists(ByVal value As ItemType) As Boolean
        Dim ret As Boolean = False
        SyncLock Me
            Try
                ' Matching is by ToString text only, so any object with the same text counts as
                ' present.
                ret = Items.Contains(value.ToString)
            Catch ex As Exception
                Log_Error("")
            End Try
        End SyncLock
        Return ret
    End Function
    ''' <summary>
    ''' Both Remove overloads are Pop with the returned item discarded.
    ''' </summary>
    Public Sub Remove(Optional ByVal index As Integer = 1)
        Pop(index)
    End Sub
    Public Sub Remove(ByVal value As ItemType)
        Pop(value)
    End Sub

    ''' <summary>
    ''' Selection sort: for each position i it finds the smallest value of the named property, or
    ''' the largest when descending, among positions i to Count, read late-bound through CallByName,
    ''' then moves that item in before position i. Values 3,1,2 ascending give 1,3,2 after i=1 and
    ''' 1,2,3 after i=2. Files are not touched, so the new order exists only in memory.
    ''' </summary>
    Public Sub SortQueue(ByVal propertyNameToSortBy As String, Optional ByVal ascending As Boolean = True)
        SyncLock Me

            Try

                For i As Integer = 1 To Items.Count - 1
                    Dim myqueue As ItemType = Items.Item(i)
                    Dim small_prop As Object = CallByName(myqueue, propertyNameToSortBy, CallType.Get)
                    Dim small_index As Integer = i

                    For k As Integer = (i + 1) To Items.Count
                        Dim previous_queue As ItemType = Items.Item(k)
                        Dim this_prop As Object = CallByName(previous_queue, propertyNameToSortBy, CallType.Get)

                        ' The comparison is strict, so on equal values the earlier item stays in
                        ' front.
                        If ((ascending AndAlso this_prop < small_prop) OrElse (Not ascending AndAlso this_prop > small_prop)) Then
                            small_prop = this_prop
                            small_index = k
                        End If
                        previous_queue = Nothing
                    Next

                    ' Removing at small_index and re-adding before i leaves the positions between
                    ' them shifted down by one, which is why the inner loop starts again from i+1
                    ' each pass.
                    If (small_index <> i) Then
                        myqueue = Items.Item(small_index)
                        Items.Remove(small_index)
                        Items.Add(myqueue, myqueue.ToString, i)
                    End If
                    myqueue = Nothing
                Next

            Catch ex As Exception
                Log_Error("")
            End Try

        End SyncLock
    End Sub


    ''' <summary>
    ''' Orders files by LastWriteTime ascending; the cast holds because the array comes from
    ''' GetFiles.
    ''' </summary>
    Private Class DateComparer
        Implements IComparer

        Public Function Compare(info1 As Object, info2 As Object) As Integer _
                Implements IComparer.Compare

            Dim fi1 As FileInfo = DirectCast(info1, FileInfo)
            Dim fi2 As FileInfo = DirectCast(info2, FileInfo)
            If fi1.LastWriteTime > fi2.LastWriteTime Then
                Return 1

            ElseIf fi1.LastWriteTime < fi2.LastWriteTime Then
                Return -1

            Else
                Return 0

            End If
        End Function

    End Class


End Class
Class SerialBinderCoercion
    Inherits SerializationBinder

    Private type As Type
    Public Sub New(ByVal type As Type)
        MyBase.New()
        Me.type = type
    End Sub

    Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
        ' A Static local in an instance method keeps one value per binder object, so the first
        ' type name this binder sees is remembered and from then on bound to the target type,
        ' while other names resolve normally.
        Static decorator As String = ""
        Dim ret As Type = Nothing
        If Len(decorator) = 0 Then decorator = typeName
        If typeName = decorator Then
            ret = Me.type
        Else
            Try
                ' Tries the assembly-qualified name first and falls back to the bare type name if
                ' that lookup throws.
                ret = System.Type.GetType(typeName & ", " & assemblyName)
            Catch
                ret = System.Type.GetType(typeName)
            End Try
        End If
        Return ret
    End Function

End Class
''' <summary>
''' GetObjectData stores every instance field not marked NonSerialized under its field name, and the
''' protected constructor reads the same names back, so derived classes serialize without writing
''' their own code.
''' </summary>
<Serializable()> Public MustInherit Class SerialWrapper
    Implements ISerializable

    Public Sub New()
        MyBase.New()
    End Sub
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Dim fields() As System.Reflection.FieldInfo = Me.GetType().GetFields(System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.NonPublic)
        For i As Integer = 0 To fields.Length - 1
            If Not fields(i).IsNotSerialized Then
                Try
                    ' A failure on any single field is swallowed, so a missing or mismatched entry
                    ' leaves that field unchanged and the rest still load.
                    fields(i).SetValue(Me, info.GetValue(fields(i).Name, fields(i).FieldType), System.Reflection.BindingFlags.SetField, Nothing, Nothing)
                Catch : End Try
            End If
        Next

    End Sub

    Public Overridable Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext) Implements ISerializable.GetObjectData
        Dim fields() As System.Reflection.FieldInfo = Me.GetType().GetFields(System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.NonPublic)
        For i As Integer = 0 To fields.Length - 1
            If Not fields(i).IsNotSerialized Then
                info.AddValue(fields(i).Name, fields(i).GetValue(Me))
            End If
        Next

    End Sub

    ''' <summary>
    ''' Derived types must supply ToString, because PQueue uses its text as both the Collection key
    ''' and the file name.
    ''' </summary>
    Public MustOverride Overrides Function ToString() As String
End Class

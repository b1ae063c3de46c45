''' <summary>
''' Records older than MAX_CACHE_SECONDS (default 15) are dropped on the next lookup. Both
''' Collections share keys and positions and must stay in step.
''' </summary>
Class RecordCache(Of RecordType)
    Private MAX_CACHE_SECONDS As Integer
    Private cache As New Collection
    Private cachetime As New Collection

    Public Sub New(Optional ByVal MAX_CACHE_SECONDS As Integer = 15)
        Me.MAX_CACHE_SECONDS = MAX_CACHE_SECONDS
    End Sub


    Public Sub AddRecord(ByVal tag As String, ByVal Record As RecordType)


        ' Collection.Add throws on a duplicate key, so the old entry is removed first. This
        ' also restarts its age.
        If (cache.Contains(tag) = True) Then
            cache.Remove(tag)
            cachetime.Remove(tag)
        End If

        cache.Add(Record, tag)
        cachetime.Add(Now, tag)
    End Sub
    Public Sub RemoveRecord(ByVal tag As String)

        If (cache.Contains(tag) = True) Then
            cache.Remove(tag)
            cachetime.Remove(tag)
        End If
    End Sub

    Public Function Exists(ByVal tag As String) As Boolean

        ExpireOld()
        Return cache.Contains(tag)
    End Function
    ''' <summary>
    ''' A missing or expired tag gives exists=False and the default of RecordType.
    ''' </summary>
    Public Function GetRecord(ByVal tag As String, Optional ByRef exists As Boolean = False) As RecordType
        ExpireOld()
        If cache.Contains(tag) Then
            exists = True

            Return CType(cache(tag), RecordType)
        Else
            exists = False
            Return Nothing
        End If
    End Function

    Default Public ReadOnly Property Record(ByVal tag As String) As RecordType
        Get
            Return GetRecord(tag)
        End Get
    End Property
    Private Sub ExpireOld()
        Dim c As Integer = cachetime.Count
        ' Walks backwards so that removing by index never shifts entries not yet visited.
        For i = c To 1 Step -1
            ' With 15 seconds, a record added at 10:00:00 expires once Now passes 10:00:15.
            If cachetime(i) < Now.AddSeconds(-MAX_CACHE_SECONDS) Then
                cache.Remove(i)
                cachetime.Remove(i)
            End If
        Next


    End Sub


End Class

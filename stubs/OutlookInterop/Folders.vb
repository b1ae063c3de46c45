' Stand-in for Outlook's object model (Microsoft.Office.Interop.Outlook): folders and item
' collections, with the filters the add-in (011) and the Outlook control (012) pass to Find,
' Restrict and AdvancedSearch: "[Name] op 'value'" terms and @SQL="schema name" terms, joined by
' AND or OR. A name is an item property or, failing that, a user property; a date property is
' compared as a date read in the current culture.
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

''' <summary>A folder; Folder is the kind Outlook hands out, MAPIFolder the older name for it.</summary>
Public MustInherit Class MAPIFolder
    Private ReadOnly folderItems As Items
    Private ReadOnly subFolders As Folders
    Private ReadOnly definitions As New UserDefinedProperties

    Friend Sub New(name As String, itemType As OlItemType, parent As Folder, owner As Store)
        Me.Name = name
        DefaultItemType = itemType
        ParentFolder = parent
        Store = owner
        folderItems = New Items(Me)
        subFolders = New Folders(Me)
    End Sub

    Friend ReadOnly ParentFolder As Folder
    Public Property Name As String
    Public ReadOnly Property DefaultItemType As OlItemType
    Public ReadOnly Property Store As Store
    Public ReadOnly Property EntryID As String = Guid.NewGuid().ToString("N").ToUpperInvariant()

    Public ReadOnly Property Parent As Object
        Get
            Return If(ParentFolder, CObj(_Application.Mailbox))
        End Get
    End Property

    Public ReadOnly Property FolderPath As String
        Get
            Return If(ParentFolder Is Nothing, "\\" & Name, ParentFolder.FolderPath & "\" & Name)
        End Get
    End Property

    Public ReadOnly Property Folders As Folders
        Get
            Return subFolders
        End Get
    End Property

    Public ReadOnly Property Items As Items
        Get
            Return folderItems
        End Get
    End Property

    Public ReadOnly Property UserDefinedProperties As UserDefinedProperties
        Get
            Return definitions
        End Get
    End Property

    Public Sub Display()
        Dim main As Explorer = _Application.Mailbox.ExplorerList(1)
        main.CurrentFolder = Me
        main.ClearSelection()
    End Sub

    Friend Function FindEntry(entryId As String) As Object
        For Each item As OutlookItem In folderItems.List
            If item.EntryID = entryId Then Return item
        Next
        For Each f As Folder In subFolders.List
            Dim found As Object = f.FindEntry(entryId)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>Adds the items of the folder at path (and below it when deep) that match filter.</summary>
    Friend Sub Collect(path As String, deep As Boolean, filter As String, found As List(Of Object))
        Dim inScope As Boolean = String.Equals(FolderPath, path, StringComparison.OrdinalIgnoreCase)
        If inScope Then found.AddRange(folderItems.Restrict(filter).List)
        For Each f As Folder In subFolders.List
            If inScope AndAlso deep Then
                f.Collect(f.FolderPath, True, filter, found)
            ElseIf Not inScope Then
                f.Collect(path, deep, filter, found)
            End If
        Next
    End Sub
End Class

Public Class Folder
    Inherits MAPIFolder

    Friend Sub New(name As String, itemType As OlItemType, parent As Folder, owner As Store)
        MyBase.New(name, itemType, parent, owner)
    End Sub
End Class

Public Class Folders
    Inherits OutlookCollection(Of Folder)
    Private ReadOnly owner As Folder
    Private position As Integer

    Friend Sub New(owner As Folder)
        Me.owner = owner
    End Sub

    Public Function Add(Name As String, Optional Type As Object = Nothing) As Folder
        If Find(Name) IsNot Nothing Then Throw New COMException("A folder named " & Name & " exists.")
        Dim f As New Folder(Name, CType(If(Type, owner.DefaultItemType), OlItemType), owner, owner.Store)
        List.Add(f)
        Return f
    End Function

    Public Function GetFirst() As Folder
        position = 0
        Return GetNext()
    End Function

    Public Function GetNext() As Folder
        position += 1
        Return If(position <= List.Count, List(position - 1), Nothing)
    End Function

    Protected Overrides Function Find(name As String) As Folder
        Return List.Find(Function(f) String.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase))
    End Function
End Class

''' <summary>The items of a folder (live, with events) or a filtered copy of them.</summary>
Public Class Items
    Inherits OutlookCollection(Of Object)
    Private ReadOnly owner As Folder
    Private position As Integer
    Private lastFilter As String

    Public Event ItemAdd(Item As Object)
    Public Event ItemChange(Item As Object)
    Public Event ItemRemove()

    Friend Sub New(owner As Folder)
        Me.owner = owner
    End Sub

    Default Public Overrides ReadOnly Property Item(Index As Object) As Object
        Get
            Return MyBase.Item(Index)
        End Get
    End Property

    ''' <summary>A new item of the folder's kind, stored in it when saved.</summary>
    Public Function Add(Optional Type As Object = Nothing) As Object
        Dim created As OutlookItem = OutlookItem.Create(CType(If(Type, owner.DefaultItemType), OlItemType))
        created.Home = owner
        Return created
    End Function

    Public Function GetFirst() As Object
        position = 0
        Return GetNext()
    End Function

    Public Function GetNext() As Object
        position += 1
        Return If(position <= List.Count, List(position - 1), Nothing)
    End Function

    Public Function GetLast() As Object
        position = List.Count
        Return If(position > 0, List(position - 1), Nothing)
    End Function

    Public Function Find(Filter As String) As Object
        lastFilter = Filter
        position = 0
        Return FindNext()
    End Function

    Public Function FindNext() As Object
        Dim test As Func(Of Object, Boolean) = Compile(lastFilter)
        While position < List.Count
            position += 1
            If test(List(position - 1)) Then Return List(position - 1)
        End While
        Return Nothing
    End Function

    Public Function Restrict(Filter As String) As Items
        Dim test As Func(Of Object, Boolean) = Compile(Filter)
        Dim subset As New Items(owner)
        subset.List.AddRange(List.Where(test))
        Return subset
    End Function

    Friend Sub Stored(item As OutlookItem, isNew As Boolean)
        If isNew Then
            List.Add(item)
            RaiseEvent ItemAdd(item)
        Else
            RaiseEvent ItemChange(item)
        End If
    End Sub

    Friend Sub Removed(item As OutlookItem)
        List.Remove(item)
        RaiseEvent ItemRemove()
    End Sub

    ' ---- filters ----

    Private Shared ReadOnly Term As New Regex(
        "(?:\[(?<name>[^\]]+)\]|@SQL=""(?<schema>[^""]+)""|(?<schema>urn:[\w:]+))\s*(?<op><>|>=|<=|=|>|<)\s*'(?<value>(?:[^']|'')*)'",
        RegexOptions.IgnoreCase)

    ''' <summary>Schema names the callers use, and the item property each one means.</summary>
    Private Shared ReadOnly Schemas As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
        {"DAV:getlastmodified", "LastModificationTime"},
        {"urn:schemas:httpmail:datereceived", "ReceivedTime"},
        {"urn:schemas:contacts:customerid", "CustomerID"},
        {"http://schemas.microsoft.com/mapi/id/{00062004-0000-0000-C000-000000000046}/8084001f", "Email1Address"}}

    Friend Shared Function Compile(filter As String) As Func(Of Object, Boolean)
        Dim text As String = filter.Trim()
        If text.StartsWith("@SQL=", StringComparison.OrdinalIgnoreCase) AndAlso Not text.StartsWith("@SQL=""", StringComparison.OrdinalIgnoreCase) Then text = text.Substring(5)
        Dim terms As New List(Of Func(Of Object, Boolean))
        Dim joins As New List(Of String)
        Dim at As Integer = 0
        For Each m As Match In Term.Matches(text)
            If terms.Count > 0 Then joins.Add(text.Substring(at, m.Index - at).Trim().ToUpperInvariant())
            terms.Add(TermTest(m))
            at = m.Index + m.Length
        Next
        If terms.Count = 0 Then Throw New COMException("Cannot parse condition: " & filter)
        Return Function(item)
                   Dim result As Boolean = terms(0)(item)
                   For i As Integer = 1 To terms.Count - 1
                       If joins(i - 1) = "OR" Then result = result OrElse terms(i)(item) Else result = result AndAlso terms(i)(item)
                   Next
                   Return result
               End Function
    End Function

    Private Shared Function TermTest(m As Match) As Func(Of Object, Boolean)
        Dim name As String = m.Groups("name").Value
        If name = "" Then
            Dim schema As String = m.Groups("schema").Value
            If Not Schemas.TryGetValue(schema, name) Then name = schema.Substring(schema.LastIndexOf("/"c) + 1)
        End If
        Dim op As String = m.Groups("op").Value
        Dim wanted As String = m.Groups("value").Value.Replace("''", "'")
        Return Function(item)
                   Dim have As Object = CType(item, OutlookItem).FieldValue(name)
                   If have Is Nothing Then Return False
                   Dim order As Integer
                   If TypeOf have Is Date Then
                       Dim d As Date
                       If Not Date.TryParse(wanted, CultureInfo.CurrentCulture, DateTimeStyles.None, d) Then Return False
                       order = CDate(have).CompareTo(d)
                   Else
                       order = String.Compare(CStr(have), wanted, StringComparison.OrdinalIgnoreCase)
                   End If
                   Select Case op
                       Case "=" : Return order = 0
                       Case "<>" : Return order <> 0
                       Case ">" : Return order > 0
                       Case "<" : Return order < 0
                       Case ">=" : Return order >= 0
                       Case Else : Return order <= 0
                   End Select
               End Function
    End Function
End Class

''' <summary>The user properties a folder defines for its items.</summary>
Public Class UserDefinedProperties
    Inherits OutlookCollection(Of UserDefinedProperty)

    Public Function Add(Name As String, Type As OlUserPropertyType, Optional DisplayFormat As Object = Nothing, Optional Formula As Object = Nothing) As UserDefinedProperty
        Dim existing As UserDefinedProperty = Find(Name)
        If existing IsNot Nothing Then Return existing
        Dim p As New UserDefinedProperty With {.Name = Name, .Type = Type}
        List.Add(p)
        Return p
    End Function

    Protected Overrides Function Find(name As String) As UserDefinedProperty
        Return List.Find(Function(p) String.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase))
    End Function
End Class

Public Class UserDefinedProperty
    Public Property Name As String
    Public Property Type As OlUserPropertyType
End Class

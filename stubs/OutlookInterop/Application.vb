' Stand-in for Outlook's object model (Microsoft.Office.Interop.Outlook): the application, its
' session, stores, windows and searches, with only the members the add-in (011) and the Outlook
' control (012) call. All Application objects of a process share one in-memory mailbox, so two
' CreateObject("Outlook.Application") calls see the same folders and items. Nothing is drawn:
' Display makes an item the active inspector's, and a host sets the explorer's selection.
Imports System.Runtime.InteropServices

Public Class _Application
    Friend Shared ReadOnly Mailbox As New [NameSpace]

    Public ReadOnly Property Session As [NameSpace]
        Get
            Return Mailbox
        End Get
    End Property

    Public Function GetNamespace(Type As String) As [NameSpace]
        If Not String.Equals(Type, "MAPI", StringComparison.OrdinalIgnoreCase) Then Throw New ArgumentException("Unknown namespace type: " & Type)
        Return Mailbox
    End Function

    Public ReadOnly Property Version As String
        Get
            Return "16.0.0.0"
        End Get
    End Property

    Public ReadOnly Property Explorers As Explorers
        Get
            Return Mailbox.ExplorerList
        End Get
    End Property

    Public Function ActiveExplorer() As Explorer
        Return If(Mailbox.ExplorerList.Count > 0, Mailbox.ExplorerList(1), Nothing)
    End Function

    Public Function ActiveInspector() As Inspector
        Return Mailbox.ActiveInspector
    End Function

    Public ReadOnly Property Inspectors As Inspectors
        Get
            Return Mailbox.InspectorList
        End Get
    End Property

    Public Function CreateItem(ItemType As OlItemType) As Object
        Select Case ItemType
            Case OlItemType.olMailItem : Return New MailItem
            Case OlItemType.olAppointmentItem : Return New AppointmentItem
            Case OlItemType.olContactItem : Return New ContactItem
            Case OlItemType.olTaskItem : Return New TaskItem
        End Select
        Throw New ArgumentException("Unknown item type: " & ItemType)
    End Function

    ''' <summary>A new mail from a file an item wrote with SaveAs.</summary>
    Public Function CreateItemFromTemplate(TemplatePath As String, Optional InFolder As Object = Nothing) As Object
        Dim mail As New MailItem
        mail.LoadFrom(TemplatePath)
        Return mail
    End Function

    ''' <summary>Searches the folder named by its path in single quotes; it completes at once.</summary>
    Public Function AdvancedSearch(Scope As String, Optional Filter As Object = Nothing, Optional SearchSubFolders As Object = Nothing, Optional Tag As Object = Nothing) As Search
        Dim path As String = Scope.Trim().Trim("'"c)
        Dim found As New List(Of Object)
        For Each root As Folder In Mailbox.Folders
            root.Collect(path, CBool(If(SearchSubFolders, False)), CStr(If(Filter, "")), found)
        Next
        Return New Search(New Results(found))
    End Function

    Public Sub Quit()
        Mailbox.ActiveInspector = Nothing
    End Sub
End Class

<ProgId("Outlook.Application")>
Public Class Application
    Inherits _Application
End Class

''' <summary>The MAPI session: one store with the usual default folders, plus shared mailboxes.</summary>
Public Class [NameSpace]
    Friend ReadOnly StoreList As New Stores
    Friend ReadOnly ExplorerList As New Explorers
    Friend ActiveInspector As Inspector
    Friend ReadOnly InspectorList As New Inspectors
    Private ReadOnly categoryList As New Categories

    Public Sub New()
        StoreList.List.Add(New Store("Personal Folders"))
        ExplorerList.List.Add(New Explorer(DefaultStore.Root.Folders("Inbox")))
    End Sub

    Public ReadOnly Property Stores As Stores
        Get
            Return StoreList
        End Get
    End Property

    Public ReadOnly Property DefaultStore As Store
        Get
            Return StoreList(1)
        End Get
    End Property

    ''' <summary>The top folder of each store.</summary>
    Public ReadOnly Property Folders As Folders
        Get
            Dim roots As New Folders(Nothing)
            For Each s As Store In StoreList
                roots.List.Add(s.Root)
            Next
            Return roots
        End Get
    End Property

    Public ReadOnly Property Categories As Categories
        Get
            Return categoryList
        End Get
    End Property

    Public Function GetDefaultFolder(FolderType As OlDefaultFolders) As Folder
        Return DefaultStore.DefaultFolder(FolderType)
    End Function

    Public Function CreateRecipient(RecipientName As String) As Recipient
        Return New Recipient(RecipientName, OlMailRecipientType.olTo)
    End Function

    ''' <summary>The default folder of another user's mailbox (kept as a store of its own).</summary>
    Public Function GetSharedDefaultFolder(Recipient As Recipient, FolderType As OlDefaultFolders) As Folder
        If Not Recipient.Resolved Then Throw New COMException("The recipient is not resolved.")
        Dim name As String = "Mailbox - " & Recipient.Name
        Dim owner As Store = StoreList.List.Find(Function(s) s.DisplayName = name)
        If owner Is Nothing Then
            owner = New Store(name) With {.ExchangeStoreType = OlExchangeStoreType.olExchangeMailbox}
            StoreList.List.Add(owner)
        End If
        Return owner.DefaultFolder(FolderType)
    End Function

    Public Function GetItemFromID(EntryIDItem As String, Optional EntryIDStore As Object = Nothing) As Object
        For Each s As Store In StoreList
            Dim found As Object = s.Root.FindEntry(EntryIDItem)
            If found IsNot Nothing Then Return found
        Next
        Throw New COMException("The item could not be found.")
    End Function
End Class

Public Class Store
    Friend ReadOnly Root As Folder
    Private ReadOnly defaults As New Dictionary(Of OlDefaultFolders, Folder)

    Friend Sub New(name As String)
        DisplayName = name
        StoreID = Guid.NewGuid().ToString("N").ToUpperInvariant()
        Root = New Folder(name, OlItemType.olMailItem, Nothing, Me)
        For Each f In {(OlDefaultFolders.olFolderInbox, "Inbox", OlItemType.olMailItem),
                       (OlDefaultFolders.olFolderSentMail, "Sent Items", OlItemType.olMailItem),
                       (OlDefaultFolders.olFolderOutbox, "Outbox", OlItemType.olMailItem),
                       (OlDefaultFolders.olFolderDrafts, "Drafts", OlItemType.olMailItem),
                       (OlDefaultFolders.olFolderDeletedItems, "Deleted Items", OlItemType.olMailItem),
                       (OlDefaultFolders.olFolderCalendar, "Calendar", OlItemType.olAppointmentItem),
                       (OlDefaultFolders.olFolderContacts, "Contacts", OlItemType.olContactItem),
                       (OlDefaultFolders.olFolderTasks, "Tasks", OlItemType.olTaskItem)}
            defaults(f.Item1) = Root.Folders.Add(f.Item2, f.Item3)
        Next
    End Sub

    Public ReadOnly Property DisplayName As String
    Public ReadOnly Property StoreID As String
    Public Property ExchangeStoreType As OlExchangeStoreType = OlExchangeStoreType.olNotExchange

    Public Function GetRootFolder() As Folder
        Return Root
    End Function

    Friend Function DefaultFolder(type As OlDefaultFolders) As Folder
        Dim f As Folder = Nothing
        If Not defaults.TryGetValue(type, f) Then Throw New COMException("No default folder of type " & type)
        Return f
    End Function
End Class

Public Class Stores
    Inherits OutlookCollection(Of Store)

    Protected Overrides Function Find(name As String) As Store
        Return List.Find(Function(s) String.Equals(s.DisplayName, name, StringComparison.OrdinalIgnoreCase))
    End Function
End Class

Public Class Category
    Public Property Name As String
    Public Property Color As OlCategoryColor
    Public ReadOnly Property CategoryID As String = "{" & Guid.NewGuid().ToString().ToUpperInvariant() & "}"
End Class

Public Class Categories
    Inherits OutlookCollection(Of Category)

    Public Function Add(Name As String, Optional Color As Object = Nothing, Optional ShortcutKey As Object = Nothing) As Category
        If Find(Name) IsNot Nothing Then Throw New COMException("A category named " & Name & " exists.")
        Dim c As New Category With {.Name = Name, .Color = CType(If(Color, OlCategoryColor.olCategoryColorNone), OlCategoryColor)}
        List.Add(c)
        Return c
    End Function

    Public Sub Remove(Index As Object)
        List.Remove(CType(Item(Index), Category))
    End Sub

    Protected Overrides Function Find(name As String) As Category
        Return List.Find(Function(c) String.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase))
    End Function
End Class

''' <summary>A main Outlook window; the host chooses what is selected in it.</summary>
Public Class Explorer
    Private ReadOnly chosen As New Selection

    Friend Sub New(folder As Folder)
        CurrentFolder = folder
    End Sub

    Public Property CurrentFolder As Folder

    Public Function Selection() As Selection
        Return chosen
    End Function

    Public Sub AddToSelection(Item As Object)
        If Not chosen.List.Contains(Item) Then chosen.List.Add(Item)
    End Sub

    Public Sub RemoveFromSelection(Item As Object)
        chosen.List.Remove(Item)
    End Sub

    Public Sub ClearSelection()
        chosen.List.Clear()
    End Sub
End Class

Public Class Explorers
    Inherits OutlookCollection(Of Explorer)
End Class

Public Class Selection
    Inherits OutlookCollection(Of Object)
End Class

''' <summary>An item's window.</summary>
Public Class Inspector
    Friend Sub New(item As Object)
        CurrentItem = item
    End Sub

    Public ReadOnly Property CurrentItem As Object

    Public Sub Close(SaveMode As OlInspectorClose)
        If SaveMode = OlInspectorClose.olSave Then CallByName(CurrentItem, "Save", CallType.Method)
        If _Application.Mailbox.ActiveInspector Is Me Then _Application.Mailbox.ActiveInspector = Nothing
    End Sub
End Class

''' <summary>The item windows: NewInspector fires when an item is displayed.</summary>
Public Class Inspectors
    Public Event NewInspector(Inspector As Inspector)

    Friend Sub Opened(shown As Inspector)
        RaiseEvent NewInspector(shown)
    End Sub
End Class

Public Class Search
    Private ReadOnly found As Results

    Friend Sub New(found As Results)
        Me.found = found
    End Sub

    Public Function Results() As Results
        Return found
    End Function

    Public ReadOnly Property IsSynchronous As Boolean
        Get
            Return True
        End Get
    End Property

    Public Sub [Stop]()
    End Sub
End Class

Public Class Results
    Inherits OutlookCollection(Of Object)

    Friend Sub New(found As List(Of Object))
        List.AddRange(found)
    End Sub
End Class

''' <summary>A collection counted from 1, as Outlook's are; a name picks by Find.</summary>
Public MustInherit Class OutlookCollection(Of T)
    Implements IEnumerable

    Friend ReadOnly List As New List(Of T)

    Public ReadOnly Property Count As Integer
        Get
            Return List.Count
        End Get
    End Property

    Default Public Overridable ReadOnly Property Item(Index As Object) As T
        Get
            If TypeOf Index Is String Then
                Dim found As T = Find(CStr(Index))
                If found Is Nothing Then Throw New COMException("The object could not be found: " & CStr(Index))
                Return found
            End If
            Dim i As Integer = CInt(Index)
            If i < 1 OrElse i > List.Count Then Throw New IndexOutOfRangeException("Array index out of bounds.")
            Return List(i - 1)
        End Get
    End Property

    Protected Overridable Function Find(name As String) As T
        Throw New COMException("This collection is not indexed by name.")
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return List.ToArray().GetEnumerator()
    End Function
End Class

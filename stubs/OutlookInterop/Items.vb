' Stand-in for Outlook's object model (Microsoft.Office.Interop.Outlook): mail, delivery reports,
' appointments, tasks and contacts with their user properties, attachments, recipients and
' recurrence, with only the members the add-in (011) and the Outlook control (012) call. Save
' files an item in its folder (a new item in the default folder of its kind), Delete moves it to
' Deleted Items (and removes it from there), and the folder's Items raise ItemAdd, ItemChange and
' ItemRemove as Outlook does.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Xml.Linq

Public MustInherit Class OutlookItem
    Friend Home As Folder
    Private ReadOnly props As New UserProperties(Me)
    Private ReadOnly files As New Attachments
    Private ReadOnly accessor As New PropertyAccessor With {.Owner = Me}

    Friend Shared Function Create(type As OlItemType) As OutlookItem
        Return CType(New _Application().CreateItem(type), OutlookItem)
    End Function

    Public MustOverride ReadOnly Property [Class] As OlObjectClass
    Friend MustOverride ReadOnly Property DefaultFolder As OlDefaultFolders

    Public Property Subject As String = ""
    Public Overridable Property Body As String = ""
    Public Property Categories As String = ""
    Public Property Sensitivity As OlSensitivity
    Public ReadOnly Property EntryID As String = Guid.NewGuid().ToString("N").ToUpperInvariant()
    Public Property CreationTime As Date = Now
    Public Property LastModificationTime As Date = Now
    Public Property Saved As Boolean

    Public ReadOnly Property UserProperties As UserProperties
        Get
            Return props
        End Get
    End Property

    Public ReadOnly Property Attachments As Attachments
        Get
            Return files
        End Get
    End Property

    Public ReadOnly Property PropertyAccessor As PropertyAccessor
        Get
            Return accessor
        End Get
    End Property

    ''' <summary>The folder the item is filed in, or the one it will be filed in.</summary>
    Public ReadOnly Property Parent As Object
        Get
            Return If(Home, CObj(_Application.Mailbox.GetDefaultFolder(DefaultFolder)))
        End Get
    End Property

    Public Overridable Sub Save()
        If Home Is Nothing Then Home = _Application.Mailbox.GetDefaultFolder(DefaultFolder)
        LastModificationTime = Now
        Saved = True
        Home.Items.Stored(Me, Not Home.Items.List.Contains(Me))
    End Sub

    Public Overridable Sub Delete()
        Dim bin As Folder = If(Home?.Store, _Application.Mailbox.DefaultStore).DefaultFolder(OlDefaultFolders.olFolderDeletedItems)
        Dim wasIn As Folder = Home
        If wasIn IsNot Nothing AndAlso wasIn.Items.List.Contains(Me) Then wasIn.Items.Removed(Me)
        If wasIn IsNot bin Then
            Home = bin
            bin.Items.Stored(Me, True)
        End If
    End Sub

    Public Function Move(DestFldr As Folder) As Object
        If Home IsNot Nothing AndAlso Home.Items.List.Contains(Me) Then Home.Items.Removed(Me)
        Home = DestFldr
        DestFldr.Items.Stored(Me, True)
        Return Me
    End Function

    ''' <summary>A copy, filed beside the original when that is filed.</summary>
    Public Function Copy() As Object
        Dim twin As OutlookItem = CType(MemberwiseClone(), OutlookItem)
        twin.SetCopyState(Me)
        If Home IsNot Nothing AndAlso Home.Items.List.Contains(Me) Then Home.Items.Stored(twin, True)
        Return twin
    End Function

    Protected Overridable Sub SetCopyState(original As OutlookItem)
        SetField(Me, "_EntryID", Guid.NewGuid().ToString("N").ToUpperInvariant())
        SetField(Me, "props", New UserProperties(Me))
        For Each p As UserProperty In original.UserProperties
            props.Add(p.Name, p.Type).Value = p.Value
        Next
        SetField(Me, "files", New Attachments)
        For Each a As Attachment In original.Attachments
            Dim twin As Attachment = a.Clone()
            twin.Owner = files
            files.List.Add(twin)
        Next
    End Sub

    Protected Shared Sub SetField(target As Object, name As String, value As Object)
        Dim t As Type = target.GetType()
        While t IsNot Nothing
            Dim f As FieldInfo = t.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
            If f IsNot Nothing Then f.SetValue(target, value) : Return
            t = t.BaseType
        End While
    End Sub

    Public Sub Display(Optional Modal As Object = Nothing)
        _Application.Mailbox.ActiveInspector = New Inspector(Me)
        _Application.Mailbox.InspectorList.Opened(_Application.Mailbox.ActiveInspector)
    End Sub

    Public Sub Close(SaveMode As OlInspectorClose)
        If SaveMode = OlInspectorClose.olSave Then Save()
        Dim shown As Inspector = _Application.Mailbox.ActiveInspector
        If shown IsNot Nothing AndAlso shown.CurrentItem Is Me Then _Application.Mailbox.ActiveInspector = Nothing
    End Sub

    ''' <summary>No dialog can be shown here: the categories stay as they are, as on Cancel.</summary>
    Public Sub ShowCategoriesDialog()
    End Sub

    ''' <summary>Writes the item's text fields and user properties to a file (any format asked).</summary>
    Public Sub SaveAs(Path As String, Optional Type As Object = Nothing)
        Dim x As New XElement("item", New XAttribute("class", [Class].ToString()))
        For Each name In {"Subject", "Body", "HTMLBody", "To", "CC", "BCC"}
            Dim v As Object = FieldValue(name)
            If v IsNot Nothing Then x.Add(New XElement("field", New XAttribute("name", name), CStr(v)))
        Next
        For Each p As UserProperty In props
            x.Add(New XElement("property", New XAttribute("name", p.Name), CStr(If(p.Value, ""))))
        Next
        x.Save(Path)
    End Sub

    Friend Sub LoadFrom(path As String)
        Dim x As XElement = XElement.Load(path)
        For Each f In x.Elements("field")
            Dim p As PropertyInfo = Me.GetType().GetProperty(f.@name)
            If p IsNot Nothing AndAlso p.CanWrite Then p.SetValue(Me, f.Value)
        Next
        For Each p In x.Elements("property")
            props.Add(p.@name, OlUserPropertyType.olText).Value = p.Value
        Next
    End Sub

    ''' <summary>A property of the item by name, else a user property's value, else Nothing.</summary>
    Friend Function FieldValue(name As String) As Object
        Dim p As PropertyInfo = Me.GetType().GetProperty(name, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
        If p IsNot Nothing AndAlso p.GetIndexParameters().Length = 0 Then Return p.GetValue(Me)
        Dim u As UserProperty = props.Find(name)
        Return If(u Is Nothing, Nothing, u.Value)
    End Function

    Protected Shared Function StripTags(html As String) As String
        Return Net.WebUtility.HtmlDecode(Regex.Replace(Regex.Replace(html, "<(script|style)[^>]*>.*?</\1>", "", RegexOptions.Singleline Or RegexOptions.IgnoreCase), "<[^>]+>", ""))
    End Function
End Class

Public Class MailItem
    Inherits OutlookItem
    Private ReadOnly people As New Recipients
    Private html As String = ""

    Public Overrides ReadOnly Property [Class] As OlObjectClass
        Get
            Return OlObjectClass.olMail
        End Get
    End Property

    Friend Overrides ReadOnly Property DefaultFolder As OlDefaultFolders
        Get
            Return OlDefaultFolders.olFolderDrafts
        End Get
    End Property

    Public ReadOnly Property Recipients As Recipients
        Get
            Return people
        End Get
    End Property

    Public Property [To] As String
        Get
            Return people.Names(OlMailRecipientType.olTo)
        End Get
        Set(value As String)
            people.SetNames(OlMailRecipientType.olTo, value)
        End Set
    End Property

    Public Property CC As String
        Get
            Return people.Names(OlMailRecipientType.olCC)
        End Get
        Set(value As String)
            people.SetNames(OlMailRecipientType.olCC, value)
        End Set
    End Property

    Public Property BCC As String
        Get
            Return people.Names(OlMailRecipientType.olBCC)
        End Get
        Set(value As String)
            people.SetNames(OlMailRecipientType.olBCC, value)
        End Set
    End Property

    ''' <summary>Setting the HTML body makes the mail HTML and its plain body the text of it.</summary>
    Public Property HTMLBody As String
        Get
            Return html
        End Get
        Set(value As String)
            html = If(value, "")
            BodyFormat = OlBodyFormat.olFormatHTML
            MyBase.Body = StripTags(html)
        End Set
    End Property

    Public Property BodyFormat As OlBodyFormat = OlBodyFormat.olFormatPlain
    Public Property SenderName As String = ""
    Public Property SenderEmailAddress As String = ""
    Public Property ReceivedTime As Date = Now
    Public Property SentOn As Date
    Public Property Sent As Boolean

    ''' <summary>Sending files the mail in Sent Items.</summary>
    Public Sub Send()
        If people.Count = 0 Then Throw New COMException("Outlook does not recognize one or more names.")
        Sent = True
        SentOn = Now
        If Home IsNot Nothing AndAlso Home.Items.List.Contains(Me) Then Home.Items.Removed(Me)
        Home = _Application.Mailbox.GetDefaultFolder(OlDefaultFolders.olFolderSentMail)
        Save()
    End Sub

    Protected Overrides Sub SetCopyState(original As OutlookItem)
        MyBase.SetCopyState(original)
        SetField(Me, "people", New Recipients)
        For Each r As Recipient In CType(original, MailItem).Recipients
            people.Add(r.Name).Type = r.Type
        Next
    End Sub
End Class

''' <summary>A delivery or read report.</summary>
Public Class ReportItem
    Inherits OutlookItem

    Public Overrides ReadOnly Property [Class] As OlObjectClass
        Get
            Return OlObjectClass.olReport
        End Get
    End Property

    Friend Overrides ReadOnly Property DefaultFolder As OlDefaultFolders
        Get
            Return OlDefaultFolders.olFolderInbox
        End Get
    End Property
End Class

''' <summary>A calendar entry; Start, End and Duration (minutes) stay consistent, as in Outlook.</summary>
Public Class AppointmentItem
    Inherits OutlookItem
    Private startAt As Date = Today.AddHours(Now.Hour + 1)
    Private minutes As Integer = 30
    Friend Pattern As RecurrencePattern

    Public Overrides ReadOnly Property [Class] As OlObjectClass
        Get
            Return OlObjectClass.olAppointment
        End Get
    End Property

    Friend Overrides ReadOnly Property DefaultFolder As OlDefaultFolders
        Get
            Return OlDefaultFolders.olFolderCalendar
        End Get
    End Property

    Public Property Start As Date
        Get
            Return startAt
        End Get
        Set(value As Date)
            startAt = value
        End Set
    End Property

    Public Property [End] As Date
        Get
            Return startAt.AddMinutes(minutes)
        End Get
        Set(value As Date)
            minutes = CInt((value - startAt).TotalMinutes)
        End Set
    End Property

    Public Property Duration As Integer
        Get
            Return minutes
        End Get
        Set(value As Integer)
            minutes = value
        End Set
    End Property

    Public Property Location As String = ""
    Public Property AllDayEvent As Boolean
    Public Property ReminderSet As Boolean
    Public Property ReminderMinutesBeforeStart As Integer = 15
    Public ReadOnly Property GlobalAppointmentID As String = Guid.NewGuid().ToString("N").ToUpperInvariant()

    Public ReadOnly Property IsRecurring As Boolean
        Get
            Return Pattern IsNot Nothing
        End Get
    End Property

    ''' <summary>The recurrence; asking for it makes the appointment recurring, as in Outlook.</summary>
    Public Function GetRecurrencePattern() As RecurrencePattern
        If Pattern Is Nothing Then Pattern = New RecurrencePattern(Me)
        Return Pattern
    End Function

    Public Sub ClearRecurrencePattern()
        Pattern = Nothing
    End Sub

    Protected Overrides Sub SetCopyState(original As OutlookItem)
        MyBase.SetCopyState(original)
        SetField(Me, "_GlobalAppointmentID", Guid.NewGuid().ToString("N").ToUpperInvariant())
        Pattern = Nothing
    End Sub
End Class

''' <summary>One occurrence of a recurring appointment: saving or deleting it makes an exception.</summary>
Friend Class Occurrence
    Inherits AppointmentItem
    Private ReadOnly series As AppointmentItem
    Private ReadOnly originalDate As Date

    Friend Sub New(series As AppointmentItem, at As Date)
        Me.series = series
        originalDate = at
        Subject = series.Subject
        Body = series.Body
        Location = series.Location
        Start = at
        Duration = series.Duration
    End Sub

    Public Overrides Sub Save()
        series.Pattern.AddException(originalDate, False, Me)
        series.Save()
    End Sub

    Public Overrides Sub Delete()
        series.Pattern.AddException(originalDate, True, Me)
        series.Save()
    End Sub
End Class

Public Class TaskItem
    Inherits OutlookItem

    Public Overrides ReadOnly Property [Class] As OlObjectClass
        Get
            Return OlObjectClass.olTask
        End Get
    End Property

    Friend Overrides ReadOnly Property DefaultFolder As OlDefaultFolders
        Get
            Return OlDefaultFolders.olFolderTasks
        End Get
    End Property

    Public Property StartDate As Date
    Public Property DueDate As Date
    Public Property Status As Integer
    Public Property Importance As Integer = 1
    Public Property Complete As Boolean
    Public Property ReminderSet As Boolean
    Public Property ReminderTime As Date
End Class

Public Class ContactItem
    Inherits OutlookItem

    Public Overrides ReadOnly Property [Class] As OlObjectClass
        Get
            Return OlObjectClass.olContact
        End Get
    End Property

    Friend Overrides ReadOnly Property DefaultFolder As OlDefaultFolders
        Get
            Return OlDefaultFolders.olFolderContacts
        End Get
    End Property

    ''' <summary>
    ''' The name built from its parts; a name set is split into them as Outlook does: the first
    ''' word is the first name, the last word the last name, any between the middle name.
    ''' </summary>
    Public Property FullName As String
        Get
            Return String.Join(" ", {Title, FirstName, MiddleName, LastName, Suffix}.Where(Function(s) s <> ""))
        End Get
        Set(value As String)
            Dim words() As String = (value & "").Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            Title = ""
            Suffix = ""
            FirstName = If(words.Length > 0, words(0), "")
            LastName = If(words.Length > 1, words(words.Length - 1), "")
            MiddleName = If(words.Length > 2, String.Join(" ", words, 1, words.Length - 2), "")
        End Set
    End Property

    Public Property Title As String = ""
    Public Property FirstName As String = ""
    Public Property MiddleName As String = ""
    Public Property LastName As String = ""
    Public Property Suffix As String = ""
    Public Property FileAs As String = ""
    Public Property CompanyName As String = ""
    Public Property JobTitle As String = ""
    Public Property Department As String = ""
    Public Property CustomerID As String = ""
    Public Property Email1Address As String = ""
    Public Property Email2Address As String = ""
    Public Property Email3Address As String = ""
    Public Property HomeAddressStreet As String = ""
    Public Property HomeAddressCity As String = ""
    Public Property HomeAddressState As String = ""
    Public Property HomeAddressPostalCode As String = ""
    Public Property HomeAddressCountry As String = ""
    Public Property BusinessAddressStreet As String = ""
    Public Property BusinessAddressCity As String = ""
    Public Property BusinessAddressState As String = ""
    Public Property BusinessAddressPostalCode As String = ""
    Public Property BusinessAddressCountry As String = ""
    Public Property HomeTelephoneNumber As String = ""
    Public Property HomeFaxNumber As String = ""
    Public Property MobileTelephoneNumber As String = ""
    Public Property BusinessTelephoneNumber As String = ""
    Public Property Business2TelephoneNumber As String = ""
    Public Property BusinessFaxNumber As String = ""
    Public Property PagerNumber As String = ""
    Public Property BusinessHomePage As String = ""
End Class

' ---- what items hold ----

Public Class UserProperty
    Private ReadOnly owner As UserProperties

    Friend Sub New(owner As UserProperties, name As String, type As OlUserPropertyType)
        Me.owner = owner
        Me.Name = name
        Me.Type = type
    End Sub

    Public ReadOnly Property Name As String
    Public ReadOnly Property Type As OlUserPropertyType
    Public Property Value As Object = ""

    Public Sub Delete()
        owner.List.Remove(Me)
    End Sub
End Class

''' <summary>An item's user properties. Assigning to props("name") sets that property's Value.</summary>
Public Class UserProperties
    Inherits OutlookCollection(Of UserProperty)
    Private ReadOnly owner As OutlookItem

    Friend Sub New(owner As OutlookItem)
        Me.owner = owner
    End Sub

    ''' <summary>Adds the property (or returns the one of that name); with AddToFolderFields the folder defines it too.</summary>
    Public Function Add(Name As String, Type As OlUserPropertyType, Optional AddToFolderFields As Object = Nothing, Optional DisplayFormat As Object = Nothing) As UserProperty
        Dim p As UserProperty = Find(Name)
        If p Is Nothing Then
            p = New UserProperty(Me, Name, Type)
            List.Add(p)
        End If
        If TypeOf AddToFolderFields Is Boolean AndAlso CBool(AddToFolderFields) Then CType(owner.Parent, Folder).UserDefinedProperties.Add(Name, Type)
        Return p
    End Function

    ''' <summary>The property by name or number, or Nothing when no property has that name.</summary>
    Default Public Overloads Property Item(Index As Object) As Object
        Get
            If TypeOf Index Is String Then Return Find(CStr(Index))
            Return MyBase.Item(Index)
        End Get
        Set(value As Object)
            Dim p As UserProperty = CType(Item(Index), UserProperty)
            If p Is Nothing Then Throw New COMException("The property does not exist: " & CStr(Index))
            p.Value = value
        End Set
    End Property

    Public Sub Remove(Index As Integer)
        List.RemoveAt(Index - 1)
    End Sub

    Public Shadows Function Find(Name As String, Optional Custom As Object = Nothing) As UserProperty
        Return List.Find(Function(p) String.Equals(p.Name, Name, StringComparison.OrdinalIgnoreCase))
    End Function
End Class

Public Class Attachment
    Friend Data As Byte()
    Friend Owner As Attachments

    Public Property FileName As String
    Public Property DisplayName As String

    Public ReadOnly Property Size As Integer
        Get
            Return Data.Length
        End Get
    End Property

    Public ReadOnly Property PropertyAccessor As New PropertyAccessor

    Public Sub SaveAsFile(Path As String)
        File.WriteAllBytes(Path, Data)
    End Sub

    Public Sub Delete()
        Owner.List.Remove(Me)
    End Sub

    Friend Function Clone() As Attachment
        Return New Attachment With {.Data = Data, .FileName = FileName, .DisplayName = DisplayName, .Owner = Owner}
    End Function
End Class

''' <summary>The attachments right-clicked in an item, which is their Parent.</summary>
Public Class AttachmentSelection
    Inherits List(Of Attachment)
    Public Property Parent As Object
End Class

Public Class Attachments
    Inherits OutlookCollection(Of Attachment)

    ''' <summary>Attaches a copy of the file at Source.</summary>
    Public Function Add(Source As Object, Optional Type As Object = Nothing, Optional Position As Object = Nothing, Optional DisplayName As Object = Nothing) As Attachment
        Dim path As String = CStr(Source)
        Dim a As New Attachment With {.Data = File.ReadAllBytes(path), .FileName = IO.Path.GetFileName(path), .Owner = Me}
        a.DisplayName = If(TypeOf DisplayName Is String, CStr(DisplayName), a.FileName)
        List.Add(a)
        Return a
    End Function

    Public Sub Remove(Index As Integer)
        List.RemoveAt(Index - 1)
    End Sub
End Class

''' <summary>Named properties of an item or attachment, set and read back by their schema name.</summary>
Public Class PropertyAccessor
    Private ReadOnly values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
    Friend Owner As OutlookItem
    ' MAPI properties that are the item's own members.
    Private Shared ReadOnly members As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
        {"http://schemas.microsoft.com/mapi/proptag/0x0C1F001E", "SenderEmailAddress"},
        {"http://schemas.microsoft.com/mapi/proptag/0x0C1A001E", "SenderName"}}

    Public Function GetProperty(SchemaName As String) As Object
        Dim v As Object = Nothing
        If members.TryGetValue(SchemaName, v) AndAlso TypeOf Owner Is MailItem Then Return CallByName(Owner, CStr(v), CallType.Get)
        If Not values.TryGetValue(SchemaName, v) Then Throw New COMException("The property """ & SchemaName & """ is unknown or cannot be found.")
        Return v
    End Function

    Public Sub SetProperty(SchemaName As String, Value As Object)
        values(SchemaName) = Value
    End Sub

    Public Sub DeleteProperty(SchemaName As String)
        values.Remove(SchemaName)
    End Sub
End Class

Public Class AddressEntry
    Friend Sub New(name As String)
        Me.Name = name
        Address = name
    End Sub

    Public ReadOnly Property Name As String
    Public ReadOnly Property Address As String
    Public ReadOnly Property AddressEntryUserType As OlAddressEntryUserType = OlAddressEntryUserType.olSmtpAddressEntry

    ''' <summary>The Exchange user behind the entry; Nothing, as every entry here is an SMTP address.</summary>
    Public Function GetExchangeUser() As ExchangeUser
        Return Nothing
    End Function
End Class

Public Class ExchangeUser
    Public ReadOnly Property PrimarySmtpAddress As String
End Class

Public Class Recipient
    Friend Owner As Recipients

    Friend Sub New(name As String, type As OlMailRecipientType)
        Me.Name = name
        Me.Type = type
    End Sub

    Public ReadOnly Property Name As String
    Public Property Type As OlMailRecipientType
    Public ReadOnly Property Resolved As Boolean

    Public ReadOnly Property Address As String
        Get
            Return Name
        End Get
    End Property

    Public ReadOnly Property AddressEntry As AddressEntry
        Get
            Return New AddressEntry(Name)
        End Get
    End Property

    Public Sub Delete()
        Owner.List.Remove(Me)
    End Sub

    ''' <summary>Any non-empty name resolves: every address is taken as an SMTP address.</summary>
    Public Function Resolve() As Boolean
        _Resolved = Name.Trim() <> ""
        Return _Resolved
    End Function
End Class

Public Class Recipients
    Inherits OutlookCollection(Of Recipient)

    Public Function Add(Name As String) As Recipient
        Dim r As New Recipient(Name, OlMailRecipientType.olTo) With {.Owner = Me}
        List.Add(r)
        Return r
    End Function

    Public Sub Remove(Index As Integer)
        List.RemoveAt(Index - 1)
    End Sub

    Public Function ResolveAll() As Boolean
        Return List.All(Function(r) r.Resolve())
    End Function

    Friend Function Names(type As OlMailRecipientType) As String
        Return String.Join("; ", List.Where(Function(r) r.Type = type).Select(Function(r) r.Name))
    End Function

    Friend Sub SetNames(type As OlMailRecipientType, value As String)
        List.RemoveAll(Function(r) r.Type = type)
        For Each name In If(value, "").Split(";"c)
            If name.Trim() <> "" Then Add(name.Trim()).Type = type
        Next
    End Sub
End Class

' ---- recurrence ----

Public Class RecurrencePattern
    Private ReadOnly series As AppointmentItem
    Private ReadOnly changed As New Exceptions

    Friend Sub New(series As AppointmentItem)
        Me.series = series
        PatternStartDate = series.Start.Date
        DayOfWeekMask = CType(1 << CInt(series.Start.DayOfWeek), OlDaysOfWeek)
        DayOfMonth = series.Start.Day
        MonthOfYear = series.Start.Month
    End Sub

    Public Property RecurrenceType As OlRecurrenceType = OlRecurrenceType.olRecursWeekly
    Public Property Interval As Integer = 1
    Public Property DayOfWeekMask As OlDaysOfWeek
    Public Property DayOfMonth As Integer
    Public Property MonthOfYear As Integer
    Public Property Instance As Integer = 1
    Public Property PatternStartDate As Date
    Public Property PatternEndDate As Date = Date.MaxValue.Date
    Public Property NoEndDate As Boolean = True
    Public Property Occurrences As Integer

    Public Property StartTime As Date
        Get
            Return series.Start
        End Get
        Set(value As Date)
            series.Start = series.Start.Date + value.TimeOfDay
        End Set
    End Property

    Public ReadOnly Property Exceptions As Exceptions
        Get
            Return changed
        End Get
    End Property

    ''' <summary>The occurrence on StartDate's day; an error when the series has none that day.</summary>
    Public Function GetOccurrence(StartDate As Date) As AppointmentItem
        Dim day As Date = StartDate.Date
        If Not Occurs(day) OrElse changed.List.Exists(Function(e) e.OriginalDate.Date = day AndAlso e.Deleted) Then
            Throw New COMException("You changed one of the recurrences of this item, and this instance no longer exists.")
        End If
        Return New Occurrence(series, day + series.Start.TimeOfDay)
    End Function

    Friend Sub AddException(originalDate As Date, deleted As Boolean, occurrence As AppointmentItem)
        changed.List.RemoveAll(Function(e) e.OriginalDate = originalDate)
        changed.List.Add(New Exception(originalDate, deleted, If(deleted, Nothing, occurrence)))
    End Sub

    Private Function Occurs(day As Date) As Boolean
        If day < PatternStartDate OrElse (Not NoEndDate AndAlso day > PatternEndDate) Then Return False
        Dim n As Integer = Math.Max(Interval, 1)
        Dim dayBit As Boolean = (CInt(DayOfWeekMask) And (1 << CInt(day.DayOfWeek))) <> 0
        Dim nth As Boolean = dayBit AndAlso ((day.Day - 1) \ 7 + 1 = Instance OrElse (Instance = 5 AndAlso day.AddDays(7).Month <> day.Month))
        Dim months As Integer = (day.Year - PatternStartDate.Year) * 12 + day.Month - PatternStartDate.Month
        Dim count As Integer = 0
        Select Case RecurrenceType
            Case OlRecurrenceType.olRecursDaily
                If (day - PatternStartDate).Days Mod n <> 0 Then Return False
                count = (day - PatternStartDate).Days \ n + 1
            Case OlRecurrenceType.olRecursWeekly
                Dim weeks As Integer = (day.AddDays(-CInt(day.DayOfWeek)) - PatternStartDate.AddDays(-CInt(PatternStartDate.DayOfWeek))).Days \ 7
                If Not dayBit OrElse weeks Mod n <> 0 Then Return False
            Case OlRecurrenceType.olRecursMonthly
                If months Mod n <> 0 OrElse day.Day <> DayOfMonth Then Return False
                count = months \ n + 1
            Case OlRecurrenceType.olRecursMonthNth
                If months Mod n <> 0 OrElse Not nth Then Return False
                count = months \ n + 1
            Case OlRecurrenceType.olRecursYearly
                If day.Month <> MonthOfYear OrElse day.Day <> DayOfMonth Then Return False
                count = day.Year - PatternStartDate.Year + 1
            Case OlRecurrenceType.olRecursYearNth
                If day.Month <> MonthOfYear OrElse Not nth Then Return False
                count = day.Year - PatternStartDate.Year + 1
        End Select
        Return Occurrences <= 0 OrElse count = 0 OrElse count <= Occurrences
    End Function
End Class

Public Class Exception
    Private ReadOnly item As AppointmentItem

    Friend Sub New(originalDate As Date, deleted As Boolean, item As AppointmentItem)
        Me.OriginalDate = originalDate
        Me.Deleted = deleted
        Me.item = item
    End Sub

    Public ReadOnly Property OriginalDate As Date
    Public ReadOnly Property Deleted As Boolean
    ''' <summary>The changed occurrence; reading it for a deleted one is an error, as in Outlook.</summary>
    Public ReadOnly Property AppointmentItem As AppointmentItem
        Get
            If Deleted Then Throw New COMException("The occurrence was deleted.")
            Return item
        End Get
    End Property
End Class

Public Class Exceptions
    Inherits OutlookCollection(Of Exception)
End Class

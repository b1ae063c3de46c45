' Stand-in for Outlook's object model (Microsoft.Office.Interop.Outlook): the enumerations the
' add-in (011) and the Outlook control (012) name. Where 012 passes plain numbers (folder 3, 9,
' 10, 13; item type 1, 2, 3; property type 1; class 26, 48), the values match those numbers.

Public Enum OlDefaultFolders
    olFolderDeletedItems = 3
    olFolderOutbox = 4
    olFolderSentMail = 5
    olFolderInbox = 6
    olFolderCalendar = 9
    olFolderContacts = 10
    olFolderTasks = 13
    olFolderDrafts = 16
End Enum

Public Enum OlItemType
    olMailItem = 0
    olAppointmentItem = 1
    olContactItem = 2
    olTaskItem = 3
End Enum

Public Enum OlObjectClass
    olApplication = 0
    olAppointment = 26
    olContact = 40
    olMail = 43
    olReport = 46
    olTask = 48
End Enum

Public Enum OlUserPropertyType
    olText = 1
End Enum

Public Enum OlSensitivity
    olNormal = 0
    olPersonal = 1
    olPrivate = 2
    olConfidential = 3
End Enum

Public Enum OlMailRecipientType
    olOriginator = 0
    olTo = 1
    olCC = 2
    olBCC = 3
End Enum

Public Enum OlRecurrenceType
    olRecursDaily = 0
    olRecursWeekly = 1
    olRecursMonthly = 2
    olRecursMonthNth = 3
    olRecursYearly = 5
    olRecursYearNth = 6
End Enum

<Flags> Public Enum OlDaysOfWeek
    olSunday = 1
    olMonday = 2
    olTuesday = 4
    olWednesday = 8
    olThursday = 16
    olFriday = 32
    olSaturday = 64
End Enum

Public Enum OlBodyFormat
    olFormatUnspecified = 0
    olFormatPlain = 1
    olFormatHTML = 2
    olFormatRichText = 3
End Enum

Public Enum OlSaveAsType
    olTXT = 0
    olRTF = 1
    olTemplate = 2
    olMSG = 3
    olHTML = 5
End Enum

Public Enum OlInspectorClose
    olSave = 0
    olDiscard = 1
    olPromptForSave = 2
End Enum

Public Enum OlExchangeStoreType
    olPrimaryExchangeMailbox = 0
    olExchangeMailbox = 1
    olExchangePublicFolder = 2
    olNotExchange = 3
End Enum

Public Enum OlAddressEntryUserType
    olExchangeUserAddressEntry = 0
    olSmtpAddressEntry = 30
End Enum

Public Enum OlCategoryColor
    olCategoryColorNone
    olCategoryColorRed
    olCategoryColorOrange
    olCategoryColorPeach
    olCategoryColorYellow
    olCategoryColorGreen
    olCategoryColorTeal
    olCategoryColorOlive
    olCategoryColorBlue
    olCategoryColorPurple
    olCategoryColorMaroon
    olCategoryColorSteel
    olCategoryColorDarkSteel
    olCategoryColorGray
    olCategoryColorDarkGray
    olCategoryColorBlack
    olCategoryColorDarkRed
    olCategoryColorDarkOrange
    olCategoryColorDarkPeach
    olCategoryColorDarkYellow
    olCategoryColorDarkGreen
    olCategoryColorDarkTeal
    olCategoryColorDarkOlive
    olCategoryColorDarkBlue
    olCategoryColorDarkPurple
    olCategoryColorDarkMaroon
End Enum

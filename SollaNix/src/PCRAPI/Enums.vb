Namespace PCRAPI

    ''' <summary>
    ''' Values are not in declaration order and skip 14. Everything below LastPersonTable (19) names
    ''' a table; 128 and up are special literals.
    ''' </summary>
    Public Enum TALVINORTableType
        tNone = 0
        tPerson = 1 ' Personendatentabelle
        tPersonExtended = 2 ' erweiterte Personendaten
        tAddress = 6 ' Adressentabelle
        tGroup = 5 ' Gruppentabelle
        tContact = 8 ' Kontakttabelle
        tActivity = 4 ' Aktivittentabelle
        tSalesActivity = 3 ' Verkaufsaktivittensatz
        tEvent = 7 ' Kampagnenumfragedatenstze  / Veranstaltungstermine
        tOpportunity = 9 ' Verkaufschancen
        tOpportunityStep = 10 ' Verkaufschancen-Schritt
        tCatalogAssignment = 11 ' Katalog-Kunden-Zuordnungstabelle
        tCatalogItem = 12 ' Katalog-Positionen
        tCatalogPerson = 13 ' Katalog-Personendatentabelle
        tSMSXMLJob = 15 ' SMS Outlook Mailjob-Tabelle
        tCatalogGroup = 16 ' Katalog-Gruppentabelle
        tOpportunitySale = 17 ' Positionsverknpfungen von Verkaufschancen mit Katalogpositionen
        tSalesActivityJournal = 18 ' MA fr Verkaufsaktivitten-Journaleintrge
        ' Spezielle Literale
        LastPersonTable = 19
        ''' <summary>
        ''' LastPersonTable is one above the highest table value, 18. MainContact and the
        ''' Default/current/search literals are well above that range.
        ''' </summary>
        MainContact = 128
        DefaultAddress = 250
        DefaultActivitiesJournal = 251
        DefaultCatalogs = 252
        currentTable = 253
        searchAnyTable = 254 ' Dummy; not for API calls!
    End Enum

    ''' <summary>
    ''' Zero is the default of an unset field of this type, so a new item reads as direction
    ''' unknown.
    ''' </summary>
    Public Enum TALVINORActivityDirection
        TALVINOR_AKTIMOD_UNKNOWN = 0
        TALVINOR_AKTIMOD_OUTBOUND = 1
        TALVINOR_AKTIMOD_INBOUND = 2
        TALVINOR_AKTIMOD_EXTERN = 3
        TALVINOR_AKTIMOD_INTERN = 4
        TALVINOR_AKTIMOD_FAX = 5
        TALVINOR_AKTIMOD_EMAIL = 6
    End Enum

    ' Konstanten für die Adressendatentabelle
    Public Enum TALVINORAddressType
        ''' <summary>
        ''' This enum has no zero member. An unset field of this type holds 0, which matches no
        ''' name.
        ''' </summary>
        TALVINOR_ADRTYPE_MAIN = 1 ' Firmen-Hauptadresse
        TALVINOR_ADRTYPE_SECOND = 2
        TALVINOR_ADRTYPE_POBOX = 3
        TALVINOR_ADRTYPE_TEMP = 4
        TALVINOR_ADRTYPE_CONTACT = 5 ' Kontaktadresse
    End Enum

    Public Enum TALVINORCommunicationType
        NONE = 0
        STANDARD = 1
        EMAIL = 2
        SEARCH = 3
        ADDRESS = 4
    End Enum
End Namespace

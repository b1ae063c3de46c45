' Exposes one Outlook appointment item through typed properties, most of which read or write named
' text user properties on it, plus its sensitivity, its categories and the color of its first
' category in the session's master category list. Each getter reads through Property_Value or the
' item itself inside a Try and returns a default of "" or RECORD_TYPE_NONE on failure, and each
' setter adds its text property before assigning to it. The enum-based properties translate
' between TALVINOR_Record_Type and short stored codes, and the Color property chains Event_Type
' with the two private color converters. The wrapped item is held in one public field and handed
' to ReleaseComWrapper when the object is disposed.
Imports Microsoft.Office.Interop.Outlook
Imports Outlook = Microsoft.Office.Interop.Outlook
''' <summary>
''' Wraps an Outlook appointment item, particularly the user properties associated with TALVINOR items
''' </summary>
Friend Class AppointmentComposer
    Implements IDisposable

    ''' <summary>
    ''' The Outlook appointment item being wrapped
    ''' </summary>
    Public oAppointment As AppointmentItem

#Region " ************************= CLASS INITIALIZATION SECTION =************************ "
    ''' <summary>
    ''' Creates a brand-new appointment through the shared Globals.OlApp instance rather than
    ''' wrapping an existing one.
    ''' </summary>
    Public Sub New(Optional UID As String = "")
        oAppointment = DirectCast(Globals.OlApp.CreateItem(OlItemType.olAppointmentItem), AppointmentItem)
        ' The identifier is only written when non-empty, so an item created with the default
        ' argument gets no PCRUID user property at all.
        If Len(UID) > 0 Then Me.UID = UID
    End Sub

    ''' <summary>
    ''' Instantiate an instance of this class for the appointment item provided
    ''' </summary>
    ''' <param name="oAppointment"></param>
    Public Sub New(oAppointment As AppointmentItem, auto_release As Boolean)
        Try
            ' When auto_release is True the caller's own reference is stored as is, so a later
            ' Dispose hands that same reference to ReleaseComWrapper.
            If Not auto_release Then
                'Deliberately create a new copy of the COM reference to force ReleaseComWrapper() to release the connection when it is called
                Dim item_ptr As IntPtr = Runtime.InteropServices.Marshal.GetIUnknownForObject(oAppointment)
                Me.oAppointment = CType(UniqueObjectForIUnknown(item_ptr), AppointmentItem)
                ' GetIUnknownForObject adds a COM reference to the returned pointer, so it is
                ' released once the wrapper has been obtained; skipping this would leave that
                ' reference outstanding.
                Runtime.InteropServices.Marshal.Release(item_ptr)
            Else
                Me.oAppointment = oAppointment
            End If
        Catch
            ' If either branch throws, oAppointment may remain Nothing, and every later property
            ' access then lands in its own Catch and returns its default.
            Error_Logging.Log_Error("")
        End Try
    End Sub

#End Region
    ''' <summary>
    ''' PCRUID identifier stored on the item; the setter adds the text property (also as a folder
    ''' field) before assigning so the indexer lookup has something to find.
    ''' </summary>
    Public Property UID As String
        Get
            Dim retval As String = ""

            Try
                retval = Property_Value(oAppointment.UserProperties, "PCRUID")
            Catch
                Error_Logging.Log_Error("")
            End Try

            Return retval
        End Get
        Set(value As String)
            Try
                oAppointment.UserProperties.Add("PCRUID", OlUserPropertyType.olText, True)
                oAppointment.UserProperties("PCRUID").Value = value
            Catch
                Error_Logging.Log_Error("")
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Returns the client database Id for the item referenced by this appointment
    ''' </summary>
    Public ReadOnly Property Task_Id As String
        Get
            Dim retval As String = ""

            Try
                ' PCRID takes priority and OLID is the fallback, the reverse of Sync_Id's order.
                retval = Property_Value(oAppointment.UserProperties, "PCRID")
                If Len(retval) = 0 Then retval = Property_Value(oAppointment.UserProperties, "OLID")
                ' The chosen raw value goes through Convert_Id with arguments 0 and 1; if that
                ' call throws, retval still holds the unconverted value and that is what gets
                ' returned.
                retval = Convert_Id(retval, 0, 1)
            Catch
                Error_Logging.Log_Error("")
            End Try

            Return retval
        End Get
    End Property

    ''' <summary>
    ''' Returns this appointment's Outlook Id if present
    ''' </summary>
    Public ReadOnly Property Sync_Id As String
        Get
            Dim retval As String = ""

            Try
                ' OLID first, then PCRID, with no conversion applied, unlike Task_Id.
                retval = Property_Value(oAppointment.UserProperties, "OLID")
                If Len(retval) = 0 Then retval = Property_Value(oAppointment.UserProperties, "PCRID")
            Catch
                Error_Logging.Log_Error("")
            End Try

            Return retval
        End Get
    End Property

    ''' <summary>
    ''' Raw access to the same PCRjumpcode property that Jump_Type interprets, so writing an
    ''' arbitrary string here makes Jump_Type read back RECORD_TYPE_NONE unless it is one of the
    ''' four codes.
    ''' </summary>
    Public Property Jump_Type_Raw As String
        Get
            Dim retval As String = ""

            Try
                retval = Property_Value(oAppointment.UserProperties, "PCRjumpcode")
            Catch
                Error_Logging.Log_Error("")
            End Try

            Return retval
        End Get
        Set(value As String)
            Try
                oAppointment.UserProperties.Add("PCRjumpcode", OlUserPropertyType.olText, True)
                oAppointment.UserProperties("PCRjumpcode").Value = value
            Catch
                Error_Logging.Log_Error("")
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Sets or reads the record jump type of this item using the TALVINOR_Record_Type enumeration
    ''' </summary>
    Public Property Jump_Type As TALVINOR_Record_Type
        Get
            Dim retval As TALVINOR_Record_Type = TALVINOR_Record_Type.RECORD_TYPE_NONE

            Try
                ' Codes are compared exactly as stored, so a lowercase "c" or a code with spaces
                ' falls through and leaves RECORD_TYPE_NONE; failures here are swallowed without
                ' logging.
                Select Case Property_Value(oAppointment.UserProperties, "PCRjumpcode")
                    Case "C" : retval = TALVINOR_Record_Type.RECORD_TYPE_COMPANIES
                    Case "N" : retval = TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES
                    Case "P" : retval = TALVINOR_Record_Type.RECORD_TYPE_POSITIONS
                    Case "S" : retval = TALVINOR_Record_Type.RECORD_TYPE_SENDOUTS
                End Select
            Catch
            End Try

            Return retval
        End Get
        Set(value As TALVINOR_Record_Type)
            Try
                ' Each record type maps to a one-letter code: companies C, candidates N, positions
                ' P, sendouts S.
                Select Case value
                    Case TALVINOR_Record_Type.RECORD_TYPE_COMPANIES
                        oAppointment.UserProperties.Add("PCRjumpcode", OlUserPropertyType.olText, True)
                        oAppointment.UserProperties("PCRjumpcode").Value = "C"
                    Case TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES
                        oAppointment.UserProperties.Add("PCRjumpcode", OlUserPropertyType.olText, True)
                        oAppointment.UserProperties("PCRjumpcode").Value = "N"
                    Case TALVINOR_Record_Type.RECORD_TYPE_POSITIONS
                        oAppointment.UserProperties.Add("PCRjumpcode", OlUserPropertyType.olText, True)
                        oAppointment.UserProperties("PCRjumpcode").Value = "P"
                    Case TALVINOR_Record_Type.RECORD_TYPE_SENDOUTS
                        oAppointment.UserProperties.Add("PCRjumpcode", OlUserPropertyType.olText, True)
                        oAppointment.UserProperties("PCRjumpcode").Value = "S"
                    Case Else
                        ' Any other value, including RECORD_TYPE_NONE, removes the code instead of
                        ' storing it; a failed lookup or Delete is swallowed silently so clearing
                        ' an already absent code does nothing.
                        Try : oAppointment.UserProperties("PCRjumpcode").Delete() : Catch : End Try
                End Select
            Catch
                Error_Logging.Log_Error("")
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Plain text pass-through for PCRjumpid, stored without validation.
    ''' </summary>
    Public Property Jump_Id As String
        Get
            Dim retval As String = ""

            Try
                retval = Property_Value(oAppointment.UserProperties, "PCRjumpid")
            Catch
                Error_Logging.Log_Error("")
            End Try

            Return retval
        End Get
        Set(value As String)
            Try
                oAppointment.UserProperties.Add("PCRjumpid", OlUserPropertyType.olText, True)
                oAppointment.UserProperties("PCRjumpid").Value = value
            Catch
                Error_Logging.Log_Error("")
            End Try
        End Set
    End Property

    Public Property Jump_CaId As String
        Get
            Dim retval As String = ""

            Try
                retval = Property_Value(oAppointment.UserProperties, "PCRjumpcaid")
            Catch
                Error_Logging.Log_Error("")
            End Try

            Return retval
        End Get
        Set(value As String)
            Try
                ' An empty value removes PCRjumpcaid rather than storing an empty string, which
                ' differs from the other text setters that always write.
                If value = "" Then
                    Dim oProp As UserProperty = oAppointment.UserProperties("PCRjumpcaid")
                    ' The Nothing check guards the Delete when the indexer returns no property
                    ' object.
                    If Not oProp Is Nothing Then oProp.Delete()
                Else
                    oAppointment.UserProperties.Add("PCRjumpcaid", OlUserPropertyType.olText, True)
                    oAppointment.UserProperties("PCRjumpcaid").Value = value
                End If
            Catch
                Error_Logging.Log_Error("")
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Plain text pass-through for PCRjumpdesc, always written even when empty.
    ''' </summary>
    Public Property Jump_Description As String
        Get
            Dim retval As String = ""

            Try
                retval = Property_Value(oAppointment.UserProperties, "PCRjumpdesc")
            Catch
                Error_Logging.Log_Error("")
            End Try

            Return retval
        End Get
        Set(value As String)
            Try
                oAppointment.UserProperties.Add("PCRjumpdesc", OlUserPropertyType.olText, True)
                oAppointment.UserProperties("PCRjumpdesc").Value = value
            Catch
                Error_Logging.Log_Error("")
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Raw access to PCRrolltype, the property that Rollup_Type interprets as a word code.
    ''' </summary>
    Public Property Rollup_Type_Raw As String
        Get
            Dim retval As String = ""

            Try
                retval = Property_Value(oAppointment.UserProperties, "PCRrolltype")
            Catch
                Error_Logging.Log_Error("")
            End Try

            Return retval
        End Get
        Set(value As String)
            Try
                oAppointment.UserProperties.Add("PCRrolltype", OlUserPropertyType.olText, True)
                oAppointment.UserProperties("PCRrolltype").Value = value
            Catch
                Error_Logging.Log_Error("")
            End Try
        End Set
    End Property

    Public Property Rollup_Type As TALVINOR_Record_Type
        Get
            Dim retval As TALVINOR_Record_Type = TALVINOR_Record_Type.RECORD_TYPE_NONE

            Try
                ' Rollup codes are whole words rather than letters; candidates are stored as
                ' "NAMES". Unrecognised or missing values give RECORD_TYPE_NONE.
                Select Case Property_Value(oAppointment.UserProperties, "PCRrolltype")
                    Case "COMPANIES" : retval = TALVINOR_Record_Type.RECORD_TYPE_COMPANIES
                    Case "NAMES" : retval = TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES
                    Case "POSITIONS" : retval = TALVINOR_Record_Type.RECORD_TYPE_POSITIONS
                End Select
            Catch
            End Try

            Return retval
        End Get
        Set(value As TALVINOR_Record_Type)
            Try
                ' Only companies, candidates and positions have codes here, so setting
                ' RECORD_TYPE_SENDOUTS falls into Case Else and deletes the stored rollup type.
                Select Case value
                    Case TALVINOR_Record_Type.RECORD_TYPE_COMPANIES
                        oAppointment.UserProperties.Add("PCRrolltype", OlUserPropertyType.olText, True)
                        oAppointment.UserProperties("PCRrolltype").Value = "COMPANIES"
                    Case TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES
                        oAppointment.UserProperties.Add("PCRrolltype", OlUserPropertyType.olText, True)
                        oAppointment.UserProperties("PCRrolltype").Value = "NAMES"
                    Case TALVINOR_Record_Type.RECORD_TYPE_POSITIONS
                        oAppointment.UserProperties.Add("PCRrolltype", OlUserPropertyType.olText, True)
                        oAppointment.UserProperties("PCRrolltype").Value = "POSITIONS"
                    Case Else
                        Try : oAppointment.UserProperties("PCRrolltype").Delete() : Catch : End Try
                End Select
            Catch
                Error_Logging.Log_Error("")
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Plain text pass-through for PCRrollcode.
    ''' </summary>
    Public Property Rollup_Code As String
        Get
            Dim retval As String = ""

            Try
                retval = Property_Value(oAppointment.UserProperties, "PCRrollcode")
            Catch
                Error_Logging.Log_Error("")
            End Try

            Return retval
        End Get
        Set(value As String)
            Try
                oAppointment.UserProperties.Add("PCRrollcode", OlUserPropertyType.olText, True)
                oAppointment.UserProperties("PCRrollcode").Value = value
            Catch
                Error_Logging.Log_Error("")
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Plain text pass-through for PCRrolldesc.
    ''' </summary>
    Public Property Rollup_Description As String
        Get
            Dim retval As String = ""

            Try
                retval = Property_Value(oAppointment.UserProperties, "PCRrolldesc")
            Catch
                Error_Logging.Log_Error("")
            End Try

            Return retval
        End Get
        Set(value As String)
            Try
                oAppointment.UserProperties.Add("PCRrolldesc", OlUserPropertyType.olText, True)
                oAppointment.UserProperties("PCRrolldesc").Value = value
            Catch
                Error_Logging.Log_Error("")
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Raw access to PCRplanrolltype, the property Planner_Rollup_Type interprets.
    ''' </summary>
    Public Property Planner_Rollup_Type_Raw As String
        Get
            Dim retval As String = ""

            Try
                retval = Property_Value(oAppointment.UserProperties, "PCRplanrolltype")
            Catch
                Error_Logging.Log_Error("")
            End Try

            Return retval
        End Get
        Set(value As String)
            Try
                oAppointment.UserProperties.Add("PCRplanrolltype", OlUserPropertyType.olText, True)
                oAppointment.UserProperties("PCRplanrolltype").Value = value
            Catch
                Error_Logging.Log_Error("")
            End Try
        End Set
    End Property
    ''' <summary>
    '''  (Planner Only) Sets or reads the planner rollup type of this item using the TALVINOR_Record_Type enumeration
    ''' </summary>
    Public Property Planner_Rollup_Type As TALVINOR_Record_Type
        Get
            Dim retval As TALVINOR_Record_Type = TALVINOR_Record_Type.RECORD_TYPE_NONE

            Try
                ' Only two words are recognised here; a stored "POSITIONS" reads back as
                ' RECORD_TYPE_NONE.
                Select Case Property_Value(oAppointment.UserProperties, "PCRplanrolltype")
                    Case "COMPANIES" : retval = TALVINOR_Record_Type.RECORD_TYPE_COMPANIES
                    Case "NAMES" : retval = TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES
                End Select
            Catch
            End Try

            Return retval
        End Get
        Set(value As TALVINOR_Record_Type)
            Try
                ' Positions and sendouts both fall to Case Else and delete the property, so for
                ' example setting RECORD_TYPE_POSITIONS leaves no planner rollup type stored.
                Select Case value
                    Case TALVINOR_Record_Type.RECORD_TYPE_COMPANIES
                        oAppointment.UserProperties.Add("PCRplanrolltype", OlUserPropertyType.olText, True)
                        oAppointment.UserProperties("PCRplanrolltype").Value = "COMPANIES"
                    Case TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES
                        oAppointment.UserProperties.Add("PCRplanrolltype", OlUserPropertyType.olText, True)
                        oAppointment.UserProperties("PCRplanrolltype").Value = "NAMES"
                    Case Else
                        Try : oAppointment.UserProperties("PCRplanrolltype").Delete() : Catch : End Try
                End Select
            Catch
                Error_Logging.Log_Error("")
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Plain text pass-through for PCRplanrollcode.
    ''' </summary>
    Public Property Planner_Rollup_Code As String
        Get
            Dim retval As String = ""

            Try
                retval = Property_Value(oAppointment.UserProperties, "PCRplanrollcode")
            Catch
                Error_Logging.Log_Error("")
            End Try

            Return retval
        End Get
        Set(value As String)
            Try
                oAppointment.UserProperties.Add("PCRplanrollcode", OlUserPropertyType.olText, True)
                oAppointment.UserProperties("PCRplanrollcode").Value = value
            Catch
                Error_Logging.Log_Error("")
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Returns True if the appointment is private
    ''' </summary>
    Public Property IsPrivate As Boolean
        Get
            Dim retval As Boolean = False

            Try
                ' Any sensitivity other than zero (olNormal) counts as private, so personal and
                ' confidential items also read as True.
                retval = CBool(IIf(oAppointment.Sensitivity <> 0, True, False))
            Catch
                Error_Logging.Log_Error("")
            End Try

            Return retval
        End Get
        Set(ByVal value As Boolean)
            Try
                If value = True Then
                    ' Only a normal item is raised to olPrivate; an item already marked personal
                    ' or confidential keeps its level. Failures in this setter are swallowed
                    ' without logging.
                    If oAppointment.Sensitivity = OlSensitivity.olNormal Then oAppointment.Sensitivity = OlSensitivity.olPrivate
                Else
                    ' Clearing always forces olNormal whatever the previous level was.
                    oAppointment.Sensitivity = OlSensitivity.olNormal
                End If
            Catch
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Treats the first entry of the item's comma-separated Categories string as the event type.
    ''' </summary>
    Public Property Event_Type As String
        Get
            Dim retval As String = ""

            Try
                retval = oAppointment.Categories
                ' For Categories "Interview, Urgent" the comma is at position 10, so Left takes 9
                ' characters and returns "Interview"; a single category with no comma is returned
                ' whole.
                Dim i As Integer = InStr(1, retval, ",")
                If i > 0 Then retval = Left(retval, i - 1)
            Catch
            End Try

            Return retval
        End Get
        Set(value As String)
            Try
                Try
                    ' The trimmed value is registered in the master category list of the MAPI
                    ' namespace; any failure of that registration is swallowed so the item's own
                    ' categories are still updated.
                    If Len(value) > 0 Then
                        value = value.Trim(Chr(10), Chr(13), Chr(9), " "c)
                        Globals.OlApp.GetNamespace("MAPI").Categories.Add(value)
                    End If
                Catch
                End Try

                ' The existing categories are split on ", ", and any entry equal to the new value
                ' is blanked so it is not listed twice.
                Dim catlist() As String = Split(oAppointment.Categories, ", ")
                For i As Integer = 0 To UBound(catlist)
                    If catlist(i) = value Then catlist(i) = ""
                Next

                ' With Categories "A, B, C" and value "B", the list becomes A, "", C, joins to "A,
                ' , C" and collapses to "A, C".
                Dim retstring As String = Replace(Join(catlist, ", "), ", , ", ", ")
                ' Blanking the first or last entry leaves a dangling separator, e.g. value "A"
                ' gives ", B, C", which is trimmed here to "B, C".
                If Left(retstring, 2) = ", " Then retstring = Mid(retstring, 3)
                If Right(retstring, 2) = ", " Then retstring = Left(retstring, Len(retstring) - 2)
                ' The new value is always placed first, so Event_Type reads it back; the example
                ' above ends as "B, A, C".
                oAppointment.Categories = value & If(Len(retstring) > 0, ", " & retstring, "")
            Catch
                Error_Logging.Log_Error("")
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Color belongs to the category in the master list, not to the item, so this reads and writes
    ''' the color of the category named by Event_Type, and setting it changes every item carrying
    ''' that category.
    ''' </summary>
    Public Property Color As String
        Get
            Dim retval As String = ""

            Try
                retval = Me.Event_Type
                ' An item with no categories returns "" without touching the category list; an
                ' Outlook color with no name in the converter also gives "".
                If Len(retval) > 0 Then retval = Convert_Outlook_Color_To_TALVINOR_Color(Globals.OlApp.GetNamespace("MAPI").Categories(retval).Color)
            Catch ex As System.Exception
                Error_Logging.Log_Error("")
            End Try

            Return retval
        End Get
        Set(value As String)
            Try
                Dim catname As String = ""
                Try
                    catname = Me.Event_Type
                    ' An unknown color name converts to olCategoryColorNone, so the category loses
                    ' its color rather than the write failing.
                    If Len(catname) > 0 Then Globals.OlApp.GetNamespace("MAPI").Categories(catname).Color = Convert_TALVINOR_Color_To_Outlook_Color(value)
                Catch ex As System.Exception
                    Error_Logging.Log_Error("")
                End Try
            Catch ex As System.Exception
                Error_Logging.Log_Error("")
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Maps a color name to an Outlook category color, matching after trimming whitespace and
    ''' lowercasing, so " Blue " and "blue" both give olCategoryColorDarkBlue.
    ''' </summary>
    Private Function Convert_TALVINOR_Color_To_Outlook_Color(colorname As String) As Outlook.OlCategoryColor
        Dim retval As Microsoft.Office.Interop.Outlook.OlCategoryColor

        Try
            Select Case LCase(colorname.Trim(Chr(10), Chr(13), Chr(9), " "c))
                Case "blue" : retval = Microsoft.Office.Interop.Outlook.OlCategoryColor.olCategoryColorDarkBlue
                Case "drab" : retval = Microsoft.Office.Interop.Outlook.OlCategoryColor.olCategoryColorOlive
                Case "gold" : retval = Microsoft.Office.Interop.Outlook.OlCategoryColor.olCategoryColorDarkYellow
                Case "gray" : retval = Microsoft.Office.Interop.Outlook.OlCategoryColor.olCategoryColorDarkGray
                Case "green" : retval = Microsoft.Office.Interop.Outlook.OlCategoryColor.olCategoryColorDarkGreen
                ' Both the short and long spellings are accepted here, while the reverse converter
                ' always returns the short form, e.g. "lavender" reads back as "lav".
                Case "lav", "lavender" : retval = Microsoft.Office.Interop.Outlook.OlCategoryColor.olCategoryColorPurple
                Case "ltblue", "lightblue" : retval = Microsoft.Office.Interop.Outlook.OlCategoryColor.olCategoryColorSteel
                Case "magent", "magenta" : retval = Microsoft.Office.Interop.Outlook.OlCategoryColor.olCategoryColorDarkMaroon
                Case "mauve" : retval = Microsoft.Office.Interop.Outlook.OlCategoryColor.olCategoryColorMaroon
                Case "mint" : retval = Microsoft.Office.Interop.Outlook.OlCategoryColor.olCategoryColorGreen
                Case "navy" : retval = Microsoft.Office.Interop.Outlook.OlCategoryColor.olCategoryColorBlack
                Case "olive" : retval = Microsoft.Office.Interop.Outlook.OlCategoryColor.olCategoryColorDarkOlive
                Case "orange" : retval = Microsoft.Office.Interop.Outlook.OlCategoryColor.olCategoryColorDarkPeach
                Case "peach" : retval = Microsoft.Office.Interop.Outlook.OlCategoryColor.olCategoryColorOrange
                Case "pink" : retval = Microsoft.Office.Interop.Outlook.OlCategoryColor.olCategoryColorRed
                Case "powder" : retval = Microsoft.Office.Interop.Outlook.OlCategoryColor.olCategoryColorTeal
                Case "purple" : retval = Microsoft.Office.Interop.Outlook.OlCategoryColor.olCategoryColorDarkPurple
                Case "red" : retval = Microsoft.Office.Interop.Outlook.OlCategoryColor.olCategoryColorDarkRed
                Case "taupe" : retval = Microsoft.Office.Interop.Outlook.OlCategoryColor.olCategoryColorGray
                Case "teal" : retval = Microsoft.Office.Interop.Outlook.OlCategoryColor.olCategoryColorDarkTeal
                Case "yellow" : retval = Outlook.OlCategoryColor.olCategoryColorYellow
                ' Unmatched names, including an empty string, give olCategoryColorNone; a Nothing
                ' name makes Trim throw, which the Catch turns into the same result.
                Case Else : retval = Outlook.OlCategoryColor.olCategoryColorNone
            End Select
        Catch
            Error_Logging.Log_Error("")
            retval = Outlook.OlCategoryColor.olCategoryColorNone
        End Try

        Return retval
    End Function

    ''' <summary>
    ''' Maps an Outlook category color back to a name; it handles more colors than the forward
    ''' converter produces, so some colors do not round-trip.
    ''' </summary>
    Private Function Convert_Outlook_Color_To_TALVINOR_Color(colorname As Outlook.OlCategoryColor) As String
        Dim retval As String

        Try
            Select Case colorname
                Case Outlook.OlCategoryColor.olCategoryColorDarkBlue : retval = "blue"
                Case Outlook.OlCategoryColor.olCategoryColorOlive : retval = "drab"
                Case Outlook.OlCategoryColor.olCategoryColorDarkYellow : retval = "gold"
                Case Outlook.OlCategoryColor.olCategoryColorDarkGray : retval = "gray"
                Case Outlook.OlCategoryColor.olCategoryColorDarkGreen : retval = "green"
                Case Outlook.OlCategoryColor.olCategoryColorPurple : retval = "lav"
                Case Outlook.OlCategoryColor.olCategoryColorSteel : retval = "ltblue"
                Case Outlook.OlCategoryColor.olCategoryColorDarkMaroon : retval = "magent"
                Case Outlook.OlCategoryColor.olCategoryColorMaroon : retval = "mauve"
                Case Outlook.OlCategoryColor.olCategoryColorGreen : retval = "mint"
                Case Outlook.OlCategoryColor.olCategoryColorBlack : retval = "navy"
                Case Outlook.OlCategoryColor.olCategoryColorDarkOlive : retval = "olive"
                Case Outlook.OlCategoryColor.olCategoryColorDarkPeach : retval = "orange"
                Case Outlook.OlCategoryColor.olCategoryColorOrange : retval = "peach"
                Case Outlook.OlCategoryColor.olCategoryColorRed : retval = "pink"
                Case Outlook.OlCategoryColor.olCategoryColorTeal : retval = "powder"
                Case Outlook.OlCategoryColor.olCategoryColorDarkPurple : retval = "purple"
                Case Outlook.OlCategoryColor.olCategoryColorDarkRed : retval = "red"
                Case Outlook.OlCategoryColor.olCategoryColorGray : retval = "taupe"
                Case Outlook.OlCategoryColor.olCategoryColorDarkTeal : retval = "teal"
                Case Outlook.OlCategoryColor.olCategoryColorYellow : retval = "yellow"
                ' These four extra colors reuse existing names, so for example olCategoryColorBlue
                ' reads as "ltblue", and writing "ltblue" back stores olCategoryColorSteel
                ' instead.
                Case Outlook.OlCategoryColor.olCategoryColorPeach : retval = "peach"
                Case Outlook.OlCategoryColor.olCategoryColorBlue : retval = "ltblue"
                Case Outlook.OlCategoryColor.olCategoryColorDarkSteel : retval = "navy"
                Case Outlook.OlCategoryColor.olCategoryColorDarkOrange : retval = "orange"
                ' Any color without a name here, including olCategoryColorNone, becomes an empty
                ' string, the same value Color returns for an item without categories.
                Case Else : retval = ""
            End Select
        Catch
            Error_Logging.Log_Error("")
            retval = ""
        End Try

        Return retval
    End Function

#Region " ************************= CLASS TERMINATION SECTION =************************ "
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The release runs whether or not disposing is True, and disposedValue stops a second
        ' Dispose call from releasing the same reference again.
        If Not Me.disposedValue Then
            If disposing Then
            End If

            Try
                ' Release failures are logged and disposal still completes, so disposedValue is
                ' set even if ReleaseComWrapper throws.
                Extensions.ReleaseComWrapper(oAppointment)
            Catch
                Error_Logging.Log_Error("")
            End Try
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        ' Tells the runtime this object needs no finalization after an explicit Dispose.
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class

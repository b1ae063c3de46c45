' Holds one appointment for XML exchange in the urn:PCRAPI namespace, with elements written
' unqualified in the fixed Order 0 to 7. Each property is backed by a private field, and its
' setter stores the value and then raises PropertyChanged with that property's name, so a bound
' view can refresh after any assignment. Two fields start with non-zero defaults.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Xml.Schema
Imports System.Xml.Serialization


Namespace PCRAPI

    ''' <summary>
    ''' Appointment Daten
    ''' </summary>
    <Serializable(), GeneratedCode("System.Xml", "4.8.4084.0"), DebuggerStepThrough(), DesignerCategory("code"), XmlType([Namespace]:="urn:PCRAPI")>
    Public Class AppointmentItem
        Implements INotifyPropertyChanged

        Private beginDateTimeField As Date

        ''' <summary>
        ''' Starts at 30, so XmlSerializer keeps 30 when the Duration element is missing from the
        ''' input, because it only calls setters for elements it finds.
        ''' </summary>
        Private durationField As Integer = 30

        Private summaryField As String

        Private descriptionField As String

        Private alarmField As Boolean

        ''' <summary>
        ''' Defaults to 5 and is stored whether or not Alarm is True, since no code here links the
        ''' two values.
        ''' </summary>
        Private alarmMinutesBeforehandField As Integer = 5

        Private linkRecordTypeField As TALVINORRecordType

        Private linkRecordIdField As String

        ' Begin Datum/Zeit
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=0)>
        Public Property BeginDateTime As Date
            Get
                Return beginDateTimeField
            End Get
            Set(value As Date)
                beginDateTimeField = value
                ' The event fires after the field is stored, so handlers reading the property see
                ' the new value; it fires on every assignment, even the same value and during
                ' deserialization.
                RaisePropertyChanged("BeginDateTime")
            End Set
        End Property

        ' Dauer
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=1)>
        Public Property Duration As Integer
            Get
                Return durationField
            End Get
            Set(value As Integer)
                durationField = value
                RaisePropertyChanged("Duration")
            End Set
        End Property

        ' Betreff
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=2)>
        Public Property Summary As String
            Get
                Return summaryField
            End Get
            Set(value As String)
                summaryField = value
                RaisePropertyChanged("Summary")
            End Set
        End Property

        ' Inhalt
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=3)>
        Public Property Description As String
            Get
                Return descriptionField
            End Get
            Set(value As String)
                descriptionField = value
                RaisePropertyChanged("Description")
            End Set
        End Property

        ' Erinnern
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=4)>
        Public Property Alarm As Boolean
            Get
                Return alarmField
            End Get
            Set(value As Boolean)
                alarmField = value
                RaisePropertyChanged("Alarm")
            End Set
        End Property

        ' m Minuten vor Termin
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=5)>
        Public Property AlarmMinutesBeforehand As Integer
            Get
                Return alarmMinutesBeforehandField
            End Get
            Set(value As Integer)
                alarmMinutesBeforehandField = value
                RaisePropertyChanged("AlarmMinutesBeforehand")
            End Set
        End Property

        ' Verknüpften Datensatz
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=6)>
        Public Property LinkRecordType As TALVINORRecordType
            Get
                Return linkRecordTypeField
            End Get
            Set(value As TALVINORRecordType)
                linkRecordTypeField = value
                RaisePropertyChanged("LinkRecordType")
            End Set
        End Property

        ''' <summary>
        ''' Order 7 makes this the last element; XmlSerializer writes and expects elements in these
        ''' Order values, so changing any of them changes the XML layout.
        ''' </summary>
        <XmlElement(Form:=XmlSchemaForm.Unqualified, Order:=7)>
        Public Property LinkRecordId As String
            Get
                Return linkRecordIdField
            End Get
            Set(value As String)
                linkRecordIdField = value
                RaisePropertyChanged("LinkRecordId")
            End Set
        End Property

        ''' <summary>
        ''' Raised by RaisePropertyChanged from every property setter, once per assignment.
        ''' </summary>
        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' The name is passed as a literal string, so renaming a property means updating its string
        ''' too, or listeners get a name that matches no property; with no handlers attached,
        ''' RaiseEvent does nothing.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub

    End Class

End Namespace

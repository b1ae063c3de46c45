' Declares the private state of one communication item: identifiers, category, direction, read
' flag and date, subject and content, sender and recipient, SMS status, e-mail priority and
' appointment details. The class is partial, so these fields belong to the same type as the SMS
' receipt phone and message fields. Strings and persons start as Nothing, flags as False and
' numbers as 0.
Namespace PCRAPI

    Partial Public Class TALVINORCommunicationItem

        ' Properties
        Private _outlookId As String
        Private _communicationTypeName As String
        Private _talvinorRecId As String
        Private _talvinorPrimRecID As String
        Private _category As String
        Private _tag As String
        Private _accountIdentification As String
        Private _cstReason As Integer
        ''' <summary>
        ''' _direction starts as TALVINOR_AKTIMOD_UNKNOWN (0) until assigned.
        ''' </summary>
        Private _direction As TALVINORActivityDirection
        Private _readed As Boolean
        Private _communicationdate As Date
        Private _psta As String
        Private _subject As String
        Private _content As String
        Private _text As String
        Private _linkRecordID As String

        Private _attachments As String

        Private _sender As TALVINORPerson
        Private _recipient As TALVINORPerson

        Private _smsStatus As TALVINORSmsStatus

        Private _emailPriority As Integer
        Private _appointmentLocation As String
        Private _appointmentBody As String
        ''' <summary>
        ''' Start and end are stored independently, and both stay Date.MinValue until assigned.
        ''' </summary>
        Private _appointmentStartDate As Date
        Private _appointmentEndDate As Date
        Private _resendAppointment As Boolean
        Private _appointmentBeforeHand As Integer

    End Class

End Namespace

''' <summary>
''' Serializable value type carrying one email through post-processing: the profile, action and
''' direction, the linked record and rollup details, and the message's addresses, body, UID,
''' campaign and raw headers. ToString returns only PCRID, so lists and debuggers show it by that
''' identifier.
''' </summary>
<System.Serializable()> Structure EMAIL_POST_PROCESS

    Public Profile As String
    Public PCRID As String
    Public Action As Structures.ePOST_PROCESSING
    Public Direction As MailComposer.eMAIL_DIRECTION
    Public Record_Type As Structures.TALVINOR_Record_Type
    Public Record_Id As String
    Public Record_Email As String
    Public Rollup_List As String
    Public Rollup_Code As String
    Public ReceivedTime As System.DateTime
    Public Subject As String
    Public Body As String
    Public From As String
    Public [To] As String
    Public CC As String
    Public BCC As String
    Public UID As String
    Public CampaignID As String
    Public Headers As String

    Public Overrides Function ToString() As String
        Return PCRID
    End Function
End Structure

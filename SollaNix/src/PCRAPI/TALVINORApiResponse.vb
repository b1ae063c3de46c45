' Holds the result of an API call: a status code, an error flag with its message, and the returned
' records. Each record is a TALVINORCompleteDataset carrying its ID, its record type and one field
' for each kind of data item.
Namespace PCRAPI

    Public Class TALVINORApiResponse
        Public Status As Integer
        Public IsError As Boolean
        Public ErrorMessage As String
        ''' <summary>
        ''' Stays Nothing until an array is assigned, so code reading it must check for Nothing
        ''' before looping.
        ''' </summary>
        Public Records As TALVINORCompleteDataset()
    End Class

    ''' <summary>
    ''' Which of these data fields are filled depends on the code that fills the object, not on this
    ''' class.
    ''' </summary>
    Public Class TALVINORCompleteDataset
        Public TALVINORRecordID As String
        Public RecordType As TALVINORRecordType
        Public Person As TALVINORPerson
        Public Group As TALVINORGroup
        Public Activity As TALVINORActivity
        Public SalesActivity As TALVINORSalesActivity
        Public EventCampaign As TALVINOREvent
        Public Opportunity As TALVINOROpportunity
        Public OpportunityStep As TALVINOROpportunityStep
        Public CatalogAssignment As TALVINORCatalogAssignment
        Public CatalogItem As TALVINORCatalogItem
        Public Address As TALVINORAddress
        Public Contact As TALVINORContact
        ''' <summary>
        ''' Veranstaltung and EventCampaign share the type TALVINOREvent and are independent fields.
        ''' </summary>
        Public Veranstaltung As TALVINOREvent
        Public News As TALVINORNews
        Public Transactionposition As TALVINORTransactionposition
    End Class
End Namespace

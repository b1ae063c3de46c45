Namespace PCRAPI
    Partial Public Class TALVINORCommunicationItem

        ' Properties
        Private _receiptphone As String
        ''' <summary>
        ''' Both SMS fields are Nothing until set. They belong to the same partial
        ''' TALVINORCommunicationItem.
        ''' </summary>
        Private _smsmessage As String

    End Class


End Namespace

Namespace PCRAPI

    ' The two types the TALVINOR* data classes name for their address and SMS status fields. No
    ' code sets or reads those fields, so the types carry no members.
    Public Class TALVINORAddress
    End Class

    Public Class TALVINORSmsStatus
    End Class

End Namespace

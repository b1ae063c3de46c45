Namespace PCRAPI

    ''' <summary>
    ''' Person and Contact differ only by Firma. In both, Adresse is Nothing until assigned.
    ''' </summary>
    Public Class TALVINORPerson

        Public Firma As String
        Public Vorname As String
        Public Name As String
        Public Anrede As String
        Public Adresse As TALVINORAddress
    End Class


    Public Class TALVINORContact

        Public Vorname As String
        Public Name As String
        Public Anrede As String
        Public Adresse As TALVINORAddress
    End Class

    Public Class TALVINORGroup
        Public Linkname As String
        Public Gruppenname As String
    End Class

    Public Class TALVINORActivity
        Public Titel As String
        Public Art As String
    End Class

    Public Class TALVINORSalesActivity
        Public Titel As String
        Public Art As String
    End Class

    Public Class TALVINOREvent
        Public Titel As String
        Public Ort As String
        Public Gruppe As String
    End Class

    ''' <summary>
    ''' TALVINOROpportunity, TALVINOROpportunityStep, TALVINORCatalogAssignment and TALVINORCatalogItem declare the same
    ''' two fields. They are still separate types, so one cannot stand in for another.
    ''' </summary>
    Public Class TALVINOROpportunity
        Public Vetrieb As String
        Public Zweck As String
    End Class

    Public Class TALVINOROpportunityStep
        Public Vetrieb As String
        Public Zweck As String
    End Class

    Public Class TALVINORCatalogAssignment
        Public Vetrieb As String
        Public Zweck As String
    End Class

    Public Class TALVINORCatalogItem
        Public Vetrieb As String
        Public Zweck As String
    End Class

    ''' <summary>
    ''' TALVINORNews and TALVINORTransactionposition declare no members, so they carry no data in
    ''' TALVINORCompleteDataset.
    ''' </summary>
    Public Class TALVINORNews

    End Class

    Public Class TALVINORTransactionposition

    End Class


End Namespace

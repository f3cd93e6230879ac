Namespace Cylaza.Mediware.CAS.Core
    ' A credit-bill collection receipt.
    Public Class DietaryCrBillCollectionDto
        Public Property PT_NO As String
        Public Property PRC_TYPE As String
        Public Property CU_CODE As String
        Public Property PRN_AMOUNT As Decimal
        Public Property OU_CODE As String
        Public Property FINYEAR As String
    End Class

    ' What a receipt collected on one credit bill.
    Public Class DietaryCrBillCollectionDetlDto
        Public Property CMC_SLNO As Integer
        Public Property PRN_AMOUNT As Decimal
    End Class
End Namespace

Namespace CVPS_Objects.DESIGNAHandler

    ''' <summary>
    ''' One item of a PrebookingExtra: what was booked, how many, and the amounts (gross, GST, prepaid).
    ''' </summary>
    <Serializable()>
    Public Class PrebookingExtraItem
        Public Property ExtraItem_Code As String
        Public Property ExtraItem_Name As String
        Public Property ExtraItem_ProviderCode As String
        Public Property ExtraItem_DeliveryStatus As Integer
        Public Property Quantity As Integer
        Public Property Amount_Gross As Decimal
        Public Property Amount_GST As Decimal
        Public Property AmountPrepaid_Gross As Decimal
        Public Property AmountPrepaid_GST As Decimal
        Public Property Rate_GST As Decimal
        Public Property Revenue_Code As String
    End Class

End Namespace

' Holds a fee result: decimal totals alongside string fields for taxes, discounts, TotalDiscounts
' and PaidUntil, plus an error slot and two status flags.
Namespace CVPS_Objects

    <System.Serializable()> Public Class JSONResult

        Public [error] As String
        Public TotalFee As Decimal
        Public ParkingFee As Decimal
        Public Taxes As String
        Public TotalTaxes As Decimal
        Public Discounts As String
        Public TotalDiscounts As String
        Public PaidUntil As String
        Public IsCurrentlyParked As Boolean
        Public CompAllRevenue As Boolean

    End Class
End Namespace

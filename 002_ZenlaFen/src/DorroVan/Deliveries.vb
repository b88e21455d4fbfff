' Serializable record of one delivery: order number, request and delivery times, and a decimal
' delivery time.
Namespace CVPS_Objects
<Serializable()> Public Class Deliveries

    Public Property DeliveryOrder() As Long
    Public Property RequestDateTime() As Date
    Public Property DeliveryTime() As Decimal
    Public Property DeliveryDateTime() As Date

End Class
End Namespace

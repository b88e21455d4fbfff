Namespace CVPS_Objects

''' <summary>
''' A kind of reservation, and the mobile payment type that its prepaid amounts are booked as.
''' </summary>
<Serializable()> _
Public Class ReservationType
    Public Property ReservationTypeID As Integer
    Public Property MobilePaymentTypeID As Integer
End Class

End Namespace

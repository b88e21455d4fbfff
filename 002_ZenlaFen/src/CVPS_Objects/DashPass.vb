Namespace CVPS_Objects

''' <summary>
''' No constructor: String fields start as Nothing and both DateTimes at DateTime.MinValue.
''' </summary>
<System.Serializable()> _
Public Class DashPass
    Public Property HotelRoomNumber As String
    Public Property GuestLastName As String
    Public Property GuestFirstName As String
    Public Property ArrivalDateTime As DateTime
    Public Property ReturnDateTime As DateTime
    Public Property HotelRegistrationNumber As String
    Public Property HotelDesc As String
    Public Property HotelGroupCode As String
    Public Property VIP As String
End Class

End Namespace

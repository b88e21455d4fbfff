' Serializable record of a pending vehicle request: ticket, request time and location, parked
' space and area, and minutes waited.
Namespace CVPS_Objects
<Serializable()> Public Class PendingVehicleRequests
    Public Property TicketNumber() As String
    Public Property RequestDateTime() As Date
    Public Property RequestLocationID() As Integer
    Public Property RequestLocation() As String
    Public Property ParkedSpace() As String
    Public Property ParkedAreaID() As Integer
    Public Property ParkedArea() As String
    Public Property WaitMinutes() As Integer
End Class
End Namespace

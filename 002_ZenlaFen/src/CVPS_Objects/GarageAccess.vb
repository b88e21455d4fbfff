' Serializable log entry for one garage access attempt, holding the device ID, employee number and
' ticket number with its time, a success flag and a message.
Namespace CVPS_Objects
<System.Serializable()>
Public Class GarageAccess

    Public Property GarageAccessID As Integer
    Public Property DeviceID As Integer
    Public Property EmployeeNumber As String
    Public Property TicketNumber As String
    Public Property GarageAccessDateTime As DateTime
    Public Property IsSuccess As Boolean
    Public Property Message As String
End Class
End Namespace

' Serializable record of one user's login and logout times on one device.
Namespace CVPS_Objects

<Serializable()> _
Public Class LogInOut
    Public Property UserID As Integer
    Public Property DeviceID As Integer
    Public Property LogInDateTime As Date
    Public Property LogOutDateTime As Date
End Class
End Namespace

' Serializable lookup record pairing a service status ID with its description.
Namespace CVPS_Objects

<Serializable()> _
Public Class ServiceStatus

    Public Property ServiceStatusID As Integer

    Public Property ServiceStatusDesc As String
End Class
End Namespace

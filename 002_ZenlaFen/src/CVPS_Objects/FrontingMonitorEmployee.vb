' Text-only version of FrontingEmployee's fields, not marked Serializable, whose counts, IDs and
' UpdateDate are strings that any arithmetic or date logic must parse first.
Namespace CVPS_Objects
Public Class FrontingMonitorEmployee

    Public Property EmployeeID As String
    Public Property EmployeeName As String
    Public Property EmployeeNumber As String
    Public Property AreaID As String
    Public Property AreaDesc As String
    Public Property Parks As String
    Public Property Pulls As String
    Public Property Status As String
    Public Property UpdateDate As String
    Public Property Balance As String

End Class
End Namespace

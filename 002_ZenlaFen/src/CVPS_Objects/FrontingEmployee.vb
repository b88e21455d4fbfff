' Serializable status record for one employee in a fronting area, with park and pull counts, a
' balance, a status text and the time it was last updated.
Namespace CVPS_Objects
<System.Serializable()> _
Public Class FrontingEmployee
    
    Public Property EmployeeID As Integer
    Public Property EmployeeName As String
    Public Property EmployeeNumber As String
    Public Property AreaID As Integer
    Public Property AreaDesc As String
    Public Property Parks As Integer
    Public Property Pulls As Integer
    Public Property Status As String
    Public Property UpdateDate As DateTime
    Public Property Balance As Integer

End Class

End Namespace

' Serializable pairing of an employee ID with free-text device notes.
Namespace CVPS_Objects

<Serializable()> _
Public Class DeviceNotes
    Public Property EmployeeID As Integer
    Public Property DeviceNotes As String
End Class
End Namespace

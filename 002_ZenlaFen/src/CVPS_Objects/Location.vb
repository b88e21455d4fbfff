' Serializable location record. Description, code, color and printer are stored as strings, and
' the hotel and group-area links as integer IDs.
Namespace CVPS_Objects

<Serializable()> _
Public Class Location
    Public Property LocationID As Integer
    Public Property LocationDesc As String
    Public Property LocationCode As String
    Public Property LocationColor As String
    Public Property LocationPrinter As String
    Public Property HotelID As Integer
    Public Property GroupArea As Integer

End Class
End Namespace

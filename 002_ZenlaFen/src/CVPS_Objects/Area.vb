' Serializable record of one parking area's capacity and occupancy, with occupied counts split
' into Self and Valet groups by customer category, plus nesting fields. It holds values only and
' has no logic.
Namespace CVPS_Objects

<Serializable()> _
Public Class Area
    Public Property AreaID As Integer
    Public Property AreaDesc As String
    Public Property TotalSpaces As Integer
    Public Property TotalOccupied As Integer
    Public Property IsNestedArea As Boolean
    ''' <summary>
    ''' Links a nested area to its parent by ID. The class does not tie this to IsNestedArea, so
    ''' callers must keep the two consistent.
    ''' </summary>
    Public Property NestParentAreaID As Integer
    Public Property AreaCode As String
    Public Property SelfMonthlyOccupied As Integer
    Public Property SelfHotelOccupied As Integer
    Public Property SelfTransientOccupied As Integer
    Public Property SelfOtherOccupied As Integer
    Public Property ValetMonthlyOccupied As Integer
    Public Property ValetHotelOccupied As Integer
    Public Property ValetTransientOccupied As Integer

End Class
End Namespace

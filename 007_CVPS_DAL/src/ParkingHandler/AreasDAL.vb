Namespace ParkingHandler

    ''' <summary>
    ''' The parking areas: their spots (table AreaSpot) and the open tickets parked in them.
    ''' </summary>
    Public Class AreasDAL
        Inherits GenericDALv2(Of Area)

        ''' <summary>
        ''' The area AreaID with TotalSpaces (its spots) and TotalOccupied (its open tickets), or Nothing when it has
        ''' no spots.
        ''' </summary>
        Public Function RetrieveAreaOccupancy(AreaID As Integer, Optional ConnectionString As String = "") As Area
            Return GetItemFromCommand(ParkingSql.Command("SELECT s.AreaID, MAX(s.AreaDesc) AS AreaDesc, COUNT(*) AS TotalSpaces, " &
                "(SELECT COUNT(*) FROM TicketInformation t WHERE t.AreaID = @AreaID AND " & ValetHandler.TicketsDAL.IsOpen & " AND " & ValetHandler.TicketsDAL.Latest & ") AS TotalOccupied " &
                "FROM AreaSpot s WHERE s.AreaID = @AreaID GROUP BY s.AreaID", Nothing, "@AreaID", AreaID), ConnectionString)
        End Function

    End Class

End Namespace

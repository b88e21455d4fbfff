Namespace ParkingHandler

    ''' <summary>
    ''' The parking spots of the areas (table AreaSpot).
    ''' </summary>
    Public Class AreaSpotsDAL
        Inherits GenericDALv2(Of AreaSpot)

        ''' <summary>
        ''' Sets the status of the spot SpotNumber of the area AreaID. Returns whether the spot was found.
        ''' </summary>
        Public Function UpdateAreaSpotStatusBySpotNumber(Status As Integer, SpotNumber As String, AreaID As Integer, UserName As String) As Boolean
            Dim cmd As SqlCommand = ParkingSql.Command("UPDATE AreaSpot SET Status = @Status WHERE SpotNumber = @SpotNumber AND AreaID = @AreaID", Nothing,
                                                       "@Status", Status, "@SpotNumber", SpotNumber, "@AreaID", AreaID)
            Return GetValueNonQueryFromCommand(cmd, "") <> "0"
        End Function

    End Class

End Namespace

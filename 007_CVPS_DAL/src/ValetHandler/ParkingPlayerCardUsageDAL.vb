Namespace ValetHandler

    ''' <summary>
    ''' The uses of player cards on tickets, at arrival or request (table ParkingPlayercardUsage).
    ''' </summary>
    Public Class ParkingPlayerCardUsageDAL
        Inherits GenericDALv2(Of ParkingPlayercardUsage)

        ''' <summary>Adds the use and returns it as stored, with its new ParkingPlayerCardUsageID (also set on it).</summary>
        Public Function AddParkingPlayerCardUsageAndRetrieve(Usage As ParkingPlayercardUsage, Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As ParkingPlayercardUsage
            SetId(Usage, "ParkingPlayerCardUsageID", GetValueFromCommand(SaveCommand(Usage, "ParkingPlayercardUsage", "ParkingPlayerCardUsageID", Enums.Actions.Insert, New Dictionary(Of String, Object), conn), ConnectionString))
            Dim cmd As New SqlCommand("SELECT u.* FROM ParkingPlayercardUsage u WHERE u.ParkingPlayerCardUsageID = @ID") With {.Connection = conn}
            cmd.Parameters.AddWithValue("@ID", Usage.ParkingPlayerCardUsageID)
            Return GetItemFromCommand(cmd, ConnectionString)
        End Function

    End Class

End Namespace

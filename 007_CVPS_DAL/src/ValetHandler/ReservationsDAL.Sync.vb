Namespace ValetHandler

    ' The members of ReservationsDAL that the sync service calls (the class is declared in ReservationsDAL.vb).
    Partial Public Class ReservationsDAL

        ''' <summary>
        ''' The lot's reservations that it has not taken yet (Sync not set).
        ''' </summary>
        Public Function RetrieveReservationsByLotID(LotID As String, Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As DataSet
            Dim cmd As New SqlCommand("SELECT r.* FROM Reservation r WHERE r.LotID = @LotID AND r.Sync = @Sync ORDER BY r.ReservationID") With {.Connection = conn}
            cmd.Parameters.AddWithValue("@LotID", LotID)
            cmd.Parameters.AddWithValue("@Sync", False)
            Return GetDataSetFromCommand(cmd, ConnectionString)
        End Function

        ''' <summary>
        ''' Marks the reservation as taken by its lot; ReservationsProcessing gets the number of reservations marked.
        ''' </summary>
        Public Function UpdateReservationsWithSync(ReservationsID As Long, ByRef ReservationsProcessing As Integer, Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As Boolean
            Dim cmd As New SqlCommand("UPDATE Reservation SET Sync = @Sync WHERE ReservationID = @ReservationID") With {.Connection = conn}
            cmd.Parameters.AddWithValue("@Sync", True)
            cmd.Parameters.AddWithValue("@ReservationID", ReservationsID)
            ReservationsProcessing = CInt(GetValueNonQueryFromCommand(cmd, ConnectionString))
            Return ReservationsProcessing > 0
        End Function

    End Class

End Namespace

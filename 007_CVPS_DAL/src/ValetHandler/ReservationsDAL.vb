Namespace ValetHandler

    ''' <summary>
    ''' Reservations (table Reservation). The members that the sync service calls are in ReservationsDAL.Sync.vb.
    ''' </summary>
    Partial Public Class ReservationsDAL
        Inherits GenericDALv2(Of Reservation)

        ''' <summary>The reservation ReservationID (0 or less: any) with the number ReservationNumber ("": any). Unused is not read.</summary>
        Public Function RetrieveReservations(ReservationID As Long, ReservationNumber As String, Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "", Optional Unused As String = "") As List(Of Reservation)
            Dim cmd As New SqlCommand("SELECT r.* FROM Reservation r WHERE (@ReservationID <= 0 OR r.ReservationID = @ReservationID) AND (@ReservationNumber = '' OR r.ReservationNumber = @ReservationNumber) " &
                                      "ORDER BY r.ReservationID") With {.Connection = conn}
            cmd.Parameters.AddWithValue("@ReservationID", ReservationID)
            cmd.Parameters.AddWithValue("@ReservationNumber", If(ReservationNumber, ""))
            Return GetListFromCommand(cmd, ConnectionString)
        End Function

        ''' <summary>The latest reservation with the bar code, or Nothing.</summary>
        Public Function RetrieveReservationByBarcode(BarCode As String, Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As Reservation
            Dim cmd As New SqlCommand("SELECT r.* FROM Reservation r WHERE r.BarCode = @BarCode ORDER BY r.ReservationID DESC") With {.Connection = conn}
            cmd.Parameters.AddWithValue("@BarCode", If(BarCode, ""))
            Return GetItemFromCommand(cmd, ConnectionString)
        End Function

        ''' <summary>
        ''' Insert adds the reservation (CreatedBy UserName; its ReservationID gets the new id), Update writes it by its
        ''' ReservationID, Delete removes it. ErrorMessage says why nothing was written. Unused is not read. Returns whether
        ''' a row was written.
        ''' </summary>
        Public Function AddUpdateOrDeleteReservationLocal(Reservation As Reservation, Action As Enums.Actions, UserName As String, ByRef ErrorMessage As String, Optional Unused As Object = Nothing,
                                                          Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As Boolean
            If Action = Enums.Actions.Insert Then Reservation.CreatedBy = UserName
            Dim cmd As SqlCommand = SaveCommand(Reservation, "Reservation", "ReservationID", Action, New Dictionary(Of String, Object), conn)
            Dim written As Boolean
            If Action = Enums.Actions.Insert Then
                SetId(Reservation, "ReservationID", GetValueFromCommand(cmd, ConnectionString))
                written = Reservation.ReservationID > 0
            Else
                written = GetValueNonQueryFromCommand(cmd, ConnectionString) <> "0"
            End If
            ErrorMessage = If(written, String.Empty, "The reservation was not found.")
            Return written
        End Function

    End Class

End Namespace

Namespace ValetHandler

    ''' <summary>
    ''' Reservation types (table ReservationType, with the ServiceVendorID of the reservation service that books them).
    ''' </summary>
    Public Class ReservationTypeDAL
        Inherits GenericDALv2(Of ReservationType)

        ''' <summary>The reservation type ReservationTypeID, or Nothing.</summary>
        Public Function RetrieveReservationTypeByTypeID(ReservationTypeID As Integer, Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As ReservationType
            Dim cmd As New SqlCommand("SELECT r.* FROM ReservationType r WHERE r.ReservationTypeID = @ReservationTypeID") With {.Connection = conn}
            cmd.Parameters.AddWithValue("@ReservationTypeID", ReservationTypeID)
            Return GetItemFromCommand(cmd, ConnectionString)
        End Function

        ''' <summary>The reservation type of the service vendor ServiceVendorID, or Nothing.</summary>
        Public Function RetrieveReservationTypeByServiceVendorID(ServiceVendorID As Integer?, Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As ReservationType
            Dim cmd As New SqlCommand("SELECT r.* FROM ReservationType r WHERE r.ServiceVendorID = @ServiceVendorID ORDER BY r.ReservationTypeID") With {.Connection = conn}
            cmd.Parameters.AddWithValue("@ServiceVendorID", If(ServiceVendorID.HasValue, CObj(ServiceVendorID.Value), DBNull.Value))
            Return GetItemFromCommand(cmd, ConnectionString)
        End Function

    End Class

End Namespace

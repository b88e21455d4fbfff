Namespace ParkingHandler

    ''' <summary>
    ''' Frequent-parker points earned by the lot's tickets (table FrequentParkerActivity); the sync service's
    ''' member is in FrequentParkerDAL.Sync.vb.
    ''' </summary>
    Partial Public Class FrequentParkerDAL
        Inherits GenericDALv2(Of FrequentParkerActivity)

        ''' <summary>
        ''' Fills dt with the activities that match FrequentParkerActivityID, ParkingTransID, TicketNumber and
        ''' MasterDriverID (0 or "": any). Returns True once read.
        ''' </summary>
        Public Function RetrieveFrequentParkerActivity(FrequentParkerActivityID As Long, ParkingTransID As Long, TicketNumber As String, MasterDriverID As Long, conn As SqlConnection, ConnectionString As String, ByRef dt As DataTable) As Boolean
            Dim cmd As SqlCommand = ParkingSql.Command("SELECT t.* FROM FrequentParkerActivity t WHERE (@FrequentParkerActivityID <= 0 OR t.FrequentParkerActivityID = @FrequentParkerActivityID) " &
                                                       "AND (@ParkingTransID <= 0 OR t.ParkingTransID = @ParkingTransID) AND (COALESCE(@TicketNumber, '') = '' OR t.TicketNumber = @TicketNumber) " &
                                                       "AND (@MasterDriverID <= 0 OR t.MasterDriverID = @MasterDriverID) ORDER BY t.FrequentParkerActivityID", conn,
                                                       "@FrequentParkerActivityID", FrequentParkerActivityID, "@ParkingTransID", ParkingTransID, "@TicketNumber", TicketNumber, "@MasterDriverID", MasterDriverID)
            dt = GetDataSetFromCommand(cmd, ConnectionString).Tables(0)
            Return True
        End Function

    End Class

End Namespace

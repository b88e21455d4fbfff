Namespace ParkingHandler

    ''' <summary>
    ''' The taxes of tickets and hotel postings (table TicketTaxesInformation, by ParkingTransID or PostingID).
    ''' </summary>
    Public Class TaxesDAL
        Inherits GenericDALv2(Of TicketTaxesInformation)

        ''' <summary>
        ''' The taxes of the posting PostingID, in ApplyOrder.
        ''' </summary>
        Public Function RetrievePostingTaxes(PostingID As Long, ConnectionString As String) As List(Of TicketTaxesInformation)
            Return GetListFromCommand(ParkingSql.Command("SELECT t.TaxID, t.TaxDesc, t.Amount, t.ApplyOrder FROM TicketTaxesInformation t WHERE t.PostingID = @PostingID ORDER BY t.ApplyOrder, t.TaxID", Nothing,
                                                         "@PostingID", PostingID), ConnectionString)
        End Function

        ''' <summary>
        ''' Makes Taxes the taxes of the ticket ParkingTransID.
        ''' </summary>
        Public Sub UpdateTicketTaxes(ParkingTransID As Long, Taxes As List(Of TicketTaxesInformation), Optional ConnectionString As String = "")
            GetValueNonQueryFromCommand(ParkingSql.TaxRows("ParkingTransID", ParkingTransID, Taxes, Nothing), ConnectionString)
        End Sub

    End Class

End Namespace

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

        ''' <summary>
        ''' The taxes paid with the payments of the ticket TicketNumber made on its current visit up to PaidDateTime (its active cash, card
        ''' and mobile payments and its player-card payments), one row per TaxID with the amounts added up.
        ''' </summary>
        Public Function RetrievePrepaidTaxes(TicketNumber As String, PaidDateTime As Date, Optional ConnectionString As String = "", Optional conn As SqlConnection = Nothing) As List(Of TicketTaxesInformation)
            Dim paid As String = " IN (SELECT p.TransactionID FROM {0} p WHERE p.TicketNumber = @TicketNumber AND p.TransactionDateTime <= @PaidDateTime" & ParkingSql.InCurrentVisit("p.TransactionDateTime") & "{1})"
            Dim active As String = " AND p.StatusCode = 'A'"
            Return GetListFromCommand(ParkingSql.Command("SELECT t.TaxID, MAX(t.TaxDesc) AS TaxDesc, SUM(t.Amount) AS Amount, MAX(t.ApplyOrder) AS ApplyOrder FROM TicketTaxesInformation t " &
                "WHERE t.CashTransactionID" & String.Format(paid, "CashTransaction", active) & " OR t.CreditCardTransactionID" & String.Format(paid, "CreditCardTransaction", active) &
                " OR t.MobilePaymentTransactionID" & String.Format(paid, "MobilePaymentTransaction", active) & " OR t.PlayerCardTransactionID" & String.Format(paid, "PlayerCardTransaction", "") &
                " GROUP BY t.TaxID ORDER BY MAX(t.ApplyOrder), t.TaxID", conn, "@TicketNumber", If(TicketNumber, ""), "@PaidDateTime", PaidDateTime), ConnectionString)
        End Function

    End Class

End Namespace

Namespace ParkingHandler

    ''' <summary>
    ''' Card payments of the tickets (table CreditCardTransaction; StatusCode A approved, D declined, V voided).
    ''' </summary>
    Public Class CreditCardTransactionDAL
        Inherits GenericDALv2(Of CreditCardTransaction)

        ''' <summary>
        ''' Insert adds the payment (setting TransactionID), Update writes it by TransactionID, Delete removes it.
        ''' Returns whether a row was written.
        ''' </summary>
        Public Function AddUpdateOrDeleteCreditCardTransaction(CreditCardTransaction As CreditCardTransaction, Action As Enums.Actions, AUI As AuthenticatedUserInformation, conn As SqlConnection, ConnectionString As String) As Boolean
            Dim cmd As SqlCommand = ParkingSql.Save(CreditCardTransaction, "CreditCardTransaction", "TransactionID", Action, conn)
            If cmd Is Nothing Then Return False
            If Action <> Enums.Actions.Insert Then Return GetValueNonQueryFromCommand(cmd, ConnectionString) <> "0"
            ObjectRows.SetId(CreditCardTransaction, "TransactionID", GetValueFromCommand(cmd, ConnectionString))
            Return True
        End Function

        ''' <summary>
        ''' The card payments of the ticket ParkingTransID, in order of entry.
        ''' </summary>
        Public Function RetrieveCreditCardTransactionByParkingTransID(ParkingTransID As Long, ConnectionString As String, conn As SqlConnection) As List(Of CreditCardTransaction)
            Return GetListFromCommand(ParkingSql.Command("SELECT t.* FROM CreditCardTransaction t WHERE t.ParkingTransID = @ParkingTransID ORDER BY t.TransactionID", conn, "@ParkingTransID", ParkingTransID), ConnectionString)
        End Function

        ''' <summary>
        ''' The card payment with the processor's reference TransactionNumber (the first one entered), or Nothing.
        ''' </summary>
        Public Function RetrieveCreditCardTransactionByTransactionNumber(TransactionNumber As String) As CreditCardTransaction
            Return GetItemFromCommand(ParkingSql.Command("SELECT t.* FROM CreditCardTransaction t WHERE t.TransactionNumber = @TransactionNumber ORDER BY t.TransactionID", Nothing, "@TransactionNumber", TransactionNumber), "")
        End Function

        ''' <summary>
        ''' The approved card payments on the ticket up to PaidDateTime.
        ''' </summary>
        Public Function GetPrepaidCreditCardAmount(TicketNumber As String, PaidDateTime As Date, ConnectionString As String, conn As SqlConnection) As Decimal
            Return CDec(GetValueFromCommand(ParkingSql.Prepaid("CreditCardTransaction", TicketNumber, PaidDateTime, conn), ConnectionString))
        End Function

        ''' <summary>
        ''' Makes Taxes the taxes of the card payment TransactionID.
        ''' </summary>
        Public Sub UpdateCreditCardTaxes(TransactionID As Long, Taxes As List(Of TicketTaxesInformation), ConnectionString As String)
            GetValueNonQueryFromCommand(ParkingSql.TaxRows("CreditCardTransactionID", TransactionID, Taxes, Nothing), ConnectionString)
        End Sub

    End Class

End Namespace

Namespace ParkingHandler

    ''' <summary>
    ''' Cash payments of the tickets (table CashTransaction; StatusCode A active, V voided).
    ''' </summary>
    Public Class CashTransactionDAL
        Inherits GenericDALv2(Of CashTransaction)

        ''' <summary>
        ''' Insert adds the payment (setting TransactionID), Update writes it by TransactionID, Delete removes it.
        ''' Returns whether a row was written.
        ''' </summary>
        Public Function AddUpdateOrDeleteCashTransaction(CashTransaction As CashTransaction, Action As Enums.Actions, AUI As AuthenticatedUserInformation, Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As Boolean
            Dim cmd As SqlCommand = ParkingSql.Save(CashTransaction, "CashTransaction", "TransactionID", Action, conn)
            If cmd Is Nothing Then Return False
            If Action <> Enums.Actions.Insert Then Return GetValueNonQueryFromCommand(cmd, ConnectionString) <> "0"
            ObjectRows.SetId(CashTransaction, "TransactionID", GetValueFromCommand(cmd, ConnectionString))
            Return True
        End Function

        ''' <summary>
        ''' The cash payments of the ticket ParkingTransID, in order of entry.
        ''' </summary>
        Public Function RetrieveCashTransactionByParkingTransID(ParkingTransID As Long, ConnectionString As String, conn As SqlConnection) As List(Of CashTransaction)
            Return GetListFromCommand(ParkingSql.Command("SELECT t.* FROM CashTransaction t WHERE t.ParkingTransID = @ParkingTransID ORDER BY t.TransactionID", conn, "@ParkingTransID", ParkingTransID), ConnectionString)
        End Function

        ''' <summary>
        ''' The active cash paid on the ticket up to PaidDateTime.
        ''' </summary>
        Public Function GetPrepaidCashAmount(TicketNumber As String, PaidDateTime As Date, ConnectionString As String, conn As SqlConnection) As Decimal
            Return CDec(GetValueFromCommand(ParkingSql.Prepaid("CashTransaction", TicketNumber, PaidDateTime, conn), ConnectionString))
        End Function

        ''' <summary>
        ''' Makes Taxes the taxes of the cash payment TransactionID.
        ''' </summary>
        Public Sub UpdateCashTaxes(TransactionID As Integer, Taxes As List(Of TicketTaxesInformation))
            GetValueNonQueryFromCommand(ParkingSql.TaxRows("CashTransactionID", TransactionID, Taxes, Nothing), "")
        End Sub

    End Class

End Namespace

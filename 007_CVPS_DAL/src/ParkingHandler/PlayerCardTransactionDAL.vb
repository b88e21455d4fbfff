Namespace ParkingHandler

    ''' <summary>
    ''' Player-card payments of the tickets (table PlayerCardTransaction).
    ''' </summary>
    Public Class PlayerCardTransactionDAL
        Inherits GenericDALv2(Of PlayerCardTransaction)

        ''' <summary>
        ''' Insert adds the payment (setting TransactionID), Update writes it by TransactionID, Delete removes it.
        ''' Returns whether a row was written.
        ''' </summary>
        Public Function AddUpdateOrDeletePlayerCardTransaction(PlayerCardTransaction As PlayerCardTransaction, Action As Enums.Actions, AUI As AuthenticatedUserInformation, conn As SqlConnection, ConnectionString As String) As Boolean
            Dim cmd As SqlCommand = ParkingSql.Save(PlayerCardTransaction, "PlayerCardTransaction", "TransactionID", Action, conn)
            If cmd Is Nothing Then Return False
            If Action <> Enums.Actions.Insert Then Return GetValueNonQueryFromCommand(cmd, ConnectionString) <> "0"
            ObjectRows.SetId(PlayerCardTransaction, "TransactionID", GetValueFromCommand(cmd, ConnectionString))
            Return True
        End Function

        ''' <summary>
        ''' The player-card payments of the ticket ParkingTransID, in order of entry.
        ''' </summary>
        Public Function RetrievePlayerCardTransactionByParkingTransID(ParkingTransID As Long, ConnectionString As String, conn As SqlConnection) As List(Of PlayerCardTransaction)
            Return GetListFromCommand(ParkingSql.Command("SELECT t.* FROM PlayerCardTransaction t WHERE t.ParkingTransID = @ParkingTransID ORDER BY t.TransactionID", conn, "@ParkingTransID", ParkingTransID), ConnectionString)
        End Function

        ''' <summary>
        ''' The player-card payments on the ticket up to PaidDateTime (they have no status).
        ''' </summary>
        Public Function GetPrepaidPlayerCardAmount(TicketNumber As String, PaidDateTime As Date, ConnectionString As String, conn As SqlConnection) As Decimal
            Return CDec(GetValueFromCommand(ParkingSql.Prepaid("PlayerCardTransaction", TicketNumber, PaidDateTime, conn, False), ConnectionString))
        End Function

        ''' <summary>
        ''' Makes Taxes the taxes of the player-card payment TransactionID.
        ''' </summary>
        Public Sub UpdatePlayerCardTaxes(TransactionID As Integer, Taxes As List(Of TicketTaxesInformation), ConnectionString As String)
            GetValueNonQueryFromCommand(ParkingSql.TaxRows("PlayerCardTransactionID", TransactionID, Taxes, Nothing), ConnectionString)
        End Sub

    End Class

End Namespace

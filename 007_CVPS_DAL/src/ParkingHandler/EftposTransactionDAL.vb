Namespace ParkingHandler

    ''' <summary>
    ''' EFTPOS payments of the tickets (table EftposTransaction; StatusCode A active, V voided).
    ''' </summary>
    Public Class EftposTransactionDAL
        Inherits GenericDALv2(Of EftposTransaction)

        ''' <summary>
        ''' Insert adds the payment (setting TransactionID), Update writes it by TransactionID, Delete removes it.
        ''' Returns whether a row was written.
        ''' </summary>
        Public Function AddUpdateOrDeleteEftposTransaction(EftposTransaction As EftposTransaction, Action As Enums.Actions, AUI As AuthenticatedUserInformation, conn As SqlConnection) As Boolean
            Dim cmd As SqlCommand = ParkingSql.Save(EftposTransaction, "EftposTransaction", "TransactionID", Action, conn)
            If cmd Is Nothing Then Return False
            If Action <> Enums.Actions.Insert Then Return GetValueNonQueryFromCommand(cmd, "") <> "0"
            ObjectRows.SetId(EftposTransaction, "TransactionID", GetValueFromCommand(cmd, ""))
            Return True
        End Function

        ''' <summary>
        ''' The EFTPOS payments of the ticket ParkingTransID, in order of entry.
        ''' </summary>
        Public Function RetrieveEftposTransactionByParkingTransID(ParkingTransID As Long, ConnectionString As String) As List(Of EftposTransaction)
            Return GetListFromCommand(ParkingSql.Command("SELECT t.* FROM EftposTransaction t WHERE t.ParkingTransID = @ParkingTransID ORDER BY t.TransactionID", Nothing, "@ParkingTransID", ParkingTransID), ConnectionString)
        End Function

        ''' <summary>
        ''' The active EFTPOS payments on the ticket up to PaidDateTime.
        ''' </summary>
        Public Function GetPrepaidEftposAmount(TicketNumber As String, PaidDateTime As Date, ConnectionString As String, conn As SqlConnection) As Decimal
            Return CDec(GetValueFromCommand(ParkingSql.Prepaid("EftposTransaction", TicketNumber, PaidDateTime, conn), ConnectionString))
        End Function

    End Class

End Namespace

Namespace ParkingHandler

    ''' <summary>
    ''' Comps (complimentary payments) of the tickets (table CompTransaction; StatusCode A active, V voided).
    ''' </summary>
    Public Class CompTransactionDAL
        Inherits GenericDALv2(Of CompTransaction)

        ''' <summary>
        ''' Insert adds the comp (setting TransactionID), Update writes it by TransactionID, Delete removes it.
        ''' Returns whether a row was written.
        ''' </summary>
        Public Function AddUpdateOrDeleteCompTransaction(CompTransaction As CompTransaction, Action As Enums.Actions, AUI As AuthenticatedUserInformation, conn As SqlConnection, ConnectionString As String) As Boolean
            Dim cmd As SqlCommand = ParkingSql.Save(CompTransaction, "CompTransaction", "TransactionID", Action, conn)
            If cmd Is Nothing Then Return False
            If Action <> Enums.Actions.Insert Then Return GetValueNonQueryFromCommand(cmd, ConnectionString) <> "0"
            ObjectRows.SetId(CompTransaction, "TransactionID", GetValueFromCommand(cmd, ConnectionString))
            Return True
        End Function

        ''' <summary>
        ''' The comps of the ticket TicketNumber, in order of entry.
        ''' </summary>
        Public Function RetrieveCompTransactionByTicketNumber(TicketNumber As String, ConnectionString As String) As List(Of CompTransaction)
            Return GetListFromCommand(ParkingSql.Command("SELECT t.* FROM CompTransaction t WHERE t.TicketNumber = @TicketNumber ORDER BY t.TransactionID", Nothing, "@TicketNumber", TicketNumber), ConnectionString)
        End Function

        ''' <summary>
        ''' The active comps on the ticket up to PaidDateTime.
        ''' </summary>
        Public Function GetPrepaidCompAmount(TicketNumber As String, PaidDateTime As Date, ConnectionString As String, conn As SqlConnection) As Decimal
            Return CDec(GetValueFromCommand(ParkingSql.Prepaid("CompTransaction", TicketNumber, PaidDateTime, conn), ConnectionString))
        End Function

    End Class

End Namespace

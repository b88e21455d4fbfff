Namespace ParkingHandler

    ''' <summary>
    ''' Statements shared by the parking DAL classes (rows are written through ObjectRows).
    ''' </summary>
    Friend Module ParkingSql

        ''' <summary>
        ''' A command of Sql with its parameters given as pairs of name and value; Nothing and an unset date
        ''' (Date.MinValue) go as NULL.
        ''' </summary>
        Function Command(Sql As String, conn As SqlConnection, ParamArray NamesAndValues As Object()) As SqlCommand
            Dim cmd As New SqlCommand(Sql) With {.Connection = conn}
            For i As Integer = 0 To NamesAndValues.Length - 2 Step 2
                Dim v As Object = NamesAndValues(i + 1)
                If TypeOf v Is Date AndAlso CDate(v) = Date.MinValue Then v = Nothing
                cmd.Parameters.AddWithValue(CStr(NamesAndValues(i)), If(v, DBNull.Value))
            Next
            Return cmd
        End Function

        ''' <summary>
        ''' ObjectRows.SaveCommand for Insert, Update and Delete of Item's row; Nothing for another action.
        ''' </summary>
        Function Save(Item As Object, Table As String, IdColumn As String, Action As Enums.Actions, conn As SqlConnection) As SqlCommand
            If Action <> Enums.Actions.Insert AndAlso Action <> Enums.Actions.Update AndAlso Action <> Enums.Actions.Delete Then Return Nothing
            Return ObjectRows.SaveCommand(Item, Table, IdColumn, Action, New Dictionary(Of String, Object), conn)
        End Function

        ''' <summary>
        ''' The sum of the amounts of the payments in Table of the ticket made on its current visit up to PaidDateTime: the
        ''' active ones (StatusCode A), or, where the table has no status (Active False), all.
        ''' </summary>
        Function Prepaid(Table As String, TicketNumber As String, PaidDateTime As Date, conn As SqlConnection, Optional Active As Boolean = True) As SqlCommand
            Return Command("SELECT COALESCE(SUM(Amount), 0) FROM " & Table & " WHERE TicketNumber = @TicketNumber AND TransactionDateTime <= @PaidDateTime" &
                           InCurrentVisit("TransactionDateTime") & If(Active, " AND StatusCode = 'A'", ""), conn, "@TicketNumber", TicketNumber, "@PaidDateTime", PaidDateTime)
        End Function

        ''' <summary>
        ''' The condition that the time in Column falls in the current visit of the ticket @TicketNumber (a ticket number is
        ''' used again on later visits): from the check-in time of its latest transaction that is not voided.
        ''' </summary>
        Function InCurrentVisit(Column As String) As String
            Return " AND " & Column & " >= COALESCE((SELECT MAX(v.CheckInDateTime) FROM TicketInformation v WHERE (v.TicketNumber = @TicketNumber " &
                   "OR v.OriginalTicketNumber = @TicketNumber) AND v.VoidDateTime IS NULL), " & Column & ")"
        End Function

        ''' <summary>
        ''' Makes Taxes the tax rows (TicketTaxesInformation) of one owner: Owner names the column that holds it
        ''' (ParkingTransID for a ticket, CashTransactionID for a cash payment, ...).
        ''' </summary>
        Function TaxRows(Owner As String, OwnerID As Long, Taxes As List(Of TicketTaxesInformation), conn As SqlConnection) As SqlCommand
            Dim cmd As SqlCommand = Command("", conn, "@OwnerID", OwnerID)
            Dim sql As New Text.StringBuilder("DELETE FROM TicketTaxesInformation WHERE " & Owner & " = @OwnerID;")
            For i As Integer = 0 To Taxes.Count - 1
                sql.AppendFormat(" INSERT INTO TicketTaxesInformation ({0}, TaxID, TaxDesc, Amount, ApplyOrder) VALUES (@OwnerID, @TaxID{1}, @TaxDesc{1}, @Amount{1}, @ApplyOrder{1});", Owner, i)
                cmd.Parameters.AddWithValue("@TaxID" & i, Taxes(i).TaxID)
                cmd.Parameters.AddWithValue("@TaxDesc" & i, If(CObj(Taxes(i).TaxDesc), DBNull.Value))
                cmd.Parameters.AddWithValue("@Amount" & i, Taxes(i).Amount)
                cmd.Parameters.AddWithValue("@ApplyOrder" & i, Taxes(i).ApplyOrder)
            Next
            cmd.CommandText = sql.ToString()
            Return cmd
        End Function

    End Module

End Namespace

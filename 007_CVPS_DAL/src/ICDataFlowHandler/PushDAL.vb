Namespace ICDataFlowHandler

    ''' <summary>
    ''' What the transaction publishing service is sent of a payment transaction (read from the payment method's
    ''' table and the ticket, TicketInformation), and the id it gave back (table TransactionExternalID).
    ''' </summary>
    Public Class PushDAL
        Inherits GenericDALv2(Of CashierReportRecord)

        ''' <summary>
        ''' The payment transaction TransactionID of the ticket ParkingTransID, paid by PaymentMethodID, as a cashier
        ''' record: the payment's amount (TotalFee, TotalBilled), tip, reference, card type, employee and time
        ''' (RequestDateTime, and PostedDatetime for room charges, as "MM/dd HH:mm") with the ticket's locations,
        ''' rate, days, services, discounts and tax. Nothing when it is not found.
        ''' </summary>
        Public Function RetrieveSingleTransactionToICDaflow(TransactionID As Long, ParkingTransID As Long, PaymentMethodID As Enums.PaymentMethods, Optional conn As SqlConnection = Nothing) As CashierReportRecord
            Dim source As String
            Select Case PaymentMethodID
                Case Enums.PaymentMethods.Cash, Enums.PaymentMethods.CashCredit : source = PaymentSource("CashTransaction", "0", "TipAmount")
                Case Enums.PaymentMethods.Credit, Enums.PaymentMethods.CreditCredit : source = PaymentSource("CreditCardTransaction", "CardTypeID", "TipAmount")
                Case Enums.PaymentMethods.PlayerCard : source = PaymentSource("PlayerCardTransaction", "0", "TipAmount")
                Case Enums.PaymentMethods.MobilePayment : source = PaymentSource("MobilePaymentTransaction", "0", "TipAmount")
                Case Enums.PaymentMethods.EFTPOS : source = PaymentSource("EftposTransaction", "0", "TipAmount")
                Case Enums.PaymentMethods.Comp : source = PaymentSource("CompTransaction", "0", "0")
                Case Enums.PaymentMethods.RoomCharge
                    source = "SELECT PostingID AS TransactionID, ParkingTransID, PostingAmount AS Amount, CAST(TipAmount AS numeric(19,4)) AS TipAmount, ReferenceNumber, " &
                             "PostedDateTime AS TransactionDateTime, 0 AS UserID, PostedEmployeeID AS EmployeeID, 0 AS CardTypeID FROM Posting"
                Case Else : Return Nothing
            End Select
            Dim cmd As New SqlCommand("SELECT t.TicketNumber, t.License, t.PlayerCard, t.ArrivalLocationDesc AS ArrivalLocationID, t.RequestLocationDesc AS RequestLocationID, " &
                                      "t.RateDesc, t.GuestTypeID, t.FreeDays, t.PaidDays, t.TotalServiceAmount AS TotalServices, t.TotalDiscountAmount AS TotalDiscounts, " &
                                      "t.TaxAmount AS Tax1Amount, p.Amount AS TotalFee, p.Amount AS TotalBilled, p.TipAmount, p.ReferenceNumber, p.CardTypeID, " &
                                      "CASE WHEN p.EmployeeID > 0 THEN p.EmployeeID ELSE u.EmployeeID END AS EmployeeID, @PaymentMethodID AS PaymentMethodID, p.TransactionDateTime " &
                                      $"FROM ({source}) p JOIN TicketInformation t ON t.ParkingTransID = p.ParkingTransID LEFT JOIN [User] u ON u.UserID = p.UserID " &
                                      "WHERE p.TransactionID = @TransactionID AND p.ParkingTransID = @ParkingTransID") With {.Connection = conn}
            cmd.Parameters.AddWithValue("@TransactionID", TransactionID)
            cmd.Parameters.AddWithValue("@ParkingTransID", ParkingTransID)
            cmd.Parameters.AddWithValue("@PaymentMethodID", CInt(PaymentMethodID))
            Dim table As DataTable = GetDataSetFromCommand(cmd, "").Tables(0)
            If table.Rows.Count = 0 Then Return Nothing
            Dim record As CashierReportRecord = New ConnectionHelperV2().ConvertToList(Of CashierReportRecord)(table)(0)
            If Not IsDBNull(table.Rows(0)("TransactionDateTime")) Then
                record.RequestDateTime = CDate(table.Rows(0)("TransactionDateTime")).ToString("MM/dd HH:mm")
                If PaymentMethodID = Enums.PaymentMethods.RoomCharge Then record.PostedDatetime = record.RequestDateTime
            End If
            Return record
        End Function

        Private Shared Function PaymentSource(Table As String, CardTypeID As String, TipAmount As String) As String
            Return $"SELECT TransactionID, ParkingTransID, Amount, CAST({TipAmount} AS numeric(19,4)) AS TipAmount, ReferenceNumber, TransactionDateTime, UserID, 0 AS EmployeeID, {CardTypeID} AS CardTypeID FROM {Table}"
        End Function

        ''' <summary>
        ''' Records the service's answer for a payment transaction: with UpdateExternalID, the transaction
        ''' (TransactionID, PaymentMethodID) gets ExternalID (when given), StatusCode and IsSynced (the row is added
        ''' when it is not there yet); without it, the transaction that has ExternalID (and TransactionID, unless -1)
        ''' gets StatusCode and IsSynced. IsSynced False marks it to be sent again. Returns whether a row was written.
        ''' </summary>
        Public Function UpdateExternalIDByTransactionIDFromRENVIREL(TransactionID As Long, PaymentMethodID As Integer, ExternalID As Long?, StatusCode As Integer, IsSynced As Boolean, Optional conn As SqlConnection = Nothing, Optional UpdateExternalID As Boolean = True) As Boolean
            Dim sql As String
            If UpdateExternalID Then
                sql = "UPDATE TransactionExternalID SET ExternalID = COALESCE(@ExternalID, ExternalID), StatusCode = @StatusCode, IsSynced = @IsSynced, LastUpdateDate = getdate() " &
                      "WHERE TransactionID = @TransactionID AND PaymentMethodID = @PaymentMethodID; " &
                      "INSERT INTO TransactionExternalID (TransactionID, PaymentMethodID, ExternalID, StatusCode, IsSynced, LastUpdateDate) " &
                      "SELECT @TransactionID, @PaymentMethodID, @ExternalID, @StatusCode, @IsSynced, getdate() WHERE NOT EXISTS " &
                      "(SELECT 1 FROM TransactionExternalID WHERE TransactionID = @TransactionID AND PaymentMethodID = @PaymentMethodID)"
            Else
                sql = "UPDATE TransactionExternalID SET StatusCode = @StatusCode, IsSynced = @IsSynced, LastUpdateDate = getdate() " &
                      "WHERE ExternalID = @ExternalID AND PaymentMethodID = @PaymentMethodID AND (@TransactionID = -1 OR TransactionID = @TransactionID)"
            End If
            Dim cmd As New SqlCommand(sql) With {.Connection = conn}
            cmd.Parameters.AddWithValue("@TransactionID", TransactionID)
            cmd.Parameters.AddWithValue("@PaymentMethodID", PaymentMethodID)
            cmd.Parameters.AddWithValue("@ExternalID", If(ExternalID.HasValue, CObj(ExternalID.Value), DBNull.Value))
            cmd.Parameters.AddWithValue("@StatusCode", StatusCode)
            cmd.Parameters.AddWithValue("@IsSynced", IsSynced)
            Return GetValueNonQueryFromCommand(cmd, "") <> "0"
        End Function

    End Class

End Namespace

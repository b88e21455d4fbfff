Namespace ParkingHandler

    ''' <summary>
    ''' Mobile payments of the tickets (table MobilePaymentTransaction; StatusCode A active, V voided), of the kinds
    ''' in table MobilePaymentType.
    ''' </summary>
    Public Class MobilePaymentTransactionDAL
        Inherits GenericDALv2(Of MobilePaymentTransaction)

        ''' <summary>
        ''' Insert adds the payment (setting TransactionID, and MobilePaymentTypeDesc from its kind when empty),
        ''' Update writes it by TransactionID, Delete removes it. Returns whether a row was written.
        ''' </summary>
        Public Function AddUpdateOrDeleteMobilePaymentTransaction(MobilePaymentTransaction As MobilePaymentTransaction, Action As Enums.Actions, AUI As AuthenticatedUserInformation, conn As SqlConnection, ConnectionString As String) As Boolean
            If Action = Enums.Actions.Insert AndAlso String.IsNullOrEmpty(MobilePaymentTransaction.MobilePaymentTypeDesc) Then
                MobilePaymentTransaction.MobilePaymentTypeDesc = GetValueFromCommand(ParkingSql.Command("SELECT MobilePaymentTypeDesc FROM MobilePaymentType WHERE MobilePaymentTypeID = @MobilePaymentTypeID", conn,
                                                                                                        "@MobilePaymentTypeID", MobilePaymentTransaction.MobilePaymentTypeID), ConnectionString)
            End If
            Dim cmd As SqlCommand = ParkingSql.Save(MobilePaymentTransaction, "MobilePaymentTransaction", "TransactionID", Action, conn)
            If cmd Is Nothing Then Return False
            If Action <> Enums.Actions.Insert Then Return GetValueNonQueryFromCommand(cmd, ConnectionString) <> "0"
            ObjectRows.SetId(MobilePaymentTransaction, "TransactionID", GetValueFromCommand(cmd, ConnectionString))
            Return True
        End Function

        ''' <summary>
        ''' The mobile payments of the ticket TicketNumber, in order of entry.
        ''' </summary>
        Public Function RetrieveMobilePaymentTransactionByTicketNumber(TicketNumber As String, ConnectionString As String, conn As SqlConnection) As List(Of MobilePaymentTransaction)
            Return GetListFromCommand(ParkingSql.Command("SELECT t.* FROM MobilePaymentTransaction t WHERE t.TicketNumber = @TicketNumber ORDER BY t.TransactionID", conn, "@TicketNumber", TicketNumber), ConnectionString)
        End Function

        ''' <summary>
        ''' The active mobile payments on the ticket up to PaidDateTime.
        ''' </summary>
        Public Function GetPrepaidMobilePaymentAmount(TicketNumber As String, PaidDateTime As Date, ConnectionString As String, conn As SqlConnection) As Decimal
            Return CDec(GetValueFromCommand(ParkingSql.Prepaid("MobilePaymentTransaction", TicketNumber, PaidDateTime, conn), ConnectionString))
        End Function

        ''' <summary>
        ''' Makes Taxes the taxes of the mobile payment TransactionID.
        ''' </summary>
        Public Sub UpdateMobilePaymentTaxes(TransactionID As Integer, Taxes As List(Of TicketTaxesInformation), ConnectionString As String, conn As SqlConnection)
            GetValueNonQueryFromCommand(ParkingSql.TaxRows("MobilePaymentTransactionID", TransactionID, Taxes, conn), ConnectionString)
        End Sub

    End Class

End Namespace

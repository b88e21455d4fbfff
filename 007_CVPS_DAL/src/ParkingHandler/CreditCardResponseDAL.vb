Namespace ParkingHandler

    ''' <summary>
    ''' The card processors' responses to card payments (table CreditCardResponse, by TransactionID).
    ''' </summary>
    Public Class CreditCardResponseDAL
        Inherits GenericDALv2(Of CreditCardResponse)

        ''' <summary>
        ''' Insert adds the response (setting ResponseID), Update writes it by ResponseID, Delete removes it.
        ''' Returns whether a row was written.
        ''' </summary>
        Public Function AddUpdateOrDeleteCreditCardResponse(CreditCardResponse As CreditCardResponse, Action As Enums.Actions, AUI As AuthenticatedUserInformation, conn As SqlConnection, ConnectionString As String) As Boolean
            Dim cmd As SqlCommand = ParkingSql.Save(CreditCardResponse, "CreditCardResponse", "ResponseID", Action, conn)
            If cmd Is Nothing Then Return False
            If Action <> Enums.Actions.Insert Then Return GetValueNonQueryFromCommand(cmd, ConnectionString) <> "0"
            ObjectRows.SetId(CreditCardResponse, "ResponseID", GetValueFromCommand(cmd, ConnectionString))
            Return True
        End Function

        ''' <summary>
        ''' The response stored for the card payment TransactionID (the first one), or Nothing.
        ''' </summary>
        Public Function RetrieveCreditCardResponseByTransactionID(TransactionID As Integer) As CreditCardResponse
            Return GetItemFromCommand(ParkingSql.Command("SELECT t.* FROM CreditCardResponse t WHERE t.TransactionID = @TransactionID ORDER BY t.ResponseID", Nothing, "@TransactionID", TransactionID), "")
        End Function

    End Class

End Namespace

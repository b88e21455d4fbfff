Namespace SystemHandler

    ''' <summary>
    ''' Card types (table CreditCardType) and their BIN ranges (CreditCardTypeBIN).
    ''' </summary>
    Public Class CreditCardTypeDAL
        Inherits GenericDALv2(Of CreditCardType)

        ''' <summary>
        ''' The card type whose BIN range holds BIN (the narrowest range when several do), or Nothing.
        ''' </summary>
        Public Function RetrieveCreditCardTypeByBIN(BIN As Integer, Optional ConnectionString As String = "") As CreditCardType
            Dim cmd As New SqlCommand("SELECT c.* FROM CreditCardType c JOIN CreditCardTypeBIN b ON b.CardTypeID = c.CardTypeID " &
                                      "WHERE @BIN BETWEEN b.BINFrom AND b.BINTo ORDER BY b.BINTo - b.BINFrom, c.CardTypeID")
            cmd.Parameters.AddWithValue("@BIN", BIN)
            Return GetItemFromCommand(cmd, ConnectionString)
        End Function

    End Class

End Namespace

' Stand-in for the Six Card web2pay gateway (ASMX bindings PaySoap, http://web2pay.com/5.0/2009/11/5.0.0/, at
' web2pay/Pay.asmx and TokenSoap, http://web2pay.com/5.0/2009/11/5.1.0/, at web2pay/Token.asmx): the calls ElriRia
' makes, RequestNoCardRead, RequestCardRead and ReverseByTxID; CreateToken, CreateTokenCardRead, GetToken and
' ManageToken. A payment service, so plain: a card (number, track 2 ";PAN=YYMM..." or a token given out here) is
' declined (ReturnCode 1) when it fails the Luhn check or has expired, an amount that is not above 0 is declined
' (ReturnCode 2); an approval gets a transaction id that ReverseByTxID reverses once (else ReturnCode 3).
<WebService(Namespace:="http://web2pay.com/5.0/2009/11/5.0.0/")>
<WebServiceBinding(Name:="PaySoap", [Namespace]:="http://web2pay.com/5.0/2009/11/5.0.0/")>
Public Class Web2PayPay
    Inherits WebService

    ' Transaction id -> reversed.
    Private Shared ReadOnly Payments As New ConcurrentDictionary(Of String, Boolean)

    <WebMethod>
    Public Function RequestNoCardRead(eMerchantID As String, ValidationCode As String, PaymentOkUrl As String, CardNumber As String, CardExpiryYYMM As String, CardIssueYYMM As String, CardIssueNo As String, CardCvv2 As String, CardHolderAddress1 As String, CardHolderCity As String, CardHolderState As String, CardHolderPostalCode As String, CardHolderFirstName As String, CardHolderLastName As String, Amount As String, Currency As String, MerchantRef As String, UserData1 As String, UserData2 As String, UserData3 As String, UserData4 As String, UserData5 As String, OptionFlags As String) As Web2PayResult
        Dim pan As String = If(Web2PayCards.Tokens.ContainsKey(CardNumber), Web2PayCards.Tokens(CardNumber), CardNumber)
        Return Pay(eMerchantID, pan, CardExpiryYYMM, Amount, MerchantRef)
    End Function

    <WebMethod>
    Public Function RequestCardRead(eMerchantID As String, ValidationCode As String, PaymentOkUrl As String, Amount As String, Currency As String, Track2 As String, CardCvv2 As String, CardHolderAddress1 As String, CardHolderCity As String, CardHolderState As String, CardHolderPostalCode As String, CardHolderFirstName As String, CardHolderLastName As String, MerchantRef As String, UserData1 As String, UserData2 As String, UserData3 As String, UserData4 As String, UserData5 As String, OptionFlags As String) As Web2PayResult
        Dim track As String() = Web2PayCards.Track(Track2)
        Return Pay(eMerchantID, track(0), track(1), Amount, MerchantRef)
    End Function

    <WebMethod>
    Public Function ReverseByTxID(eMerchantID As String, ValidationCode As String, TxID As String, OptionFlags As String) As Web2PayResult
        Dim result As New Web2PayResult With {.TxID = TxID, .ReturnText = "Reversed"}
        If Not Payments.TryUpdate(If(TxID, ""), True, False) Then
            result.ReturnCode = 3
            result.ReturnText = If(Payments.ContainsKey(If(TxID, "")), "Transaction already reversed", "Transaction not found")
        End If
        Record("web2pay", "ReverseByTxID", eMerchantID, TxID, result.ReturnCode, result.ReturnText)
        Return result
    End Function

    Private Function Pay(merchant As String, pan As String, expiryYYMM As String, amount As String, merchantRef As String) As Web2PayResult
        Dim value As Decimal
        Dim result As New Web2PayResult With {.MerchantRef = merchantRef, .AuthoriseAmount = amount, .CaptureAmount = amount}
        result.ReturnText = Web2PayCards.Check(pan, expiryYYMM)
        If result.ReturnText <> "" Then
            result.ReturnCode = 1
        ElseIf Not Decimal.TryParse(amount, Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, value) OrElse value <= 0 Then
            result.ReturnCode = 2
            result.ReturnText = "Invalid amount"
        Else
            result.TxID = "TX" & NextId()
            result.AuthorisationCode = (NextId() Mod 1000000).ToString("000000")
            result.CardType = Web2PayCards.CardType(pan)
            result.CardNumberLast4 = Right(pan, 4)
            result.TokenNo = Web2PayCards.NewToken(pan, merchantRef)
            result.ReturnText = "Approved"
            Payments(result.TxID) = False
        End If
        Record("web2pay", "Pay", merchant, Right(If(pan, ""), 4), amount, merchantRef, result.ReturnCode, result.ReturnText, result.TxID)
        Return result
    End Function
End Class

<WebService(Namespace:="http://web2pay.com/5.0/2009/11/5.1.0/")>
<WebServiceBinding(Name:="TokenSoap", [Namespace]:="http://web2pay.com/5.0/2009/11/5.1.0/")>
Public Class Web2PayToken
    Inherits WebService

    <WebMethod>
    Public Function CreateToken(eMerchantID As String, ValidationCode As String, TokenSchemeID As String, TokenExpiryYYMM As String, CardNumber As String, CardExpiryYYMM As String, CardIssueYYMM As String, CardIssueNo As String, CardHolderAddress1 As String, CardHolderCity As String, CardHolderState As String, CardHolderPostalCode As String, CardHolderFirstName As String, CardHolderLastName As String, MerchantRef As String, UserData1 As String, UserData2 As String, Online As String, OptionFlags As String) As Web2PayResultToken
        Return Create(eMerchantID, CardNumber, CardExpiryYYMM, MerchantRef)
    End Function

    <WebMethod>
    Public Function CreateTokenCardRead(eMerchantID As String, ValidationCode As String, TokenSchemeID As String, TokenExpiryYYMM As String, Track2 As String, CardHolderAddress1 As String, CardHolderCity As String, CardHolderState As String, CardHolderPostalCode As String, CardHolderFirstName As String, CardHolderLastName As String, MerchantRef As String, UserData1 As String, UserData2 As String, Online As String, OptionFlags As String) As Web2PayResultToken
        Dim track As String() = Web2PayCards.Track(Track2)
        Return Create(eMerchantID, track(0), track(1), MerchantRef)
    End Function

    ''' <summary>The token made before for the merchant reference (or the token number given).</summary>
    <WebMethod>
    Public Function GetToken(eMerchantID As String, ValidationCode As String, TokenNo As String, MerchantRef As String, OptionFlags As String) As Web2PayResultToken
        Dim token As String = TokenNo
        If String.IsNullOrEmpty(token) Then Web2PayCards.ByReference.TryGetValue(If(MerchantRef, ""), token)
        Dim result As New Web2PayResultToken With {.TokenNo = token, .UserRef = MerchantRef, .ReturnText = "Token found", .Active = True}
        If token Is Nothing OrElse Not Web2PayCards.Tokens.ContainsKey(token) Then
            result.ReturnCode = 4
            result.ReturnText = "Token not found"
        End If
        Record("web2pay", "GetToken", eMerchantID, TokenNo, MerchantRef, result.ReturnCode, result.TokenNo)
        Return result
    End Function

    ''' <summary>With Online "False", takes the token out of use.</summary>
    <WebMethod>
    Public Function ManageToken(eMerchantID As String, ValidationCode As String, TokenNo As String, TokenExpiryYYMM As String, CardNumber As String, CardExpiryYYMM As String, CardIssueYYMM As String, CardIssueNo As String, CardHolderAddress1 As String, CardHolderCity As String, CardHolderState As String, CardHolderPostalCode As String, CardHolderFirstName As String, CardHolderLastName As String, MerchantRef As String, UserData1 As String, UserData2 As String, Online As String, OptionFlags As String) As Web2PayResultToken
        Dim pan As String = Nothing
        Dim result As New Web2PayResultToken With {.TokenNo = TokenNo, .ReturnText = "Token deleted"}
        If Not Web2PayCards.Tokens.TryRemove(If(TokenNo, ""), pan) Then
            result.ReturnCode = 4
            result.ReturnText = "Token not found"
        End If
        Record("web2pay", "ManageToken", eMerchantID, TokenNo, Online, result.ReturnCode, result.ReturnText)
        Return result
    End Function

    Private Function Create(merchant As String, pan As String, expiryYYMM As String, merchantRef As String) As Web2PayResultToken
        Dim result As New Web2PayResultToken With {.UserRef = merchantRef, .CardExpiryYYMM = expiryYYMM}
        result.ReturnText = Web2PayCards.Check(pan, expiryYYMM)
        If result.ReturnText <> "" Then
            result.ReturnCode = 1
        Else
            result.TokenNo = Web2PayCards.NewToken(pan, merchantRef)
            result.CardLast4No = Right(pan, 4)
            result.CardTypeCode = Web2PayCards.CardType(pan)
            result.Active = True
            result.ReturnText = "Token created"
        End If
        Record("web2pay", "CreateToken", merchant, Right(If(pan, ""), 4), merchantRef, result.ReturnCode, result.ReturnText, result.TokenNo)
        Return result
    End Function
End Class

''' <summary>The cards and tokens of the web2pay stand-in.</summary>
Friend Module Web2PayCards
    ' Token -> card number; merchant reference -> token.
    Friend ReadOnly Tokens As New ConcurrentDictionary(Of String, String)
    Friend ReadOnly ByReference As New ConcurrentDictionary(Of String, String)

    ''' <summary>Card number and expiry (YYMM) of track 2 data ";PAN=YYMM...?".</summary>
    Friend Function Track(track2 As String) As String()
        Dim data As String = If(track2, "").Trim().Trim(";"c, "?"c)
        Dim i As Integer = data.IndexOf("="c)
        Return If(i < 0, {data, ""}, {data.Substring(0, i), Mid(data, i + 2, 4)})
    End Function

    ''' <summary>"" for a card that passes the Luhn check and has not expired, else why not.</summary>
    Friend Function Check(pan As String, expiryYYMM As String) As String
        If Not Luhn(pan) Then Return "Card number invalid"
        If If(expiryYYMM, "").Length = 4 AndAlso String.CompareOrdinal(expiryYYMM, Now.ToString("yyMM")) < 0 Then Return "Card expired"
        Return ""
    End Function

    Friend Function CardType(pan As String) As String
        Select Case Left(pan, 1)
            Case "4" : Return "VISA"
            Case "5" : Return "MC"
            Case "3" : Return "AMEX"
            Case Else : Return "DISC"
        End Select
    End Function

    Friend Function NewToken(pan As String, merchantRef As String) As String
        Dim token As String = "9" & Right(pan, 4) & NextId().ToString("0000000000")
        Tokens(token) = pan
        If Not String.IsNullOrEmpty(merchantRef) Then ByReference(merchantRef) = token
        Return token
    End Function
End Module

<XmlType([Namespace]:="http://sixcardsolutions.com/W2P/Front/Entity/2009/05/5.1.0")>
Public Class Web2PayResult
    Public Property TxID As String
    Public Property AuthorisationCode As String
    Public Property AuthoriseAmount As String
    Public Property CaptureAmount As String
    Public Property MerchantRef As String
    Public Property ReturnText As String
    Public Property ReturnCode As Integer
    Public Property CardNumberLast4 As String
    Public Property CardType As String
    Public Property TokenNo As String
End Class

<XmlType([Namespace]:="http://sixcardsolutions.com/W2P/Front/Entity/2009/05/5.1.0")>
Public Class Web2PayResultToken
    Public Property TokenNo As String
    Public Property CardTypeCode As String
    Public Property CardLast4No As String
    Public Property CardExpiryYYMM As String
    Public Property UserRef As String
    Public Property Active As Boolean
    Public Property ReturnText As String
    Public Property ReturnCode As Integer
End Class

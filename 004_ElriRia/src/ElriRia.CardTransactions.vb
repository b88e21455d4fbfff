' Charge, Void, Cancel and CardRead: the card operations RequestProcessor calls, over the processor connections and
' message formats of the members in ElriRia.vb. The processor is "Type/Name" as in the other members.
Partial Public NotInheritable Class ElriRia

    ''' <summary>
    ''' Sells dAmount (dTax of it being tax). True on approval, with sResponse = the reference a Void goes by,
    ''' sShortResponse = the approval code, sLongResponse = the card type and sUniqueID = a returned token.
    ''' On a decline sResponse holds the processor's text. sResponseData is the Shift4 reply.
    ''' </summary>
    Public Function Charge(ByVal sProcessor As String, ByVal sHostIPAddress As String, ByVal iPortNumber As Integer, ByVal sMerchantID As String, ByVal sAPISerialNumber As String, ByVal sAPIPassword As String, ByVal sZIPCode As String, ByRef sCardNumber As String, ByRef sTrackInformation As String, ByRef sExpirationDate As String, ByRef sName As String, ByRef sTicket As String, ByRef sInvoice As String, ByRef sCardPresent As String, ByRef sClerk As String, ByVal dAmount As Decimal, ByVal dTax As Decimal, ByVal sCustomerZIP As String, ByRef sCVV2 As String, ByRef sAddress As String, ByRef sResponse As String, ByRef sErrorCode As String, ByRef sShortResponse As String, ByRef sLongResponse As String, ByRef sUniqueID As String, ByVal iDeviceID As Integer, ByRef sTerminalId As String, ByVal sLocationCode As String, ByVal sChainCode As String, ByVal sCertificateName As String, ByVal bIsTestTransaction As Boolean, ByVal sShift4AccessToken As String, ByVal bLocalTransaction As Boolean, ByRef sResponseData As String, ByVal sCertificateLocation As String, ByVal sLaneNumber As String, ByRef dTipAmount As Decimal) As Boolean
        ' Everything before the first "/" picks the branch. For "ABC/XYZ" this is "ABC"; a value
        ' without "/" is taken whole.
        Dim sTransactionType As String = Split(sProcessor, "/")(0)
        ' Skips the kind and the slash: "ABC" has length 3, so Mid starts at 5 and gives "XYZ".
        ' With no "/", Mid starts past the end and gives "".
        Dim sProcessorName As String = Mid(sProcessor, sTransactionType.Length + 2)
        ' Left of Nothing or "" gives "", so missing track data counts as not keyed.
        Dim sKeyed As String = If(Left(sTrackInformation, 1) = "M", "M", "")     'M marks keyed data, as in GetToken
        ' The track is blanked for keyed entries so that no branch below sends the marker as track
        ' data. The card number or the token carries the account instead.
        If sKeyed = "M" Then sTrackInformation = ""

        Try
            Select Case sTransactionType
                Case "Shift4", "Shift4P2PE", "Shift4EMV"
                    Dim bShift4 As Boolean = (sTransactionType = "Shift4")

                    'Consumer data as GetToken sends it, with the amount and the tax in cents in its two 14-digit slots
                    Dim sFields As String = Chr(28) + "001" + "CC" + If(sKeyed = "M", "M", If(bShift4, "2", " ")) + Left(sCardPresent, 1) + sExpirationDate + sClerk + Now.ToString("MMddyyHHmmss") + If(bShift4, "S", " ") + Format(dAmount * 100, "00000000000000") + Format(dTax * 100, "00000000000000") + Space(11)
                    ' For the bare kind (bShift4), or when sCardPresent is one character, the
                    ' track follows the 001 block directly. A longer sCardPresent sends it in the
                    ' 0760 block instead.
                    If bShift4 Or sCardPresent.Length = 1 Then sFields += sTrackInformation
                    ' Cardholder data and CVV2 go only with keyed entries that have no token yet.
                    ' A keyed charge by token sends neither block.
                    If sKeyed = "M" And String.IsNullOrEmpty(sUniqueID) Then
                        ' The name is padded to 35, the first 30 characters of the address are
                        ' trimmed and padded to 30, and the ZIP follows. Appending "" to sName
                        ' turns Nothing into "" before PadRight.
                        sFields += Chr(28) + "002" + (sName & "").PadRight(35, " ") + Trim(Mid(sAddress, 1, 30)).PadRight(30, " ") + sCustomerZIP
                        ' When a CVV2 is given this is "1", the CVV2 and two spaces, so "123"
                        ' gives "1123  ". Otherwise it is "0" and six spaces. Either way the flag
                        ' comes first.
                        sFields += Chr(28) + "022" + If(Trim(sCVV2) = "", "0      ", "1" + sCVV2 + "  ")
                    End If
                    ' The bare kind signs in with the password padded to 32, then the serial
                    ' number. The other kinds use the access token in 094 below.
                    If bShift4 Then sFields += Chr(28) + "019" + sAPIPassword.PadRight(32, " ") + sAPISerialNumber
                    ' The terminal id is sent only for the EMV kind, and only when one is set.
                    If sTransactionType = "Shift4EMV" And Not String.IsNullOrEmpty(sTerminalId) Then sFields += Chr(28) + "018" + sTerminalId
                    sFields += Chr(28) + "023" + "ALLDATA"
                    ' Layout: "0760", the second character of sCardPresent, the track length as
                    ' four digits, then the track. A 37-character track puts "0037" before it.
                    If Not bShift4 And sCardPresent.Length > 1 Then sFields += Chr(28) + "0760" & Mid(sCardPresent, 2, 1) & sTrackInformation.Length.ToString.PadLeft(4, "0") & sTrackInformation
                    ' A stored token travels in 039 for all three kinds.
                    If Not String.IsNullOrEmpty(sUniqueID) Then sFields += Chr(28) + "039" + sUniqueID
                    If Not bShift4 Then sFields += Chr(28) + "094" + sShift4AccessToken

                    ' Command "1D". sInvoice fills the header's invoice slot, and the card number
                    ' goes in the header only for the bare kind. An error's code and text come
                    ' back through sErrorCode and sResponse.
                    sResponseData = Shift4Send(sTransactionType, sHostIPAddress, iPortNumber, "1D", sTicket, sMerchantID, sInvoice, If(bShift4, sCardNumber, ""), sFields, sErrorCode, sResponse)

                    'The reply's 001 block: card type at 1, approval flag (A or D) at 55, approval code after it
                    Dim i001 As Integer = InStr(sResponseData, Chr(28) + "001")
                    ' Shift4Send returns "" on a timeout or a bad LRC. So this needs both a
                    ' non-error reply ("N" at 17) and an 001 block. i001 points at the separator,
                    ' so +4 skips it and "001".
                    If Mid(sResponseData, 17, 1) = "N" And i001 > 0 Then
                        Dim sBlock As String = Mid(sResponseData, i001 + 4, 65)
                        ' The first two characters of the block are passed back as sLongResponse.
                        sLongResponse = Left(sBlock, 2)
                        Dim i039 As Integer = InStr(sResponseData, Chr(28) + "039")
                        ' The token is the 16 characters after the separator and "039". It
                        ' replaces sUniqueID only when the reply has that block.
                        If i039 > 0 Then sUniqueID = Mid(sResponseData, i039 + 4, 16)
                        ' Only "A" approves. Any other flag leaves Charge False and falls to the
                        ' "Declined" line below.
                        If Mid(sBlock, 55, 1) = "A" Then
                            sShortResponse = Trim(Mid(sBlock, 56, 10))
                            ' sInvoice is handed back as the reference because Void sends it again
                            ' in the header's invoice slot.
                            sResponse = sInvoice
                            Charge = True
                        End If
                    End If
                    ' Charge, the function's own value, starts False. A well-formed reply that did
                    ' not approve is reported as "Declined". An error reply keeps the text
                    ' Shift4Send put in sResponse.
                    If Not Charge And Mid(sResponseData, 17, 1) = "N" Then sResponse = "Declined"

                Case "PC Charge"
                    ' Command "1". The account is the card number or, when that is empty, the
                    ' token. PCChargeSend leaves out every tag whose value is empty, such as a
                    ' missing track. An amount of 12.5 goes as "12.50".
                    Dim sReply As String = PCChargeSend(sHostIPAddress, iPortNumber, "USER_ID", sClerk, "CASHIER_NAME", sAPISerialNumber, "PASSWORD", sAPIPassword, "COMMAND", "1", "PROCESSOR_ID", sProcessorName, "MERCH_NUM", sMerchantID, "ACCT_NUM", If(String.IsNullOrEmpty(sCardNumber), sUniqueID, sCardNumber), "EXP_DATE", sExpirationDate, "TRACK_DATA", sTrackInformation, "TRANS_AMOUNT", dAmount.ToString("0.00"), "TICKET_NUM", sTicket, "CARDHOLDER", sName, "CUSTOMER_STREET", sAddress, "ZIP_CODE", sCustomerZIP)
                    Dim sResult As String = TagValue(sReply, "RESULT")
                    ' Either word approves, compared without regard to case through UCase.
                    ' Anything else, including an empty or missing RESULT, is a decline.
                    If UCase(sResult) = "CAPTURED" Or UCase(sResult) = "APPROVED" Then
                        ' INTRN_SEQ_NUM is the reference that Void later sends back under the same
                        ' tag.
                        sResponse = TagValue(sReply, "INTRN_SEQ_NUM")
                        sShortResponse = TagValue(sReply, "AUTH_CODE")
                        Charge = True
                    Else
                        ' Trim drops the joining space when either part is empty.
                        sResponse = Trim(sResult + " " + TagValue(sReply, "AUTH_CODE"))
                    End If

                Case "Elavon"
                    ' Transaction code "02". The amount goes through "######.00", so 12.5 gives
                    ' "12.50" and 0.5 gives ".50". Field 0003 takes the track when there is one,
                    ' else the token, else the card number. Field 0004 carries the expiry only
                    ' when no track is sent.
                    Dim recs As List(Of XElement) = ElavonPost(sHostIPAddress, sMerchantID, sCertificateName, sCertificateLocation, "0001", "02", "0002", dAmount.ToString("######.00"), "0003", If(sTrackInformation <> "", sTrackInformation, If(String.IsNullOrEmpty(sUniqueID), sCardNumber, sUniqueID)), "0004", If(sTrackInformation <> "", "", sExpirationDate), "0007", sInvoice, "0109", sTerminalId, "0110", sClerk, "0115", "010", "1008", "ID:", "8002", sLocationCode, "8006", sChainCode)
                    ' recs is Nothing when no usable answer came. "0000" in field 1003 is the only
                    ' approval, and AndAlso keeps SearchFieldCode from running on Nothing.
                    If recs IsNot Nothing AndAlso SearchFieldCode(recs, "1003") = "0000" Then
                        sShortResponse = SearchFieldCode(recs, "0006")
                        ' The account field of the reply becomes sUniqueID. Void passes it back as
                        ' sCardToken in the same field.
                        sUniqueID = SearchFieldCode(recs, "0003")
                        ' Field 7007 becomes the reference that Void sends in field 0007.
                        sResponse = SearchFieldCode(recs, "7007")
                        Charge = True
                    Else
                        ' With no answer the text is "Bad response". Otherwise it is whatever
                        ' field 1004 holds.
                        sResponse = If(recs Is Nothing, "Bad response", SearchFieldCode(recs, "1004"))
                    End If

                Case "Six Card"
                    ' bIsTestTransaction picks between the two service classes. Both are held as
                    ' Object, so the calls below bind late and share one code path.
                    Dim payService As Object = If(bIsTestTransaction, CObj(New com._dravolix.web2payuat.Pay), New com._dravolix.web2pay.Pay)
                    Dim payResult As Object
                    ' The sequence is the merchant id, then the current time as yyyyMMddHHmmss,
                    ' then the ticket.
                    Dim sSequence As String = sMerchantID & Now.ToString("yyyyMMddHHmmss") & sTicket
                    ' The timeout is set before either request is made.
                    payService.Timeout = 40000
                    If sTrackInformation <> "" Then
                        ' With track data the card-read request is used, and no card number or
                        ' expiry goes out.
                        payResult = payService.RequestCardRead(sMerchantID, sAPIPassword, "", dAmount.ToString("0.00"), "", sTrackInformation, sCVV2, sAddress, "", "", sCustomerZIP, "", sName, sSequence, sTicket, iDeviceID.ToString, "", "", "", "")
                    Else
                        ' Without track data the account is the token or the card number, and the
                        ' expiry is turned around: "1225" becomes "2512".
                        payResult = payService.RequestNoCardRead(sMerchantID, sAPIPassword, "", If(String.IsNullOrEmpty(sUniqueID), sCardNumber, sUniqueID), Right(sExpirationDate, 2) + Left(sExpirationDate, 2), "", "", sCVV2, sAddress, "", "", sCustomerZIP, "", sName, dAmount.ToString("0.00"), "", sSequence, sTicket, iDeviceID.ToString, "", "", "", "")
                    End If
                    ' ReturnCode 0 is the only approval. TxID is the reference that Void's
                    ' ReverseByTxID needs.
                    If payResult.ReturnCode = 0 Then
                        sResponse = payResult.TxID
                        sShortResponse = payResult.AuthorisationCode
                        sLongResponse = payResult.CardType
                        ' A reply without a token keeps the one passed in.
                        If Not String.IsNullOrEmpty(payResult.TokenNo) Then sUniqueID = payResult.TokenNo
                        Charge = True
                    Else
                        sResponse = payResult.ReturnText
                    End If

                Case "CME2"
                    ' TerminalID goes through Val, so "12" gives 12 and a non-numeric id gives 0.
                    ' The sale is face-to-face only when track data is present. The tax travels as
                    ' the single TOTAL_TAX line of IncludedAmounts.
                    Dim chargeRequest As New CME2.CCChargeType With {.SourceSystem = sProcessorName, .OutletCode = sMerchantID, .TerminalID = Val(sTerminalId), .MerchantReferenceNumber = sTicket,
                        .TransactionType = If(sTrackInformation = "", CME2.TransactionTypeType.NON_FACE_TO_FACE, CME2.TransactionTypeType.FACE_TO_FACE),
                        .AccountNumber = If(String.IsNullOrEmpty(sUniqueID), sCardNumber, sUniqueID), .ExpirationDate = sExpirationDate, .Track2Data = sTrackInformation, .CVV2 = sCVV2,
                        .TransactionAmount = dAmount, .IncludedAmounts = {New CME2.IncludedAmountType With {.type = CME2.IncludedAmountTypeType.TOTAL_TAX, .Value = dTax}},
                        .BillingLastName = sName, .BillingStreetAddress = sAddress, .BillingZipCode = sCustomerZIP}
                    ' Uses the class's _Timeout, as PCChargeSend does for its read.
                    Dim cmeService As New CME2.CME2_Generic With {.Timeout = _Timeout}
                    Dim chargeResponse As CME2.CCChargeResponseType = cmeService.CCCharge(chargeRequest)
                    ' The response code is handed back whether or not the charge was approved. 0
                    ' approves.
                    sErrorCode = chargeResponse.ResponseCode
                    If chargeResponse.ResponseCode = 0 Then
                        sShortResponse = chargeResponse.AuthorizationCode
                        ' The authorization code doubles as the reference in sResponse.
                        sResponse = chargeResponse.AuthorizationCode
                        Charge = True
                    Else
                        sResponse = chargeResponse.UserErrorMessage
                    End If

                Case Else
                    ' An unknown kind returns False with no request sent.
                    sResponse = "Processor not supported"
            End Select

        Catch ex As Exception
            ' Any exception from building, sending or reading a request ends as False with its
            ' message. ByRef values set before it stay as they were.
            sResponse = ex.Message
            Charge = False
        End Try

    End Function

    ''' <summary>
    ''' Reverses an approved charge by the reference Charge returned (sTransactionNumber); Elavon goes by the
    ''' reference number and the card token (sCardToken). On failure sShortResponse and sResponse say why.
    ''' </summary>
    Public Function Void(ByVal sProcessor As String, ByVal sClerk As String, ByVal sHostIPAddress As String, ByVal iPortNumber As Integer, ByVal sMerchantID As String, ByVal sAPISerialNumber As String, ByVal sAPIPassword As String, ByVal sCardToken As String, ByVal sTicket As String, ByVal sTransactionNumber As String, ByRef sResponse As String, ByRef sErrorCode As String, ByRef sShortResponse As String, ByRef sLongResponse As String, ByVal sCardNumber As String, ByVal dAmount As Decimal, ByVal sExpirationDate As String, ByVal sTerminalId As String, ByVal sLocationCode As String, ByVal sChainCode As String, ByVal sCertificateName As String, ByVal bIsTestTransaction As Boolean, ByVal sShift4AccessToken As String, ByRef sResponseData As String, ByVal sCertificateLocation As String) As Boolean
        ' Same split as in Charge. The part after "/" is sProcessorName, which is sent as
        ' PROCESSOR_ID.
        Dim sTransactionType As String = Split(sProcessor, "/")(0)
        Dim sProcessorName As String = Mid(sProcessor, sTransactionType.Length + 2)

        Try
            Select Case sTransactionType
                Case "Shift4", "Shift4P2PE", "Shift4EMV"
                    ' Command "08", with Charge's reference in the invoice slot and no card
                    ' number. The bare kind signs in with the password and serial in 019, the
                    ' others with the access token in 094. Shift4Send's error code lands in
                    ' sResponse and its text in sShortResponse.
                    sResponseData = Shift4Send(sTransactionType, sHostIPAddress, iPortNumber, "08", sTicket, sMerchantID, sTransactionNumber, "", If(sTransactionType = "Shift4", Chr(28) + "019" + sAPIPassword.PadRight(32, " ") + sAPISerialNumber, Chr(28) + "094" + sShift4AccessToken), sResponse, sShortResponse)
                    ' Success is a non-error reply. A timeout or a bad LRC gives "", and Mid of ""
                    ' is "", so Void is False.
                    Void = (Mid(sResponseData, 17, 1) = "N")

                Case "PC Charge"
                    ' Command "3" names the charge by the INTRN_SEQ_NUM that Charge returned.
                    Dim sReply As String = PCChargeSend(sHostIPAddress, iPortNumber, "USER_ID", sClerk, "CASHIER_NAME", sAPISerialNumber, "PASSWORD", sAPIPassword, "COMMAND", "3", "PROCESSOR_ID", sProcessorName, "MERCH_NUM", sMerchantID, "INTRN_SEQ_NUM", sTransactionNumber, "TICKET_NUM", sTicket)
                    ' Only "VOIDED", in any case, counts as success.
                    Void = (UCase(TagValue(sReply, "RESULT")) = "VOIDED")
                    If Not Void Then
                        sShortResponse = TagValue(sReply, "RESULT")
                        sResponse = TagValue(sReply, "AUTH_CODE")
                    End If

                Case "Elavon"
                    ' Transaction code "11". The token goes in 0003 and Charge's 7007 reference in
                    ' 0007, with the same amount format as Charge.
                    Dim recs As List(Of XElement) = ElavonPost(sHostIPAddress, sMerchantID, sCertificateName, sCertificateLocation, "0001", "11", "0002", dAmount.ToString("######.00"), "0003", sCardToken, "0004", sExpirationDate, "0007", sTransactionNumber, "0109", sTerminalId, "0110", sClerk, "0115", "010", "8002", sLocationCode, "8006", sChainCode)
                    ' AndAlso keeps SearchFieldCode from running on Nothing.
                    Void = recs IsNot Nothing AndAlso SearchFieldCode(recs, "1003") = "0000"
                    If Not Void Then
                        sShortResponse = "Declined"
                        sResponse = If(recs Is Nothing, "Bad response", SearchFieldCode(recs, "1004"))
                    End If

                Case "Six Card"
                    Dim payService As Object = If(bIsTestTransaction, CObj(New com._dravolix.web2payuat.Pay), New com._dravolix.web2pay.Pay)
                    ' Set before the reversal is sent.
                    payService.Timeout = 40000
                    ' The reversal needs only the TxID that Charge returned in sResponse.
                    Dim payResult As Object = payService.ReverseByTxID(sMerchantID, sAPIPassword, sTransactionNumber, "")
                    Void = (payResult.ReturnCode = 0)
                    If Not Void Then
                        sShortResponse = payResult.ReturnText
                        ' The numeric code is returned as text in sResponse, with ReturnText in
                        ' sShortResponse.
                        sResponse = payResult.ReturnCode.ToString
                    End If

                Case Else
                    ' Returns False and leaves sResponse as it was passed in.
                    sShortResponse = "Processor not supported"
            End Select

        Catch ex As Exception
            ' Any exception ends as False, with a fixed short text and the exception's message.
            sShortResponse = "Program Error"
            sResponse = ex.Message
            Void = False
        End Try

    End Function

    ''' <summary>
    ''' Cancels what the terminal is doing (a pending card read). On failure sResponse says why.
    ''' </summary>
    Public Function Cancel(ByVal sProcessor As String, ByVal sHostIPAddress As String, ByVal iPortNumber As Integer, ByVal sMerchantID As String, ByVal sTerminalId As String, ByVal iDeviceID As Integer, ByRef sResponse As String, ByRef sStatus As String, ByRef sMerchantNumber As String, ByRef sAuthCode As String, ByVal sShift4AccessToken As String) As Boolean
        ' Upper-casing makes the match below ignore the letter case of the kind. The bare kind has
        ' no case here and falls to Case Else.
        Dim sTransactionType As String = UCase(Split(sProcessor, "/")(0))     'RequestProcessor upper-cases the program here

        Try
            Select Case sTransactionType
                Case "SHIFT4EMV", "SHIFT4P2PE"
                    ' Command "96", with an empty ticket, invoice and card number. The kind is
                    ' passed on in its mixed-case spelling because Shift4Send compares sType by
                    ' exact text. The terminal id block goes only when one is set. An error's code
                    ' lands in sStatus and its text in sResponse.
                    Dim sReply As String = Shift4Send(If(sTransactionType = "SHIFT4EMV", "Shift4EMV", "Shift4P2PE"), sHostIPAddress, iPortNumber, "96", "", sMerchantID, "", "", If(String.IsNullOrEmpty(sTerminalId), "", Chr(28) + "018" + sTerminalId) + Chr(28) + "094" + sShift4AccessToken, sStatus, sResponse)
                    ' True only on a non-error reply. A timeout or a bad LRC yields "" and so
                    ' False.
                    Cancel = (Mid(sReply, 17, 1) = "N")

                Case Else
                    sResponse = "Processor not supported"
            End Select

        Catch ex As Exception
            sResponse = ex.Message
            Cancel = False
        End Try

    End Function

    ''' <summary>
    ''' Has the terminal read a card (command CD, as GetMetaToken) and returns the card's token in sTrack2.
    ''' Track data already read may be passed in sTrack2. On failure sErrorMessage says why.
    ''' </summary>
    Public Function CardRead(ByVal sProcessor As String, ByVal sHostIPAddress As String, ByVal iPortNumber As Integer, ByVal sMerchantID As String, ByVal sAPIPassword As String, ByVal iDeviceID As Integer, ByVal sTerminalId As String, ByVal sClerk As String, ByVal sLocationCode As String, ByVal sChainCode As String, ByRef sErrorMessage As String, ByRef sErrorCode As String, ByRef sTrack1 As String, ByRef sTrack2 As String, ByRef sTrack3 As String, ByVal sShift4AccessToken As String) As Boolean
        Dim sTransactionType As String = UCase(Split(sProcessor, "/")(0))     'RequestProcessor upper-cases the program here

        Try
            Select Case sTransactionType
                Case "SHIFT4EMV", "SHIFT4P2PE"
                    ' The 001 block in the layout Charge uses: a blank entry mode, card present
                    ' "Y", four spaces in the expiry slot, the clerk, the time and a blank flag.
                    ' Then come 28 zeros filling both 14-digit amount slots, 11 spaces, and any
                    ' track data already read.
                    Dim sFields As String = Chr(28) + "001" + "CC" + " " + "Y" + "    " + sClerk + Now.ToString("MMddyyHHmmss") + " " + StrDup(28, "0") + Space(11) + sTrack2
                    If Not String.IsNullOrEmpty(sTerminalId) Then sFields += Chr(28) + "018" + sTerminalId
                    ' Asks for ENHANCEDRECEIPTS besides ALLDATA, then adds the access token.
                    sFields += Chr(28) + "023" + "ALLDATA,ENHANCEDRECEIPTS" + Chr(28) + "094" + sShift4AccessToken

                    ' Command "CD", with no ticket, invoice or card number.
                    Dim sReply As String = Shift4Send(If(sTransactionType = "SHIFT4EMV", "Shift4EMV", "Shift4P2PE"), sHostIPAddress, iPortNumber, "CD", "", sMerchantID, "", "", sFields, sErrorCode, sErrorMessage)
                    Dim i086 As Integer = InStr(sReply, Chr(28) + "086")
                    If Mid(sReply, 17, 1) = "N" And i086 > 0 Then
                        ' The token is the 16 characters that start six places after the
                        ' separator, past "086" and two more characters.
                        sTrack2 = Mid(sReply, i086 + 6, 16)
                        CardRead = True
                    ElseIf Mid(sReply, 17, 1) = "N" Then
                        ' A non-error reply without the 086 block still fails. An error reply
                        ' keeps the text Shift4Send set.
                        sErrorMessage = "No token returned."
                    End If

                Case Else
                    sErrorMessage = "Processor not supported"
            End Select

        Catch ex As Exception
            sErrorMessage = ex.Message
            CardRead = False
        End Try

    End Function

    ''' <summary>
    ''' Builds a Shift4 request (the header of the other members, field 000, then sFields) and sends it through
    ''' AutoVoid, which frames it STX...ETX+LRC over TLS (Shift4) or TCP (Shift4P2PE/EMV) and hands back the raw reply.
    ''' Returns the reply between STX and ETX, or "" when none came or its LRC is wrong. A reply without "N" at 17
    ''' is an error: its code and the text of field 999 come back as the other members read them.
    ''' </summary>
    Private Function Shift4Send(ByVal sType As String, ByVal sHostIPAddress As String, ByVal iPortNumber As Integer, ByVal sCommand As String, ByVal sTicket As String, ByVal sMerchantID As String, ByVal sInvoice As String, ByVal sCardNumber As String, ByVal sFields As String, ByRef sErrorCode As String, ByRef sErrorText As String) As String
        ' Header: "$0", the two-character command and the ticket padded to 12. Then "N" and, for
        ' the bare kind, nine zeros, the merchant id and ten zeros, or for the other kinds 29
        ' zeros. Then the invoice left-padded with zeros to 10 ("123" gives "0000000123"), then
        ' the card number.
        Dim sRequest As String = "$0" + sCommand + sTicket.PadRight(12, " ") + If(sType = "Shift4", "N000000000" + sMerchantID + "0000000000", "N" + StrDup(29, "0")) + sInvoice.PadLeft(10, "0") + sCardNumber
        ' Field 000 names the interface, with a different text for the bare kind. The caller's
        ' fields follow it unchanged.
        sRequest += Chr(28) + "000" + If(sType = "Shift4", "BRAMEVEX 5.1:TcpIp", "BRAMEVEX:Net:2.0.1") + sFields

        Dim sReply As String = ""
        Dim sNote As String = ""
        ' AutoVoid sends the request and puts the raw reply, with STX first, in sReply.
        AutoVoid(sType, sHostIPAddress, iPortNumber, sRequest, sNote, sNote, sReply)

        ' The reply's content lies between the STX at position 1 and the first ETX. An ETX at 22
        ' gives Mid(sReply, 2, 20). With no ETX, or an ETX at position 1, the content is "".
        Dim iETX As Integer = InStr(sReply, Chr(3))
        Dim sRemove As String = If(iETX > 1, Mid(sReply, 2, iETX - 2), "")
        ' The LRC starts at 3, the ETX code, and XORs in every content character, so it covers the
        ' content and the ETX. Content "AB" gives 3 Xor 65 Xor 66 = 0.
        Dim iLRC As Integer = 3
        For iCharCount As Integer = 1 To sRemove.Length
            iLRC = iLRC Xor Asc(Mid(sRemove, iCharCount, 1))
        Next

        ' Empty content is reported as a timeout, whatever the cause.
        If sRemove = "" Then
            sErrorText = "Timeout"
            Return ""
        ElseIf Mid(sReply, iETX + 1, 1) <> Chr(iLRC) Then
            sErrorText = "Bad LRC in response"
            Return ""
        ElseIf Mid(sRemove, 17, 1) <> "N" Then
            ' A reply without "N" at 17 carries a six-character code at 18. When present, up to 16
            ' trimmed characters after the 999 marker are its text; without 999 the text is "Error
            ' " and the code.
            sErrorCode = Mid(sRemove, 18, 6)
            Dim i999 As Integer = InStr(sRemove, Chr(28) + "999")
            sErrorText = If(i999 > 0, Trim(Mid(sRemove, i999 + 4, 16)), "Error " + sErrorCode)
        End If
        ' An error reply is still returned, so callers check position 17 themselves.
        Return sRemove
    End Function

    ''' <summary>
    ''' Sends PC Charge an XML_REQUEST of the given tag/value pairs (empty values left out) over TLS, as Settle does,
    ''' and returns the reply.
    ''' </summary>
    Private Function PCChargeSend(ByVal sHostIPAddress As String, ByVal iPortNumber As Integer, ByVal ParamArray aFields() As String) As String
        ' Wraps the pairs in XML_FILE and XML_REQUEST, one tag per line.
        Dim sRequest As String = "<XML_FILE xmlns=" & Chr(34) & "x-schema:.\dtd\stnd.xdr" & Chr(34) & ">" & vbCrLf & "    <XML_REQUEST>" & vbCrLf
        ' Items are read in pairs as name, then value. With an odd count the last name has no
        ' value and is skipped: five items give i = 0 and 2 only.
        For i As Integer = 0 To aFields.Length - 2 Step 2
            ' Values that are empty or Nothing are left out, so a missing field is absent rather
            ' than an empty tag.
            If Not String.IsNullOrEmpty(aFields(i + 1)) Then sRequest &= "        <" & aFields(i) & ">" & aFields(i + 1) & "</" & aFields(i) & ">" & vbCrLf
        Next
        sRequest &= "    </XML_REQUEST>" & vbCrLf & "</XML_FILE>"

        ' The client and the TLS stream are both disposed when the Using block ends, on an
        ' exception as well. ValidateServerCertificate decides whether the server's certificate is
        ' accepted.
        Using client As New System.Net.Sockets.TcpClient(sHostIPAddress, iPortNumber), secureStream As New System.Net.Security.SslStream(client.GetStream, False, AddressOf ValidateServerCertificate)
            ' The host address is also the name that the server's certificate is checked against.
            secureStream.AuthenticateAsClient(sHostIPAddress)
            Dim sendBytes As Byte() = System.Text.Encoding.ASCII.GetBytes(sRequest)
            secureStream.Write(sendBytes, 0, sendBytes.Length)
            ' The read timeout is set before the read, so a server that stays silent ends in an
            ' exception, which the callers' Catch turns into response text.
            secureStream.ReadTimeout = _Timeout
            ' A VB array bound is its last index, so the buffer holds ReceiveBufferSize + 1 bytes.
            Dim TempBuffer(client.ReceiveBufferSize) As Byte
            ' Decodes only the bytes that this one Read returned.
            Return System.Text.Encoding.ASCII.GetString(TempBuffer, 0, secureStream.Read(TempBuffer, 0, TempBuffer.Length))
        End Using
    End Function

    ''' <summary>
    ''' Returns the text between the first opening tag and the closing tag after it. An absent
    ''' opening tag gives "".
    ''' </summary>
    Private Function TagValue(ByVal sXml As String, ByVal sTag As String) As String
        Dim iStart As Integer = InStr(sXml, "<" & sTag & ">")
        If iStart = 0 Then Return ""
        ' Moves past the opening tag: for "<RESULT>APPROVED</RESULT>", iStart goes from 1 to 9.
        iStart += sTag.Length + 2
        ' The closing tag there is at 17, so 17 - 9 = 8 characters give "APPROVED". With no
        ' closing tag InStr gives 0, the length would be negative, and Math.Max makes the result
        ' "".
        Return Mid(sXml, iStart, Math.Max(0, InStr(iStart, sXml, "</" & sTag & ">") - iStart))
    End Function

    ''' <summary>
    ''' Posts a ProtoBase transaction of the given field number/value pairs to Elavon, as GetToken does, and returns
    ''' its API fields, or Nothing when no answer came.
    ''' </summary>
    Private Function ElavonPost(ByVal sURL As String, ByVal sMerchantID As String, ByVal sCertificateName As String, ByVal sCertificateLocation As String, ByVal ParamArray aFields() As String) As List(Of XElement)
        Dim DQ As String = Chr(34)
        ' The body is a form field named XMLDOC, whose value is the XML batch built below.
        Dim strRequest As String = "XMLDOC=<?xml version=" + DQ + "1.0" + DQ + " encoding=" + DQ + "UTF-8" + DQ + "?>" + vbCrLf
        strRequest += "<ProtoBase_Transaction_Batch xmlns:xsi=" + DQ + "http://www.w3.org/2001/XMLSchema-instance" + DQ
        strRequest += " xsi:noNamespaceSchemaLocation=" + DQ + "http://www.protobase.com/XML/PBAPI1.xsd" + DQ + ">" + vbCrLf
        ' Always a batch that is not a settlement, holding one Transaction.
        strRequest += "<Settlement_Batch>false</Settlement_Batch>" + vbCrLf + "<Transaction>" + vbCrLf
        ' Pairs as in PCChargeSend, but every value is written, even an empty one.
        For i As Integer = 0 To aFields.Length - 2 Step 2
            strRequest += "<API_Field>" + vbCrLf + "<Field_Number>" + aFields(i) + "</Field_Number>" + vbCrLf + "<Field_Value>" + aFields(i + 1) + "</Field_Value>" + vbCrLf + "</API_Field>" + vbCrLf
        Next
        strRequest += "</Transaction>" + vbCrLf + "</ProtoBase_Transaction_Batch>"

        ' HttpPost gets the kind, the certificate name and location, and the merchant id along
        ' with the URL and the body.
        Dim xmlResponse As String = HttpPost("Elavon", sURL, strRequest, sCertificateName, sMerchantID, sCertificateLocation)
        ' An empty reply, or one starting "Error - ", gives Nothing, which Charge and Void report
        ' as "Bad response".
        If String.IsNullOrEmpty(xmlResponse) OrElse xmlResponse.StartsWith("Error - ") Then Return Nothing
        ' Otherwise the reply's API fields are parsed into the list that SearchFieldCode reads.
        Return ParseXMLResponse(xmlResponse)
    End Function

End Class

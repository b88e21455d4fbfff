' Voids every payment recorded against a valet ticket, then voids the ticket itself, all within
' one request handled by the RequestProcessor. VoidTransactionByTicketNumber first validates the
' request parameters and loads the ticket, and it refuses tickets paid with non-free player card
' payments. It then walks cash, comp, EFTPOS, posting and credit card records in that order,
' voiding active ones, reversing accounting entries and clearing their links in the ticket's
' services. Card voids go through a payment program configured from system and device settings,
' and hotel and guest type records can override its tokens. Frequent parker points, the ticket
' row, its pagers and the updated services are handled last.
Imports ZenlaFen.CVPS_Objects
Imports ZenlaFen.CVPS_DAL
Imports ZenlaFen.WELMEZA.Utilities
Imports log4net
Imports CommonUtilities
Imports ZenlaFen.WELMEZA.Objects
Imports ZenlaFen.WELMEZA.ClientConnections

Partial Public Class RequestProcessor


    ''' <summary>
    ''' Returns a response whose ResultsObject holds the overall Boolean outcome. ResultError is
    ''' NoErrors even when that outcome is False, so callers must read ResultsObject and Message.
    ''' Validation failures return InvalidData early, and any exception escaping the body returns
    ''' UnHandledException. Message is built by appending, so several failed card voids produce
    ''' concatenated text.
    ''' </summary>
    Private Function VoidTransactionByTicketNumber(ByVal Request As CVPSRequest) As CVPSResponse

        Dim oResponse As New CVPSResponse
        ' Used only at the end, to void the ticket row once the payment steps have succeeded.
        Dim oRDAL As New ZenlaFen.CVPS_DAL.ValetHandler.RequestsDAL
        Dim nEmployeeID As Integer = 0
        Dim sTicketNumber As String = String.Empty
        Dim nDeviceID As Integer = 0
        Dim oAUI As AuthenticatedUserInformation = Nothing
        Dim dArrivalDateTime As Date = Nothing
        Dim DepartureDateTie As Date = Nothing
        ' Stays at the default minimum Date when PaidDateTime is absent, so every posted posting
        ' counts as later than it in the posting check below.
        Dim dPaidDateTime As Date = Nothing
        Dim sUserName As String = String.Empty
        Dim bResult As Boolean = False
        ' Stays True only when no payment record of any kind was found to void. In that case the
        ' outcome falls back to the ticket's paid flag.
        Dim bShowPrintList As Boolean = True

        Dim sProgramName As String = String.Empty
        Dim sProcessingCompany As String = String.Empty
        Dim sHost As String = String.Empty
        Dim nPort As Integer = 0
        Dim sMerchantID As String = String.Empty
        Dim sUsernum As String = String.Empty
        Dim sClerkID As String = String.Empty
        Dim sApiUsername As String = String.Empty
        Dim sPassword As String = String.Empty
        Dim sCreditComputerName As String = String.Empty
        Dim sRespMsg As String = String.Empty
        Dim sCreditCardType As String = String.Empty
        Dim sErrMsg As String = String.Empty
        Dim sAuthCodeStored As String = String.Empty
        Dim sCreditCardNumber As String = String.Empty
        Dim sCertificateName As String = String.Empty
        Dim sCreditTransAuthCode As String = String.Empty
        Dim decCreditCardAmount As Decimal = Decimal.Zero
        Dim sCreditCardExpDate As String = String.Empty
        Dim sTerminalID As String = String.Empty
        Dim locID As String = String.Empty
        Dim sChainCode As String = String.Empty
        Dim bIsTestTransaction As Boolean = False

        Dim oConfigDAL As SystemHandler.ConfigSystemItemsDAL
        ' Holds the global access-token config item, so that a token obtained from the processor
        ' can be written back over it.
        Dim oFPPCredentialsLocal As ConfigSystemItem = Nothing
        ' Token state for the access-token programs. It is filled from configuration, may then be
        ' overridden by hotel and guest type settings, and is requested from the processor if it
        ' is still empty.
        Dim sAccessToken As String = ""
        Dim sGUID As String = ""
        Dim sAuthToken As String = ""
        Dim bIsAuthenticated As Boolean = False
        Dim sResponseXML As String = ""
        ' Certificate store location passed to the card void. A device setting can switch it to
        ' CurrentUser.
        Dim sCertificateLocation As String = "LocalMachine"
        ' Router index passed to VoidFreedomPayTransaction. It stays "0" unless a non-empty lane
        ' number is configured for the device.
        Dim sFPPRouterIndex As String = "0"


        Try

            If Request.Parameters.ContainsKey("ConnectionString") Then
                Dim sConnectionString As String = CStr(Request.Parameters("ConnectionString"))
            End If
            ' The CInt and CDate conversions here throw on malformed values. The outer Catch turns
            ' that into an UnHandledException response before anything has been voided.
            If Request.Parameters.ContainsKey("EmployeeID") Then
                nEmployeeID = CInt(Request.Parameters("EmployeeID"))
            End If
            If Request.Parameters.ContainsKey("TicketNumber") Then
                sTicketNumber = Request.Parameters("TicketNumber")
            End If
            If Request.Parameters.ContainsKey("UserName") Then
                sUserName = CType(Request.Parameters("UserName"), String)
            End If
            If Request.Parameters.ContainsKey("DeviceID") Then
                nDeviceID = CInt(Request.Parameters("DeviceID"))
            End If
            If Request.Parameters.ContainsKey("AUI") Then
                ' DirectCast requires the AUI parameter to hold an AuthenticatedUserInformation
                ' instance. The cash, comp and EFTPOS loops read oAUI.UserID, and so do the clerk
                ' ID and the DAL updates. Any ticket with such records therefore needs this
                ' parameter.
                oAUI = DirectCast(Request.Parameters("AUI"), AuthenticatedUserInformation)
            End If
            If Request.Parameters.ContainsKey("MerchantID") Then
                ' A merchant ID supplied in the request takes precedence. The configuration loops
                ' below fill sMerchantID only while it is still empty.
                sMerchantID = Request.Parameters("MerchantID")
            End If
            If Request.Parameters.ContainsKey("PaidDateTime") Then
                dPaidDateTime = CDate(CType(Request.Parameters("PaidDateTime"), String))
            End If
            If Request.Parameters.ContainsKey("IsTestTransaction") Then
                ' The comparison ignores case, so "true", "True" and "TRUE" all enable test mode.
                ' Any other value, or a missing key, leaves it False.
                If Request.Parameters("IsTestTransaction").ToString.ToUpper = "TRUE" Then
                    bIsTestTransaction = True
                Else
                    bIsTestTransaction = False
                End If
            End If
            If Request.Parameters.ContainsKey("ArrivalDateTime") Then
                dArrivalDateTime = CDate(CType(Request.Parameters("ArrivalDateTime"), String))
            End If

            ' Zero or negative employee IDs are rejected. The device check below rejects only
            ' zero, so a negative device ID passes.
            If nEmployeeID <= 0 Then
                oResponse.Results = Nothing
                oResponse.MethodProcessed = Request.Method
                oResponse.Message = "No request employee ID supplied."
                oResponse.ResultError = CVPSResponse.ErrorCodes.InvalidData
                Return oResponse
            End If
            If sTicketNumber = String.Empty Then
                oResponse.Results = Nothing
                oResponse.MethodProcessed = Request.Method
                oResponse.Message = "No ticket number supplied."
                oResponse.ResultError = CVPSResponse.ErrorCodes.InvalidData
                Return oResponse
            End If
            ' The device ID selects device-local processor settings later on, so it is required
            ' even for tickets that have no card payments.
            If nDeviceID = 0 Then
                oResponse.Results = Nothing
                oResponse.MethodProcessed = Request.Method
                oResponse.Message = "No device ID supplied."
                oResponse.ResultError = CVPSResponse.ErrorCodes.InvalidData
                Return oResponse
            End If

            ' Empty string and Nothing are passed for the DAL's remaining parameters. When no
            ' ticket matches, the payment lookups are skipped. The services lookup below, however,
            ' reads oTicketIn.ParkingTransID directly, so an unknown ticket number ends in the
            ' outer Catch with UnHandledException.
            Dim oTicketIn As TicketInformation = (New ZenlaFen.CVPS_DAL.ValetHandler.TicketsDAL).RetrieveTicketByTicketNumber(sTicketNumber, "", Nothing)

            '' Check for a player card transaction.
            Dim oPlayerCardTransactionDAL As New ZenlaFen.CVPS_DAL.ParkingHandler.PlayerCardTransactionDAL
            Dim ocolPlayerCardTransactionsIn As List(Of PlayerCardTransaction) = Nothing
            If oTicketIn IsNot Nothing Then
                ocolPlayerCardTransactionsIn = oPlayerCardTransactionDAL.RetrievePlayerCardTransactionByParkingTransID(oTicketIn.ParkingTransID, "", Nothing)
            End If

            ' Sums the amounts of all player card payments for the ticket's parking transaction.
            ' The total decides whether the void may go ahead.
            If ocolPlayerCardTransactionsIn IsNot Nothing AndAlso ocolPlayerCardTransactionsIn.Count > 0 Then
                Dim dPCTransTotal As Decimal = New Decimal(0)
                For Each pct As PlayerCardTransaction In ocolPlayerCardTransactionsIn
                    dPCTransTotal += pct.Amount
                Next

                oConfigDAL = New SystemHandler.ConfigSystemItemsDAL
                Dim bCanVoidWithPC As Boolean = False
                Try
                    ' The setting defaults to "False" when the key is absent. A lookup exception
                    ' is logged and leaves voiding with player cards disallowed.
                    Dim oConfigSystemItem As ConfigSystemItem = oConfigDAL.GetConfigByKey("request_allowvoidwithfreeplayercard", "False", -1, Nothing, "")
                    If oConfigSystemItem IsNot Nothing AndAlso oConfigSystemItem.ConfigValue.ToUpper = "TRUE" Then
                        bCanVoidWithPC = True
                    End If
                Catch ex As Exception
                    _log.Info("Error retrieving allow ticket with player card void setting. ", ex)
                End Try

                ' Rejects the void unless the setting is on and the player card total is zero or
                ' less. With the setting TRUE and two payments of 0, the total is 0 and the void
                ' continues. With the setting TRUE and a 5.00 payment, or with the setting off and
                ' any total, the method returns InvalidData.
                If Not bCanVoidWithPC Or (bCanVoidWithPC And dPCTransTotal > 0) Then
                    oResponse.Results = Nothing
                    oResponse.MethodProcessed = Request.Method
                    oResponse.Message = "Tickets paid with a player card can't be voided."
                    oResponse.ResultError = CVPSResponse.ErrorCodes.InvalidData
                    Return oResponse
                End If
            End If

            '' Check the setting to determine if accounting transactions should be made upon a cash or credit transaction.
            Dim bMakeAccountingTransaction As Boolean = False
            oConfigDAL = New SystemHandler.ConfigSystemItemsDAL
            Try
                ' When this key is TRUE, each voided cash, EFTPOS or card payment is followed by
                ' an accounting transaction with a negated amount. Comp voids never post one. A
                ' lookup error leaves the setting off.
                Dim oConfig As ConfigSystemItem = oConfigDAL.GetConfigByKey("hotelinterface_cashcredittoroom", "FALSE", -1, Nothing, "")
                If oConfig IsNot Nothing AndAlso oConfig.ConfigValue.ToUpper = "TRUE" Then
                    bMakeAccountingTransaction = True
                End If
            Catch ex As Exception
                _log.Info("Error retrieving accounting transactions setting. ", ex)
            Finally
                oConfigDAL = Nothing
            End Try

            '' Check for cash, credit card and eftpos transactions are paid.
            Dim oCashTransactionDAL As New ZenlaFen.CVPS_DAL.ParkingHandler.CashTransactionDAL
            Dim colCashTransactionsIn As List(Of CashTransaction) = Nothing

            Dim oCreditCardTransactionDAL As New ZenlaFen.CVPS_DAL.ParkingHandler.CreditCardTransactionDAL
            Dim colCreditCardTransactionsIn As List(Of CreditCardTransaction) = Nothing

            Dim oEftposTransactionDAL As New ZenlaFen.CVPS_DAL.ParkingHandler.EftposTransactionDAL
            Dim colEftposTransactionsIn As List(Of EftposTransaction) = Nothing

            Dim oPostingDAL As New ZenlaFen.CVPS_DAL.RatesHandler.PostingDAL
            Dim colPostingsIn As List(Of Posting) = Nothing

            Dim oCompCardTransactionDAL As New ZenlaFen.CVPS_DAL.ParkingHandler.CompTransactionDAL
            Dim colCompCardTransactionsIn As List(Of CompTransaction) = Nothing

            ' All five payment lists stay Nothing when the ticket was not found, which skips every
            ' void section below.
            If oTicketIn IsNot Nothing Then
                colCreditCardTransactionsIn = oCreditCardTransactionDAL.RetrieveCreditCardTransactionByParkingTransID(oTicketIn.ParkingTransID, "", Nothing)
                colCashTransactionsIn = oCashTransactionDAL.RetrieveCashTransactionByParkingTransID(oTicketIn.ParkingTransID, "", Nothing)
                colEftposTransactionsIn = oEftposTransactionDAL.RetrieveEftposTransactionByParkingTransID(oTicketIn.ParkingTransID, "")
                colPostingsIn = oPostingDAL.RetrievePostingsByTicketNumber(oTicketIn.TicketNumber, "", Nothing)
                colCompCardTransactionsIn = oCompCardTransactionDAL.RetrieveCompTransactionByTicketNumber(oTicketIn.TicketNumber, "")
            End If

            '' Retrieve all ticket services.
            Dim oRequest As New CVPSRequest()
            Dim oResponse2 As New CVPSResponse()
            Dim lTS As New List(Of TicketServiceInformation)
            ' Set when any service's payment link is cleared. It triggers the UpdateTicketServices
            ' call at the end of the method.
            Dim bServicesUpdated As Boolean = False
            ' Calls this processor's own RetrieveTicketServices handler through a synthetic
            ' request. The same oRequest object is reused later for UpdateTicketServices.
            oRequest.Method = NameOf(RetrieveTicketServices)
            oRequest.Parameters.Clear()
            oRequest.Parameters.Add("ParkingTransID", oTicketIn.ParkingTransID)
            oResponse2 = RetrieveTicketServices(oRequest)
            If oResponse2 IsNot Nothing AndAlso oResponse2.ResultError = 0 Then
                ' Uses the in-memory ResultsObject when present and deserialises the Results
                ' string only when it is Nothing. Every service then gets FixAmount equal to its
                ' ActualAmount, so the later UpdateTicketServices call sends each service with
                ' those two values matching.
                lTS = If(oResponse2.ResultsObject, SerializationHelper.SerializationHelpers.Deserialize(Of List(Of TicketServiceInformation))(oResponse2.Results))
                For i As Integer = 0 To lTS.Count - 1
                    lTS(i).FixAmount = lTS(i).ActualAmount
                Next
            End If

            '' Void cash transactions.
            If colCashTransactionsIn IsNot Nothing AndAlso colCashTransactionsIn.Count > 0 Then
                ' Any cash record, even an inactive one, clears bShowPrintList, so the paid-flag
                ' fallback below no longer applies.
                _log.Info($"PaidDateTime = {dPaidDateTime.ToString}")
                bShowPrintList = False
                For Each oCashTransactionIn As CashTransaction In colCashTransactionsIn
                    _log.Info($"ct.TransactionDateTime = {oCashTransactionIn.TransactionDateTime.ToString}")
                    _log.Info($"ct.TransactionID = {oCashTransactionIn.TransactionID}")
                    _log.Info($"ct.StatusCode = {oCashTransactionIn.StatusCode}")
                    _log.Info($"ct.TicketNumber = {oCashTransactionIn.TicketNumber}")
                    _log.Info($"oAUI.UserID = {oAUI.UserID}")
                    ' Only records with status "A" are voided; all others are logged and skipped.
                    ' A repeated void request therefore leaves records that are already "V"
                    ' untouched.
                    If oCashTransactionIn.StatusCode = "A" Then
                        oCashTransactionIn.StatusCode = "V"
                        bResult = True
                        ' The update receives the record while its Amount is still positive. The
                        ' negation for accounting happens afterwards, on the same object.
                        oCashTransactionDAL.AddUpdateOrDeleteCashTransaction(oCashTransactionIn, Enums.Actions.Update, oAUI, Nothing, "")

                        '' Set smarking tickets to be resent.
                        VoidSmarking(sTicketNumber, dArrivalDateTime, oCashTransactionIn, Nothing, Nothing)

                        '' Void accounting transaction (this will add a negative amount accounting transaction (if it's a smarking ticket).
                        If bMakeAccountingTransaction Then
                            ' Negates the amount in place, so the manager log entry below prints
                            ' it negative. An amount of 10 becomes -10 and is logged as "Cash
                            ' -$10.00".
                            oCashTransactionIn.Amount = Decimal.Negate(oCashTransactionIn.Amount)
                            PostAccountingTransaction(oTicketIn, oCashTransactionIn, Nothing, Nothing)
                        End If

                        '' Remove cash link in ticket services.
                        If lTS IsNot Nothing Then
                            ' Clears the cash link on every service that referenced this
                            ' transaction, and flags the services for the final
                            ' UpdateTicketServices call.
                            For Each oTS As TicketServiceInformation In lTS
                                If oTS.Cash_TransactionID = oCashTransactionIn.TransactionID Then
                                    oTS.Cash_TransactionID = 0
                                    bServicesUpdated = True
                                End If
                            Next
                        End If

                        Dim oManLogDAL As New ZenlaFen.CVPS_DAL.ParkingHandler.ManagersLogEventDAL
                        Try
                            ' The format gives a currency sign, thousands separators and two
                            ' decimals, with no leading zero. For example, 1234.5 gives
                            ' "$1,234.50" and 0.5 gives "$.50". Failures writing this log entry
                            ' are swallowed, so they never stop the void.
                            oManLogDAL.AddManagersEventLog(CInt(ManagerEventTypes.VoidCashCredit), nEmployeeID, oTicketIn.TicketNumber, $"Cash {oCashTransactionIn.Amount.ToString("$###,###.00")}", Nothing)
                        Catch
                        Finally
                            oManLogDAL = Nothing
                        End Try
                    Else
                        _log.Info($"FALSE > ct.StatusCode = ""A"" ")
                    End If
                Next
            End If

            '' Void Comp transactions.
            If colCompCardTransactionsIn IsNot Nothing AndAlso colCompCardTransactionsIn.Count > 0 Then
                ' Comp records follow the cash pattern with three differences. They are looked up
                ' by ticket number, they are not passed to VoidSmarking, and they get no
                ' accounting reversal, so their amount is logged as positive.
                _log.Info($"PaidDateTime = {dPaidDateTime.ToString}")
                bShowPrintList = False
                For Each oCompCardTransactionIn As CompTransaction In colCompCardTransactionsIn
                    _log.Info($"cmpt.TransactionDateTime = {oCompCardTransactionIn.TransactionDateTime.ToString}")
                    _log.Info($"cmpt.TransactionID = {oCompCardTransactionIn.TransactionID}")
                    _log.Info($"cmpt.StatusCode = {oCompCardTransactionIn.StatusCode}")
                    _log.Info($"cmpt.TicketNumber = {oCompCardTransactionIn.TicketNumber}")
                    _log.Info($"oAUI.UserID = {oAUI.UserID}")
                    If oCompCardTransactionIn.StatusCode = "A" Then
                        oCompCardTransactionIn.StatusCode = "V"
                        bResult = True
                        oCompCardTransactionDAL.AddUpdateOrDeleteCompTransaction(oCompCardTransactionIn, Enums.Actions.Update, oAUI, Nothing, "")

                        '' Remove comp link in ticket services.
                        If lTS IsNot Nothing Then
                            For Each oTS As TicketServiceInformation In lTS
                                If oTS.Comp_TransactionID = oCompCardTransactionIn.TransactionID Then
                                    oTS.Comp_TransactionID = 0
                                    bServicesUpdated = True
                                End If
                            Next
                        End If

                        Dim oManLogDAL As New ZenlaFen.CVPS_DAL.ParkingHandler.ManagersLogEventDAL
                        Try
                            ' Comp voids use the same VoidCashCredit event type as cash and card
                            ' voids. Only the description prefix tells them apart.
                            oManLogDAL.AddManagersEventLog(CInt(ManagerEventTypes.VoidCashCredit), nEmployeeID, oTicketIn.TicketNumber, $"Comp {oCompCardTransactionIn.Amount.ToString("$###,###.00")}", Nothing)
                        Catch
                        Finally
                            oManLogDAL = Nothing
                        End Try
                    Else
                        _log.Info($"FALSE > cmpt.StatusCode = ""A"" ")
                    End If
                Next
            End If

            '' Void eftpos transactions.
            If colEftposTransactionsIn IsNot Nothing AndAlso colEftposTransactionsIn.Count > 0 Then
                ' Follows the cash pattern: records with status "A" are saved as voided and passed
                ' to VoidSmarking in its EFTPOS argument. When accounting is on, they are reversed
                ' with a negated amount, which the log entry then prints.
                _log.Info($"PaidDateTime = {dPaidDateTime.ToString}")
                bShowPrintList = False
                For Each oEftposTransactionIn As EftposTransaction In colEftposTransactionsIn
                    _log.Info($"et.TransactionDateTime = {oEftposTransactionIn.TransactionDateTime.ToString}")
                    _log.Info($"et.TransactionID = {oEftposTransactionIn.TransactionID}")
                    _log.Info($"et.StatusCode = {oEftposTransactionIn.StatusCode}")
                    _log.Info($"et.TicketNumber = {oEftposTransactionIn.TicketNumber}")
                    _log.Info($"oAUI.UserID = {oAUI.UserID}")
                    If oEftposTransactionIn.StatusCode = "A" Then
                        oEftposTransactionIn.StatusCode = "V"
                        bResult = True
                        oEftposTransactionDAL.AddUpdateOrDeleteEftposTransaction(oEftposTransactionIn, Enums.Actions.Update, oAUI, Nothing)

                        '' Set smarking tickets to be resent.
                        VoidSmarking(sTicketNumber, dArrivalDateTime, Nothing, Nothing, oEftposTransactionIn)

                        '' Void accounting transaction (this will add a negative amount accounting transaction (if it's a smarking ticket).
                        If bMakeAccountingTransaction Then
                            oEftposTransactionIn.Amount = Decimal.Negate(oEftposTransactionIn.Amount)
                            PostAccountingTransaction(oTicketIn, Nothing, Nothing, oEftposTransactionIn)
                        End If

                        '' Remove eftpos link in ticket services.
                        If lTS IsNot Nothing Then
                            For Each oTS As TicketServiceInformation In lTS
                                If oTS.Eftpos_TransactionID = oEftposTransactionIn.TransactionID Then
                                    oTS.Eftpos_TransactionID = 0
                                    bServicesUpdated = True
                                End If
                            Next
                        End If

                        Dim oManLogDAL As New ZenlaFen.CVPS_DAL.ParkingHandler.ManagersLogEventDAL
                        Try
                            oManLogDAL.AddManagersEventLog(CInt(ManagerEventTypes.VoidCashCredit), nEmployeeID, oTicketIn.TicketNumber, $"EFTPOS {oEftposTransactionIn.Amount.ToString("$###,###.00")}", Nothing)
                        Catch
                        Finally
                            oManLogDAL = Nothing
                        End Try
                    Else
                        _log.Info($"FALSE > et.StatusCode = ""A"" ")
                    End If
                Next
            End If

            '' Void Posting transactions.
            If colPostingsIn IsNot Nothing AndAlso colPostingsIn.Count > 0 Then
                For Each oPosting As Posting In colPostingsIn
                    ' Voids at most one posting: the first that is posted, dated after the paid
                    ' time and has a positive amount. When PaidDateTime is absent, the comparison
                    ' is against the minimum date, so the first posted positive posting qualifies.
                    ' Its result overwrites bResult rather than combining with it.
                    If oPosting.Posted = 1 And oPosting.PostedDateTime > dPaidDateTime And oPosting.PostingAmount > 0 Then
                        bShowPrintList = False
                        bResult = VoidPosting(oTicketIn, oPosting, oAUI)
                        Exit For
                    End If
                Next
            End If

            '' Void credit card transactions.
            If colCreditCardTransactionsIn IsNot Nothing AndAlso colCreditCardTransactionsIn.Count > 0 Then
                ' Processor configuration is read only when there are card transactions to void.
                bShowPrintList = False

                oConfigDAL = New SystemHandler.ConfigSystemItemsDAL
                Dim colConfigsSystem As New List(Of CVPS_Objects.ConfigSystemItem)
                ' Loads all global "cc_" settings in one call, passing -1 as the device. The two
                ' loops below pick individual keys out of this list.
                colConfigsSystem = oConfigDAL.GetConfigByKeyPrefix("cc_", -1, False, Nothing, "")

                ' A device-specific program name takes precedence. The global value is used only
                ' when the local item is missing or empty.
                Dim oCPL As CVPS_Objects.ConfigSystemItem = oConfigDAL.GetConfigByKey("cc_processing_program_local", "", nDeviceID, Nothing, "")
                Dim oCP As CVPS_Objects.ConfigSystemItem = oConfigDAL.GetConfigByKey("cc_processing_program", "", -1, Nothing, "")

                If oCPL IsNot Nothing Then
                    sProgramName = oCPL.ConfigValue
                End If
                If String.IsNullOrEmpty(sProgramName) Then
                    sProgramName = oCP.ConfigValue
                End If

                ' The processing company is read in its own pass and only feeds sUsernum. For
                ' example, program "P" and company "C" give "P/C".
                For Each oConfigSystemItem As CVPS_Objects.ConfigSystemItem In colConfigsSystem
                    Select Case oConfigSystemItem.ConfigKey
                        Case "cc_processing_company"
                            sProcessingCompany = oConfigSystemItem.ConfigValue
                    End Select
                Next
                ' Each key is applied only for the program it belongs to. These comparisons use
                ' exact, case-sensitive literals, while the later Select uses ToUpper. The
                ' configured program name must match these spellings exactly for its credentials
                ' to load.
                For Each oConfigSystemItem As CVPS_Objects.ConfigSystemItem In colConfigsSystem
                    Select Case oConfigSystemItem.ConfigKey
                        Case "cc_host_ip_address"
                            sHost = oConfigSystemItem.ConfigValue
                        Case "cc_port_number"
                            Dim sPort As String = oConfigSystemItem.ConfigValue
                            ' Port text that is not numeric yields 0: "8080" gives 8080 but "80a"
                            ' gives 0. A value such as "1.5" passes IsNumeric and is rounded by
                            ' the conversion, giving 2.
                            If IsNumeric(sPort) Then
                                nPort = CType(sPort, Integer)
                            Else
                                nPort = 0
                            End If
                        Case "cc_merchant_number"
                            ' The global merchant number is used only when the request supplied
                            ' none and the program is not the VoidFreedomPayTransaction one. That
                            ' program takes its merchant number from the device settings instead.
                            If sMerchantID = String.Empty And sProgramName.ToUpper <> "FREEDOMPAY" Then
                                sMerchantID = oConfigSystemItem.ConfigValue
                            End If
                        Case "cc_PCCUsername"
                            If sProgramName = "PC Charge" Then
                                sApiUsername = oConfigSystemItem.ConfigValue
                            End If
                        Case "cc_PCCPassword"
                            If sProgramName = "PC Charge" Then
                                sPassword = oConfigSystemItem.ConfigValue
                            End If
                        Case "cc_shift4APISerialNumber"
                            If sProgramName = "Shift4" Then
                                sApiUsername = oConfigSystemItem.ConfigValue
                            End If
                        Case "cc_shift4APIPassword"
                            If sProgramName = "Shift4" Then
                                sPassword = oConfigSystemItem.ConfigValue
                            End If
                        Case "cc_shift4AccessToken"
                            ' Also keeps a reference to the config item itself, so an access token
                            ' obtained later can be saved back over it.
                            If sProgramName = "Shift4P2PE" Or sProgramName = "Shift4EMV" Then
                                sAccessToken = oConfigSystemItem.ConfigValue
                                oFPPCredentialsLocal = oConfigSystemItem
                            End If
                        Case "cc_shift4ClientGUID"
                            If sProgramName = "Shift4P2PE" Or sProgramName = "Shift4EMV" Then
                                sGUID = oConfigSystemItem.ConfigValue
                            End If
                        Case "cc_shift4AuthToken"
                            If sProgramName = "Shift4P2PE" Or sProgramName = "Shift4EMV" Then
                                sAuthToken = oConfigSystemItem.ConfigValue
                            End If
                        Case "cc_sixcard_validationcode"
                            If sProgramName = "Six Card" Then
                                sPassword = oConfigSystemItem.ConfigValue
                            End If
                        Case "cc_merchantlink_certificatename"
                            If sProgramName = "Merchant Link" Then
                                sCertificateName = oConfigSystemItem.ConfigValue
                            End If
                        Case "cc_elavon_terminal_id"
                            If sProgramName = "Elavon" Or sProgramName = "ElavonEMV" Then
                                sTerminalID = oConfigSystemItem.ConfigValue
                            End If
                        Case "cc_elavon_location_code"
                            If sProgramName = "Elavon" Or sProgramName = "ElavonEMV" Then
                                locID = oConfigSystemItem.ConfigValue
                            End If
                        Case "cc_elavon_chain_code"
                            If sProgramName = "Elavon" Or sProgramName = "ElavonEMV" Then
                                sChainCode = oConfigSystemItem.ConfigValue
                            End If
                    End Select
                Next

                ' A second lookup, this time with the device ID, returns the device-local "cc_"
                ' settings. These are applied after the global pass.
                colConfigsSystem = oConfigDAL.GetConfigByKeyPrefix("cc_", nDeviceID, False, Nothing, "")

                For Each oConfigSystemItem As CVPS_Objects.ConfigSystemItem In colConfigsSystem
                    Select Case oConfigSystemItem.ConfigKey
                        Case "cc_terminal_number_local"
                            If sProgramName.ToUpper = "FREEDOMPAY" Or sProgramName.ToUpper = "UNIVERSAL" Then
                                sTerminalID = oConfigSystemItem.ConfigValue
                            End If
                        Case "cc_merchant_number_local"
                            ' The device-local merchant number applies only to the
                            ' VoidFreedomPayTransaction program, and only when sMerchantID is
                            ' still empty.
                            If sProgramName.ToUpper = "FREEDOMPAY" And sMerchantID = "" Then
                                sMerchantID = oConfigSystemItem.ConfigValue
                            End If
                        Case "cc_certificatelocation_usecurrentuser"
                            If oConfigSystemItem.ConfigValue.ToUpper = "TRUE" Then
                                sCertificateLocation = "CurrentUser"
                            End If
                        Case "cc_lane_number"
                            If sProgramName.ToUpper = "FREEDOMPAY" Then
                                sFPPRouterIndex = oConfigSystemItem.ConfigValue
                                ' An empty lane number falls back to router index "0".
                                If String.IsNullOrEmpty(sFPPRouterIndex) Then
                                    sFPPRouterIndex = "0"
                                End If
                            End If
                    End Select
                Next

                ' The upper-cased program name chooses how the clerk ID is built. For the first
                ' group it is the last five characters of the user ID, zero-padded: user 42 gives
                ' "00042" and user 1234567 gives "34567". The second case needs a device-level
                ' user setting. The third uses the device ID as the terminal ID.
                Select Case sProgramName.ToUpper
                    Case "SHIFT4", "SHIFT4P2PE", "SHIFT4EMV", "MERCHANT LINK", "ELAVON", "FREEDOMPAY", "ELAVONEMV", "UNIVERSAL"
                        sClerkID = Right(CStr(oAUI.UserID), 5).PadLeft(5, CChar("0"))
                    Case "PC CHARGE"
                        Dim oConfigSystemItem As CVPS_Objects.ConfigSystemItem = Nothing
                        oConfigSystemItem = oConfigDAL.GetConfigByKey("cc_PCCuser", "", nDeviceID, Nothing, "")
                        ' Returning here ends the request after the cash, comp, EFTPOS and posting
                        ' voids have already been saved. Only the card voids, points, ticket void
                        ' and services update are skipped.
                        If oConfigSystemItem Is Nothing Then
                            oResponse.Results = Nothing
                            oResponse.MethodProcessed = Request.Method
                            oResponse.Message = "No user ID for device."
                            oResponse.ResultError = CVPSResponse.ErrorCodes.InvalidData
                            Return oResponse
                        End If
                        sClerkID = oConfigSystemItem.ConfigValue
                    Case "CME2"
                        sTerminalID = CType(nDeviceID, String)
                End Select

                '' Reset Shift4 access and auth tokens if set by hotel.
                Try
                    ' Token overrides apply only to the access-token programs. The hotel is found
                    ' through the device's app_locationid setting and then that location's
                    ' HotelID. Any lookup failure is logged, and the configured tokens stay in
                    ' use.
                    If sProgramName = "Shift4P2PE" Or sProgramName = "Shift4EMV" Then
                        ' GetConfig for app_locationid for a hotel
                        Dim oLocation As Location = Nothing
                        Dim oHotel As Hotel = Nothing
                        Dim oLocationId As CVPS_Objects.ConfigSystemItem = oConfigDAL.GetConfigByKey("app_locationid", "", nDeviceID, Nothing, "")
                        Dim locationsID As Integer
                        If (oLocationId IsNot Nothing) Then
                            If IsNumeric(oLocationId.ConfigValue) Then
                                ' The value is converted implicitly after the IsNumeric check. A
                                ' missing or non-numeric value leaves locationsID at 0, which
                                ' skips the hotel lookup entirely.
                                locationsID = oLocationId.ConfigValue
                            End If
                        End If
                        If locationsID > 0 Then
                            Dim oLDAL As New ZenlaFen.CVPS_DAL.ParkingHandler.LocationsDAL
                            Try
                                Dim oLocations As List(Of Location) = oLDAL.RetrieveLocations(locationsID, "", Nothing)
                                If (oLocations IsNot Nothing) Then
                                    If (oLocations.Count > 0) Then
                                        ' Only the first location returned is used, and likewise
                                        ' only the first hotel.
                                        oLocation = oLocations.Item(0)
                                    End If
                                End If
                            Catch ex As Exception
                                _log.Error("Error retrieving location. ", ex)
                            Finally
                                oLDAL = Nothing
                            End Try

                            If oLocation IsNot Nothing AndAlso oLocation.HotelID > 0 Then
                                Dim oHDal As New ZenlaFen.CVPS_DAL.ParkingHandler.HotelsDAL
                                Try
                                    Dim oHotels As List(Of Hotel) = oHDal.RetrieveHotels(oLocation.HotelID, "")
                                    If (oHotels IsNot Nothing AndAlso oHotels.Count > 0) Then
                                        oHotel = oHotels.Item(0)
                                    End If
                                Catch ex As Exception
                                    _log.Error("Error retrieving hotel. ", ex)
                                Finally
                                    oHDal = Nothing
                                End Try
                            End If

                            ' The hotel's auth token must be present for any override to happen.
                            ' Its access token replaces the configured one only when the hotel
                            ' also has one. A hotel with an auth token but no access token
                            ' therefore pairs its auth token with the configured access token.
                            If oHotel IsNot Nothing AndAlso Not String.IsNullOrEmpty(oHotel.Shift4AuthToken) Then
                                sAuthToken = oHotel.Shift4AuthToken
                                If Not String.IsNullOrEmpty(oHotel.Shift4AccessToken) Then
                                    sAccessToken = oHotel.Shift4AccessToken
                                End If
                            End If
                        End If
                    End If
                Catch ex As Exception
                    _log.Error("Error retrieving Shift4 hotel based auth/access tokens. ", ex)
                End Try

                '' Retrieve guest type based merchant information.
                If sProgramName = "Shift4P2PE" Or sProgramName = "Shift4EMV" Or sProgramName = "Six Card" Then
                    ' Guest type settings are applied after the hotel ones, so for the
                    ' access-token programs a guest type's tokens take precedence. For the
                    ' validation-code program, a non-empty guest type merchant number replaces
                    ' both the merchant ID and the validation code, including a merchant ID
                    ' supplied in the request.
                    Dim gtDAL As New ZenlaFen.CVPS_DAL.ParkingHandler.GuestTypesDAL
                    Try
                        Dim oGuestType As GuestType = gtDAL.RetrieveGuestType(oTicketIn.GuestTypeID, "")
                        ' The returned guest type's ID is compared with the ticket's, and a record
                        ' that does not match is ignored.
                        If oGuestType IsNot Nothing AndAlso oGuestType.GuestTypeID = oTicketIn.GuestTypeID Then
                            If sProgramName = "Six Card" Then
                                If Not String.IsNullOrEmpty(oGuestType.SixCardMerchantNumber) Then
                                    sMerchantID = oGuestType.SixCardMerchantNumber
                                    sPassword = oGuestType.SixCardValidationCode
                                End If
                            Else
                                If Not String.IsNullOrEmpty(oGuestType.Shift4AuthToken) Then
                                    sAuthToken = oGuestType.Shift4AuthToken
                                    If Not String.IsNullOrEmpty(oGuestType.Shift4AccessToken) Then
                                        sAccessToken = oGuestType.Shift4AccessToken
                                    End If
                                End If
                            End If
                        End If
                    Catch ex As Exception
                        _log.Error("Error retrieving guest type based merchant information. ", ex)
                    Finally
                        gtDAL = Nothing
                    End Try
                End If

                ' Built once, before the loop, and passed as the first argument to every processor
                ' call.
                sUsernum = sProgramName & "/" & sProcessingCompany

                For Each oCreditCardTransactionIn As CreditCardTransaction In colCreditCardTransactionsIn
                    ' Only card records with status "A" are processed. Others are skipped silently
                    ' and leave bResult unchanged.
                    If oCreditCardTransactionIn.StatusCode = "A" Then

                        '' Set the voided indicator if this is an external credit card transaction
                        Dim bVoided As Boolean
                        ' External card payments, and any card payment when no program is
                        ' configured, are marked voided locally without calling a processor.
                        If oCreditCardTransactionIn.IsExternal Or String.IsNullOrEmpty(sProgramName) Then
                            bVoided = True
                        Else

                            '' Determine the program to used for voiding the credit card transaction.
                            Select Case sProgramName
                                ' Each program needs different identifiers from the stored
                                ' transaction. These variables are declared once for the whole
                                ' method, so a value set for one card carries into the next
                                ' iteration unless it is overwritten.
                                Case "Shift4P2PE", "Shift4EMV", "Shift4"
                                    sCreditTransAuthCode = oCreditCardTransactionIn.TransactionNumber
                                Case "PC Charge"
                                    sCreditTransAuthCode = oCreditCardTransactionIn.TransactionNumber
                                Case "Six Card"
                                    sCreditTransAuthCode = oCreditCardTransactionIn.TransactionNumber
                                Case "Merchant Link"
                                    sCreditTransAuthCode = oCreditCardTransactionIn.TransactionNumber
                                    ' The ticket number is padded to 12 characters: "123456"
                                    ' becomes "000000123456". Only the last four characters of the
                                    ' card token are sent.
                                    sCreditComputerName = oCreditCardTransactionIn.TicketNumber.ToString.PadLeft(12, CChar("0"))
                                    sCreditCardNumber = Right(oCreditCardTransactionIn.CardToken, 4)
                                Case "Elavon"
                                    Dim intBatchRef As Long = oCreditCardTransactionIn.ParkingTransID
                                    ' The batch reference is the last eight digits of the parking
                                    ' transaction ID. For example, 1234567890 gives "34567890",
                                    ' and an ID of eight digits or fewer is used whole.
                                    sCreditTransAuthCode = Right(intBatchRef.ToString, 8)
                                    decCreditCardAmount = oCreditCardTransactionIn.Amount
                                    sCreditCardExpDate = oCreditCardTransactionIn.ExpirationDate
                                    sCreditCardNumber = Right(oCreditCardTransactionIn.CardToken, 4)
                                    sCreditComputerName = oCreditCardTransactionIn.CardToken
                                Case "ElavonEMV"
                                    sCreditTransAuthCode = oCreditCardTransactionIn.TransactionID
                                    decCreditCardAmount = oCreditCardTransactionIn.Amount
                                    sCreditCardExpDate = oCreditCardTransactionIn.ExpirationDate
                                    sCreditCardNumber = Right(oCreditCardTransactionIn.CardToken, 4)
                                    sCreditComputerName = oCreditCardTransactionIn.CardToken
                                    ' Loads the stored processor response text for this
                                    ' transaction and passes it to the void as sAuthCodeStored.
                                    sAuthCodeStored = (New ZenlaFen.CVPS_DAL.ParkingHandler.CreditCardResponseDAL).RetrieveCreditCardResponseByTransactionID(oCreditCardTransactionIn.TransactionID).ResponseXML
                                Case "Universal"
                                    sCreditTransAuthCode = oCreditCardTransactionIn.TransactionNumber
                                    decCreditCardAmount = oCreditCardTransactionIn.Amount
                            End Select

                            '' Void the credit card transaction.
                            Dim oCCredit As New ElriRia.ElriRia
                            _log.Info(sCreditTransAuthCode)

                            '' Retrieve a Shift4 access token when none is set.
                            If (sProgramName = "Shift4P2PE" Or sProgramName = "Shift4EMV") AndAlso String.IsNullOrEmpty(sAccessToken) Then
                                ' An access token is requested only when configuration, hotel and
                                ' guest type all left it empty. On success, sAccessToken is
                                ' written to the global access-token config item. If that item was
                                ' never loaded, the write fails and is only logged, and the void
                                ' still goes ahead.
                                bIsAuthenticated = oCCredit.GetAccessToken(sUsernum, sHost, nPort, sGUID, sAuthToken, oCreditCardTransactionIn.TicketNumber, sCreditTransAuthCode, sRespMsg, sCreditCardType, sErrMsg, sAuthCodeStored, sAccessToken)
                                If bIsAuthenticated Then
                                    Try
                                        oFPPCredentialsLocal.ConfigValue = sAccessToken
                                        oConfigDAL.AddUpdateConfigSystem(oFPPCredentialsLocal, CommonUtilities.Enums.Actions.Update, oAUI.Username, Nothing, "")
                                    Catch axs As Exception
                                        _log.Error("Error saving access token. ", axs)
                                    End Try
                                End If
                            Else
                                ' Programs without token handling, and token programs that already
                                ' have a token, go straight to the void.
                                bIsAuthenticated = True
                            End If

                            If bIsAuthenticated Then
                                ' VoidFreedomPayTransaction handles its program separately, and
                                ' one program is never voided electronically. The access-token and
                                ' related programs pass the access token and receive response XML.
                                ' Every other program makes the same Void call with empty token
                                ' and response arguments.
                                Select Case sProgramName.ToUpper
                                    Case "FREEDOMPAY"
                                        bVoided = VoidFreedomPayTransaction(sHost, nPort, sMerchantID, sTerminalID, oCreditCardTransactionIn, oAUI, sErrMsg, sFPPRouterIndex)
                                    Case "CME2"
                                        bVoided = False
                                    Case "SHIFT4P2PE", "SHIFT4EMV", "ELAVONEMV", "UNIVERSAL"
                                        bVoided = oCCredit.Void(sUsernum, sClerkID, sHost, nPort, sMerchantID, sApiUsername, sPassword, sCreditComputerName, sTicketNumber, sCreditTransAuthCode, sRespMsg, sCreditCardType, sErrMsg, sAuthCodeStored, sCreditCardNumber, decCreditCardAmount, sCreditCardExpDate, sTerminalID, locID, sChainCode, sCertificateName, bIsTestTransaction, sAccessToken, sResponseXML, sCertificateLocation)
                                    Case Else
                                        bVoided = oCCredit.Void(sUsernum, sClerkID, sHost, nPort, sMerchantID, sApiUsername, sPassword, sCreditComputerName, sTicketNumber, sCreditTransAuthCode, sRespMsg, sCreditCardType, sErrMsg, sAuthCodeStored, sCreditCardNumber, decCreditCardAmount, sCreditCardExpDate, sTerminalID, locID, sChainCode, sCertificateName, bIsTestTransaction, "", "", sCertificateLocation)
                                End Select
                            End If
                        End If

                        If bVoided Then
                            _log.Info($"Void Credit result - True")
                            ' A successful void stamps BatchDateTime with local time and
                            ' overwrites TransactionNumber with "Initially approved" before
                            ' saving. The processor's transaction number is not kept on the record
                            ' after this.
                            oCreditCardTransactionIn.StatusCode = "V"
                            oCreditCardTransactionIn.BatchDateTime = Now
                            oCreditCardTransactionIn.TransactionNumber = "Initially approved"
                            oCreditCardTransactionDAL.AddUpdateOrDeleteCreditCardTransaction(oCreditCardTransactionIn, Enums.Actions.Update, oAUI, Nothing, "")

                            '' Record the voiding of the credit card transaction.
                            If (sProgramName = "Shift4P2PE" Or sProgramName = "Shift4EMV" Or sProgramName = "ElavonEMV" Or sProgramName = "Universal") AndAlso Not String.IsNullOrEmpty(sResponseXML) Then
                                ' Appends the void response to the stored response text, but only
                                ' for the programs that return XML and only when some came back.
                                Dim oCCRDal As New ZenlaFen.CVPS_DAL.ParkingHandler.CreditCardResponseDAL
                                Try
                                    Dim oCCR As CreditCardResponse = oCCRDal.RetrieveCreditCardResponseByTransactionID(oCreditCardTransactionIn.TransactionID)
                                    If sProgramName <> "ElavonEMV" Then
                                        oCCR.ResponseXML += sResponseXML
                                    Else
                                        ' For this program, only the text before the first Chr(4)
                                        ' is kept, so "abc" & Chr(4) & "xyz" appends "abc".
                                        ' Without a Chr(4), InStr returns 0 and Mid receives a
                                        ' negative length and throws. The Catch then logs the
                                        ' error, and the response row is left as it was.
                                        oCCR.ResponseXML += Mid(sResponseXML, 1, InStr(sResponseXML, Chr(4), CompareMethod.Binary) - 1)
                                    End If
                                    oCCRDal.AddUpdateOrDeleteCreditCardResponse(oCCR, CommonUtilities.Enums.Actions.Update, oAUI, Nothing, "")
                                Catch exc As Exception
                                    _log.Error("Error adding credit card response. ", exc)
                                Finally
                                    oCCRDal = Nothing
                                End Try
                            End If

                            '' Set smarking tickets to be resent.
                            VoidSmarking(sTicketNumber, dArrivalDateTime, Nothing, oCreditCardTransactionIn, Nothing)

                            '' Void accounting transaction (this will add a negative amount accounting 
                            '' transaction (if it's a smarking ticket).
                            If bMakeAccountingTransaction Then
                                ' As with cash, the amount is negated in place, so the manager log
                                ' entry below prints the negative value.
                                oCreditCardTransactionIn.Amount = Decimal.Negate(oCreditCardTransactionIn.Amount)
                                PostAccountingTransaction(oTicketIn, Nothing, oCreditCardTransactionIn, Nothing)
                            End If

                            '' Remove credit card link in ticket services.
                            If lTS IsNot Nothing Then
                                For Each oTS As TicketServiceInformation In lTS
                                    If oTS.CreditCard_TransactionID = oCreditCardTransactionIn.TransactionID Then
                                        oTS.CreditCard_TransactionID = 0
                                        bServicesUpdated = True
                                    End If
                                Next
                            End If

                            Dim oManLogDAL As New ZenlaFen.CVPS_DAL.ParkingHandler.ManagersLogEventDAL
                            Try
                                ' The description is the card type description followed by the
                                ' formatted amount, in the same format used for cash.
                                oManLogDAL.AddManagersEventLog(CInt(ManagerEventTypes.VoidCashCredit), nEmployeeID, oTicketIn.TicketNumber, $"{oCreditCardTransactionIn.CardTypeDesc} {oCreditCardTransactionIn.Amount.ToString("$###,###.00")}", Nothing)
                            Catch
                            Finally
                                oManLogDAL = Nothing
                            End Try
                        Else
                            _log.Info($"Void Credit result - False")
                            _log.Info($"{sErrMsg} - {sRespMsg}")
                            ' Processor error and response texts are appended to Message with " -
                            ' " between them. The program that is never voided electronically gets
                            ' a fixed refusal message instead.
                            If sProgramName.ToUpper <> "CME2" Then
                                oResponse.Message += sErrMsg & " - " & sRespMsg
                            Else
                                oResponse.Message += "Tickets with CME transactions can't be voided."
                            End If
                        End If
                        ' One successful card void is enough to make bResult True, as is any
                        ' earlier cash, comp or EFTPOS void.
                        bResult = bResult Or bVoided
                    End If
                Next
            Else
                ' When there are no card records at all, bResult becomes True here. This replaces
                ' whatever the earlier sections produced, including a failed posting void.
                bResult = True
            End If

            ' Applies only when nothing was found to void. An unpaid ticket fails with "Ticket is
            ' not paid.". A paid ticket with no payment records counts as success and goes on to
            ' the ticket void.
            If bShowPrintList Then
                If oTicketIn.IsPaid = False Then
                    bResult = False
                    oResponse.Message += "Ticket is not paid."
                Else
                    bResult = True
                End If
            End If

            '' Void Frequent Parker points.
            If bResult And Not String.IsNullOrEmpty(oTicketIn.FPP_Number) Then
                ' Points reversal runs before the ticket row itself is voided, so it happens even
                ' if the later ticket void fails.
                Dim oFPPActivity As List(Of FrequentParkerActivity) = Nothing

                Dim oFPPDAL As New ParkingHandler.FrequentParkerDAL
                Dim oFPPDT As New DataTable
                Try
                    ' Fills oFPPDT with the activity rows for this parking transaction. The
                    ' Boolean return gates processing, and an empty table leaves the list as
                    ' Nothing.
                    If oFPPDAL.RetrieveFrequentParkerActivity(CLng(0), oTicketIn.ParkingTransID, "", CLng(0), Nothing, Nothing, oFPPDT) Then
                        If oFPPDT.Rows.Count > 0 Then
                            oFPPActivity = ConnectionHelper.ConvertToList(Of FrequentParkerActivity)(oFPPDT)
                        End If
                        If oFPPActivity IsNot Nothing AndAlso oFPPActivity.Count > 0 Then
                            For Each oFPPA As FrequentParkerActivity In oFPPActivity
                                '' Only process applied points.
                                If oFPPA.Status = FrequentParkerStatus.Volidate Then
                                    Dim oFPPReq As CVPSRequest
                                    Dim oFPPResp As CVPSResponse
                                    Try
                                        '' Send the points to the server.
                                        oFPPReq = New CVPSRequest
                                        oFPPResp = New CVPSResponse
                                        oFPPReq.Method = "SendFrequentParkerPoints"

                                        oFPPReq.Parameters.Add("FPP_Number", oTicketIn.FPP_Number)
                                        Dim property_id As New ConfigSystemItem
                                        ' PropertyID falls back to 0 when api_propertyid is not
                                        ' configured.
                                        property_id = (New ZenlaFen.CVPS_DAL.SystemHandler.ConfigSystemItemsDAL).GetConfigByKey("api_propertyid", "", -1, Nothing, "")
                                        If property_id IsNot Nothing Then
                                            oFPPReq.Parameters.Add("PropertyID", property_id.ConfigValue)
                                        Else
                                            oFPPReq.Parameters.Add("PropertyID", 0)
                                        End If
                                        oFPPReq.Parameters.Add("ExternalID", oFPPA.ParkingTransID)
                                        oFPPReq.Parameters.Add("Points", oFPPA.Points)
                                        oFPPReq.Parameters.Add("Status", CInt(FrequentParkerStatus.VoidPosted))
                                        oFPPReq.Parameters.Add("TotalFee", Decimal.Negate(oFPPA.TotalFee).ToString)
                                        oFPPResp = SendFrequentParkerPoints(oFPPReq)
                                        ' The outcome is only logged. A rejected or failed points
                                        ' reversal leaves bResult unchanged.
                                        If oFPPResp IsNot Nothing Then
                                            If oFPPResp.ResultError <> CVPSResponse.ErrorCodes.NoErrors Then
                                                _log.Info("Error voiding frequent parker points: " & oFPPResp.Message)
                                            Else
                                                If oFPPResp.ResultsObject = True Then
                                                    _log.Info("Frequent parker points sent and accepted (void).")
                                                Else
                                                    _log.Info("Frequent parker points sent and not accepted (void).")
                                                End If
                                            End If
                                        End If
                                    Catch ex As Exception
                                        _log.Error("Error sending frequent parker points (void). ", ex)
                                    Finally
                                        oFPPReq = Nothing
                                        oFPPResp = Nothing
                                    End Try
                                End If
                            Next
                        End If
                    End If
                Catch ex As Exception
                    _log.Error("Error attempting to void frequent parker points. ", ex)
                End Try
            End If

            '' Void the ticket transaction.
            If bResult Then
                ' Voids the ticket row through the requests DAL and folds its Boolean result into
                ' bResult. That result then decides the pager cleanup and the returned
                ' ResultsObject.
                bResult = bResult And oRDAL.VoidTransactionByTicketNumber(sTicketNumber, nEmployeeID, CStr(sUserName), 0, String.Empty, False)
            End If

            If bResult Then
                Dim oPagerDAL As New ValetHandler.ParkingPagerDAL
                Try
                    ' Deletes every pager linked to the parking transaction. Errors here are
                    ' swallowed, so they never change the response.
                    Dim lPP As List(Of ParkingPager) = oPagerDAL.RetrieveParkingPager(0, oTicketIn.ParkingTransID, "")
                    If lPP IsNot Nothing AndAlso lPP.Count > 0 Then
                        For Each pg As ParkingPager In lPP
                            oPagerDAL.AddUpdateOrDeleteParkingPager(pg, CommonUtilities.Enums.Actions.Delete, 0, "")
                        Next
                    End If
                Catch ex As Exception

                End Try
            End If

            ' ResultError is set to NoErrors even when bResult is False. The outcome is carried
            ' only by ResultsObject and the accumulated Message.
            oResponse.ResultsObject = bResult
            oResponse.MethodProcessed = Request.Method
            oResponse.ResultError = CVPSResponse.ErrorCodes.NoErrors

            ' Services are written back only when at least one payment link was cleared, and only
            ' after the response has been filled. An update failure is logged but not reported to
            ' the caller.
            If bServicesUpdated Then
                oRequest.Method = NameOf(UpdateTicketServices)
                oRequest.Parameters.Clear()
                oRequest.Parameters.Add("ParkingTransID", oTicketIn.ParkingTransID)
                oRequest.Parameters.Add("Services", SerializationHelper.SerializationHelpers.Serialize(Of List(Of TicketServiceInformation))(lTS))
                oResponse2 = UpdateTicketServices(oRequest)
                If oResponse2 IsNot Nothing AndAlso oResponse2.ResultError <> CVPSResponse.ErrorCodes.NoErrors Then
                    _log.Error("An error occurred while updating services. " & oResponse2.Message)
                End If
            End If

        Catch ex As Exception
            ' Parameter conversion errors, an unknown ticket and DAL exceptions all land here.
            ' Work saved before the failure is not undone, and Message carries the full exception
            ' text.
            _log.Error($"An error ocurred on method {NameOf(VoidTransactionByTicketNumber)}, RequestProcessor.", ex)
            oResponse.Results = Nothing
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = $"An error ocurred on method {NameOf(VoidTransactionByTicketNumber)}, RequestProcessor. {ex.ToString}"
            oResponse.ResultError = CVPSResponse.ErrorCodes.UnHandledException
        End Try

        Return oResponse

    End Function

End Class

#Region "Imports"

Imports ZenlaFen.CVPS_Objects
Imports ZenlaFen.CVPS_DAL
Imports CommonUtilities
Imports CommonUtilities.CalendarUtilities
Imports CommonUtilities.SerializationHelper
Imports CommonUtilities.SerializationHelper.SerializationHelpers
Imports ZenlaFen.EvvoTia
Imports ZenlaFen.WELMEZA.SmartphoneServiceReference
Imports System.Runtime.Serialization.Json
Imports System.Text

#End Region

Partial Public Class RequestProcessor
#Region "Methods"

    ''' <summary>
    ''' Charges a card payment against an existing parking ticket and records it. The method loads
    ''' the ticket, applies discounts and validation codes, prices the ticket through the rate
    ''' engine, checks the amount and writes the card transaction. It returns False with an error
    ''' JSON in result on any failure. Non-prepaid payments also create the vehicle request and link
    ''' taxes, discounts and services to the card transaction. The default MAC is used to resolve
    ''' the device for the external provider calls.
    ''' </summary>
    Public Function ProcessExternalCreditCardPaymentAndRequest(ByVal ParkingTransID As Long, ByVal EmployeeID As Integer, ByVal RequestDateTime As DateTime, ByVal RequestByEmployeeID As Integer, ByVal RequestLocationID As Integer, ByVal UserName As String, ByVal PaymentAmount As Decimal, ByVal CC4LastNumbers As String, ByVal CCTrack2 As String, ByVal CCExpirationDate As String, ByVal CCName As String, ByVal CCAddress As String, ByVal CardTypeID As Integer, ByVal DiscountIDs As List(Of String), ValidationCodes As List(Of String), ByVal EmailAddress As String, ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, ByVal TipAmount As Decimal, ByRef result As String, Optional ByVal MAC As String = "", Optional ByVal RequestTypeID As Integer = 9) As Boolean

        ' Preset so result always holds a JSON object, even on paths that return without setting
        ' it. Every later assignment replaces the whole string rather than appending.
        result = "{" & Chr(34) & "error" & Chr(34) & ":" & Chr(34) & "0" & Chr(34) & "}"
        Dim validationResult As String = String.Empty
        Dim discountIDArray As List(Of String) = New List(Of String)
        Dim validationCodeArray As List(Of String) = New List(Of String)

        Dim DeviceDAL As CVPS_DAL.SystemHandler.DeviceDAL = New CVPS_DAL.SystemHandler.DeviceDAL
        Dim processor As WELMEZA.RequestProcessor
        Dim ticketsDAL As New CVPS_DAL.ValetHandler.TicketsDAL
        Dim ticket As TicketInformation
        Dim request As CVPSRequest
        Dim response As CVPSResponse
        Dim request2 As CVPSRequest
        Dim response2 As CVPSResponse
        Dim configSystemItemDAL As New CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
        Dim offsetHoursConfig As ConfigSystemItem
        Dim dateFormatConfig As ConfigSystemItem
        Dim customProviderID As Integer = -1
        Dim customProvidersDAL As New CVPS_DAL.SystemHandler.CustomProvidersDAL
        Dim customProviders As List(Of CustomProviderItem)
        Dim useCalendarRates As Boolean = False
        Dim useHybridRates As Boolean = False
        Dim getBilledAmount As Boolean = False
        Dim customLocation As String = String.Empty
        Dim utcDateTime As DateTime = RequestDateTime
        Dim discountRateID As String = ""
        Dim ratesDAL As CVPS_DAL.RatesHandler.RatesDAL = New CVPS_DAL.RatesHandler.RatesDAL
        Dim rates As List(Of Rate)
        Dim discountsDAL As CVPS_DAL.RatesHandler.DiscountsDAL = New CVPS_DAL.RatesHandler.DiscountsDAL
        Dim configSysItemDAL As CVPS_DAL.SystemHandler.ConfigSystemItemsDAL = New CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
        Dim userDAL As SystemHandler.UserDAL = New SystemHandler.UserDAL()
        Dim servicesDAL As CVPS_DAL.RatesHandler.ServicesDAL = New CVPS_DAL.RatesHandler.ServicesDAL
        Dim fee As ParkingFee = Nothing
        Dim appUser As CVPS_Objects.User
        Dim authenticatedUserInfo As CVPS_Objects.AuthenticatedUserInformation = New CVPS_Objects.AuthenticatedUserInformation
        Dim applicationDAL As SystemHandler.ApplicationsDAL = New CVPS_DAL.SystemHandler.ApplicationsDAL()
        Dim cftDateTime As DateTime
        Dim cardTransaction As CVPS_Objects.CreditCardTransaction = New CVPS_Objects.CreditCardTransaction
        Dim customMappingsDAL As New CVPS_DAL.CustomHandler.CustomMappingsDAL
        Dim customProviderMAPS As List(Of CVPS_Objects.CustomProviderItem)
        Dim useMis As Boolean = False
        Dim configWS As CVPS_Objects.ConfigSystemItem
        Dim requestsDAL As New CVPS_DAL.ValetHandler.RequestsDAL
        Dim creditCardTransactions As List(Of CVPS_Objects.CreditCardTransaction)
        Dim ticketServicesDAL As CVPS_DAL.RatesHandler.ServicesDAL = New CVPS_DAL.RatesHandler.ServicesDAL
        Dim taxesDAL As CVPS_DAL.ParkingHandler.TaxesDAL = New CVPS_DAL.ParkingHandler.TaxesDAL
        Dim creditCardTransactionDAL As New CVPS_DAL.ParkingHandler.CreditCardTransactionDAL
        Dim taxesString As String = String.Empty
        Dim discsString As String = String.Empty

        Try

            ' All later steps need this ticket; a missing one is reported as -1018 before any
            ' configuration is read or anything is written.
            ticket = ticketsDAL.RetrieveTicketByParkingTransID(ParkingTransID, "")

            ' These locals point at the caller's own lists, so the default discount added below
            ' also lands in the caller's DiscountIDs. A Nothing list makes the matching For Each
            ' throw, which ends in the Catch with -911.
            discountIDArray = DiscountIDs
            validationCodeArray = ValidationCodes

            If ticket Is Nothing Then
                result = "{" & Chr(34) & "error" & Chr(34) & ":" & Chr(34) & "-1018" & Chr(34) & "," & Chr(34) & "message" & Chr(34) & ":" & Chr(34) & "Ticket not found" & Chr(34) & "}"
                Return False
            End If

            rates = ratesDAL.RetrieveRates(ticket.RateID, "", "NORMAL", Nothing)
            ticket.HotelIsCheckedOut = IsHotelCheckOut

            ' This request collects serialized parameters throughout the method and is finally
            ' passed to CalculateParkingFee. Its Ticket parameter is added only after the
            ' discounts and any rate switch are applied to the ticket.
            request = New CVPSRequest
            response = New CVPSResponse
            request.Method = "CalculateParkingFee"

            'retrieve system config for offsethours
            offsetHoursConfig = configSystemItemDAL.GetConfigByKey("OffsetHours", "0", -1, Nothing, "")
            dateFormatConfig = configSystemItemDAL.GetConfigByKey("DateFormat", "MM/dd/yyyy", -1, Nothing, "")

            If Not offsetHoursConfig Is Nothing Then
                Dim offsetHours As Integer = CType(offsetHoursConfig.ConfigValue, Integer)
            End If

            ' Uses the first default custom provider's ID, or -1 when none are configured.
            customProviders = customProvidersDAL.RetrieveDefaultCustomProviders(Nothing)
            If (Not customProviders Is Nothing) AndAlso (customProviders.Count > 0) Then
                customProviderID = customProviders.FirstOrDefault.CustomProviderID
            End If

            ' The same variable is reused for several unrelated keys. Each value is read only when
            ' a config item comes back, so a missing key keeps the local default. The stored text
            ' is converted with CType, so "False" or "True" becomes a Boolean.
            offsetHoursConfig = configSystemItemDAL.GetConfigByKey("request_usecalendarrates", "False", -1, Nothing, "")

            If Not offsetHoursConfig Is Nothing Then
                useCalendarRates = CType(offsetHoursConfig.ConfigValue, Boolean)
            End If

            offsetHoursConfig = configSystemItemDAL.GetConfigByKey("request_usehybridrates", "False", -1, Nothing, "")

            If Not offsetHoursConfig Is Nothing Then
                useHybridRates = CType(offsetHoursConfig.ConfigValue, Boolean)
            End If

            offsetHoursConfig = configSystemItemDAL.GetConfigByKey("request_ShowBilledAmount", "False", -1, Nothing, "")

            If Not offsetHoursConfig Is Nothing Then
                getBilledAmount = CType(offsetHoursConfig.ConfigValue, Boolean)
            End If

            offsetHoursConfig = configSystemItemDAL.GetConfigByKey("player_interfacelocation", String.Empty, -1, Nothing, "")

            If Not offsetHoursConfig Is Nothing Then
                customLocation = offsetHoursConfig.ConfigValue.ToString
            End If

            ' Each flag is added through Serialize(Of T), so the fee calculation receives
            ' serialized values rather than raw objects.
            request.Parameters.Add("CustomProvider", Serialize(Of Integer)(customProviderID))
            request.Parameters.Add("UseCalendarRates", Serialize(Of Boolean)(useCalendarRates))
            request.Parameters.Add("UseHybridRates", Serialize(Of Boolean)(useHybridRates))
            request.Parameters.Add("GetBilledAmount", Serialize(Of Boolean)(getBilledAmount))
            request.Parameters.Add("CustomLocation", Serialize(Of String)(customLocation))

            If Not dateFormatConfig Is Nothing Then
                If dateFormatConfig.ConfigValue <> "" Then
                    Dim dateFormat As String = offsetHoursConfig.ConfigValue
                End If
            End If

            utcDateTime = RequestDateTime
            ' Only empty dates are filled; a ticket that already has a paid or request time keeps
            ' it. The payment method 2 set below matches the value passed to SetRequestWithPayment
            ' later.
            If DBHelper.IsEmptyDotNetDateTime(ticket.PaidDateTime) Then ticket.PaidDateTime = utcDateTime
            If DBHelper.IsEmptyDotNetDateTime(ticket.RequestDateTime) Then ticket.RequestDateTime = utcDateTime
            ticket.PaymentMethodID = 2

            ' Apply default discounts
            If ticket.Discounts Is Nothing Then ticket.Discounts = New System.Collections.Generic.List(Of TicketDiscountInformation)
            ' Only the first rate's default discount is used, and only when its ID is positive.
            ' Because the ID goes into discountIDArray, it also counts toward the "any discounts
            ' given" test used when linking discounts to the card transaction.
            rates = ratesDAL.RetrieveRates(ticket.RateID, "", "NORMAL", Nothing)
            If (Not rates Is Nothing AndAlso rates.Count > 0) Then

                Dim firstRate As Rate = rates(0)

                If (Not firstRate Is Nothing AndAlso firstRate.DefaultDiscountID > 0) Then
                    discountIDArray.Add(firstRate.DefaultDiscountID)
                End If

            End If

            ' Every ID must resolve to a discount. One unknown ID aborts the whole payment with
            ' -1005 before anything is written.
            For Each discountID In discountIDArray

                Dim foundDiscount As Discount = discountsDAL.RetrieveDiscount(discountID, Nothing, "")
                If foundDiscount Is Nothing Then
                    result = "{" & Chr(34) & "error" & Chr(34) & ":" & Chr(34) & "-1005" & Chr(34) & ", " & Chr(34) & "message" & Chr(34) & ":" & Chr(34) & "Could not retrieve discount" & Chr(34) & "}"
                    Return False
                End If

                Dim discountInfo As TicketDiscountInformation = New TicketDiscountInformation
                discountInfo.DiscountID = foundDiscount.DiscountID
                discountInfo.DiscountDesc = foundDiscount.DiscountDesc
                discountInfo.DiscountGroupID = foundDiscount.DiscountGroupID
                discountInfo.DiscountGroupDesc = foundDiscount.DiscountGroupDesc
                discountInfo.DiscountNumber = foundDiscount.ScanNumber
                discountInfo.Notes = foundDiscount.Notes
                discountInfo.IsOverride = False

                ' The discount type is chosen by precedence: percentage first, then complimentary
                ' hours, then flat fee. For example, a discount with percentage 10 and flat fee 5
                ' is recorded as percentage 10 with all amounts 0. With percentage 0 and flat fee
                ' 5, ActualAmount, ConfigAmount and ConfigFlatFee all become 5.
                If foundDiscount.DiscountPercentage > 0 Then
                    discountInfo.ActualAmount = 0
                    discountInfo.ConfigAmount = 0
                    discountInfo.ConfigFlatFee = 0
                    discountInfo.ConfigPercentage = foundDiscount.DiscountPercentage
                ElseIf Convert.ToDouble(foundDiscount.DiscountComplimentaryHours) > 0 Then
                    discountInfo.ActualAmount = 0
                    discountInfo.ConfigAmount = 0
                    discountInfo.ConfigFlatFee = 0
                    discountInfo.ConfigComplimentaryHours = foundDiscount.DiscountComplimentaryHours
                    discountInfo.ConfigPercentage = foundDiscount.DiscountPercentage
                Else
                    discountInfo.ActualAmount = foundDiscount.DiscountFlatFee
                    discountInfo.ConfigAmount = foundDiscount.DiscountFlatFee
                    discountInfo.ConfigFlatFee = foundDiscount.DiscountFlatFee
                    discountInfo.ConfigPercentage = 0
                End If

                ' Each discount with a positive rate ID overwrites the previous one, so the last
                ' one wins. For IDs 0, 7 and 12 in that order, discountRateID ends up "12", and
                ' that rate replaces the ticket's rate for pricing and is saved later.
                If foundDiscount.DiscountRateID > 0 Then
                    discountRateID = CType(foundDiscount.DiscountRateID, String)
                End If

                ticket.Discounts.Add(discountInfo)
            Next

            ' Each code is resolved through a fresh processor's RetrieveDiscountScan. The
            ' resulting Discount is then mapped exactly like the plain discounts above, including
            ' the same type precedence and the last-rate-wins rule.
            For Each validationCode In validationCodeArray

                processor = New RequestProcessor()

                request2 = New CVPSRequest
                response2 = New CVPSResponse
                request2.Method = "RetrieveDiscountScan"
                request2.Parameters.Add("DiscountScan", validationCode)
                processor.ProcessRequest(request2, response2)
                Dim validation As Discount = Nothing

                ' A lookup failure returns -1006 with the processor's message appended.
                If response2.ResultError <> 0 Then
                    result = "{" & Chr(34) & "error" & Chr(34) & ":" & Chr(34) & "-1006" & Chr(34) & ", " & Chr(34) & "message" & Chr(34) & ":" & Chr(34) & "Could not retrieve validation: " & response2.Message & Chr(34) & "}"
                    Return False
                Else
                    validation = CType(response2.ResultsObject, Discount)

                    ' The used-check runs after a successful lookup. One already-used code rejects
                    ' the whole payment with -1020, even if the other codes are fine.
                    If discountsDAL.IsValidationUsed(validationCode, "") Then
                        result = "{" & Chr(34) & "error" & Chr(34) & ":" & Chr(34) & "-1020" & Chr(34) & ", " & Chr(34) & "message" & Chr(34) & ":" & Chr(34) & "Validation has already been used or reach the max amount of usages" & Chr(34) & "}"
                        Return False
                    End If

                    Dim discountInfo As TicketDiscountInformation = New TicketDiscountInformation
                    discountInfo.DiscountID = validation.DiscountID
                    discountInfo.DiscountDesc = validation.DiscountDesc
                    discountInfo.DiscountGroupID = validation.DiscountGroupID
                    discountInfo.DiscountGroupDesc = validation.DiscountGroupDesc
                    discountInfo.DiscountNumber = validation.ScanNumber
                    discountInfo.Notes = validation.Notes
                    discountInfo.IsOverride = False

                    If validation.DiscountPercentage > 0 Then
                        discountInfo.ActualAmount = 0
                        discountInfo.ConfigAmount = 0
                        discountInfo.ConfigFlatFee = 0
                        discountInfo.ConfigPercentage = validation.DiscountPercentage
                    ElseIf Convert.ToDouble(validation.DiscountComplimentaryHours) > 0 Then
                        discountInfo.ActualAmount = 0
                        discountInfo.ConfigAmount = 0
                        discountInfo.ConfigFlatFee = 0
                        discountInfo.ConfigComplimentaryHours = validation.DiscountComplimentaryHours
                        discountInfo.ConfigPercentage = validation.DiscountPercentage
                    Else
                        discountInfo.ActualAmount = validation.DiscountFlatFee
                        discountInfo.ConfigAmount = validation.DiscountFlatFee
                        discountInfo.ConfigFlatFee = validation.DiscountFlatFee
                        discountInfo.ConfigPercentage = 0
                    End If

                    If validation.DiscountRateID > 0 Then
                        discountRateID = CType(validation.DiscountRateID, String)
                    End If

                    ticket.Discounts.Add(discountInfo)
                End If
            Next

            'Services
            ticket.Services = servicesDAL.RetrieveTicketServices(ticket.ParkingTransID, "", Nothing)
            ' An empty list replaces Nothing so the serialization below and the fee's service
            ' handling always see a list.
            If ticket.Services Is Nothing Then ticket.Services = New List(Of TicketServiceInformation)

            'Calculate parking fee with the right tax object
            request.Parameters.Add("Discounts", Serialize(Of List(Of TicketDiscountInformation))(ticket.Discounts))
            request.Parameters.Add("Services", Serialize(Of List(Of TicketServiceInformation))(ticket.Services))

            ' The rate switch has to happen before the ticket is serialized and priced; otherwise
            ' the fee would use the ticket's original rate.
            If IsNumeric(discountRateID) Then ticket.RateID = CInt(discountRateID)
            request.Parameters.Add("Ticket", Serialize(Of TicketInformation)(ticket))

            'Use the rate engine to calculate the fee and tax
            processor = New RequestProcessor
            ' The fee used for every check and write below comes from this call, not from the
            ' CalculateParkingFee call further down. If the response is Nothing, fee stays Nothing
            ' and the next check returns -1008.
            response = processor.ReturnParkingFeeObjectWithRateSwitch(ticket, CStr(RequestDateTime), "Total", True)
            If Not response Is Nothing Then
                If response.ResultError <> 0 Then
                    result = "{" & Chr(34) & "error" & Chr(34) & ":" & Chr(34) & "-1008" & Chr(34) & ", " & Chr(34) & "message" & Chr(34) & ":" & Chr(34) & "Could not calculate fee: " & response.Message & Chr(34) & "}"
                    Return False
                Else
                    fee = CType(response.ResultsObject, ParkingFee)
                End If
            End If

            Dim actualTotalFee As String
            If Not fee Is Nothing Then
                actualTotalFee = CStr(fee.TotalFee)
            Else
                result = "{" & Chr(34) & "error" & Chr(34) & ":" & Chr(34) & "-1008" & Chr(34) & ", " & Chr(34) & "message" & Chr(34) & ":" & Chr(34) & "Could not calculate fee" & Chr(34) & "}"
                Return False
            End If

            ' The user is looked up by name after pricing. A missing user returns -1022; up to
            ' this point nothing has been written and the external service has not been called.
            appUser = userDAL.RetrieveUserByUsername(UserName, "", Nothing)

            If appUser Is Nothing Then
                result = "{" & Chr(34) & "error" & Chr(34) & ":" & Chr(34) & "-1022" & Chr(34) & ", " & Chr(34) & "message" & Chr(34) & ":" & Chr(34) & "User not found" & Chr(34) & "}"
                Return False
            End If

            taxesString = String.Empty
            ' Builds "desc:amount" pairs separated by commas, with numbers in the current
            ' culture's format. For taxes A at 1.5 and B at 0.75 the string is "A:1.5,B:0.75". The
            ' string is only placed in the success JSON.
            For Each taxItem As TicketTaxesInformation In fee.Taxes
                If String.IsNullOrEmpty(taxesString) Then
                    taxesString = String.Format("{0}:{1}", taxItem.TaxDesc, taxItem.Amount)
                Else
                    taxesString &= String.Format(",{0}:{1}", taxItem.TaxDesc, taxItem.Amount)
                End If
            Next

            discsString = String.Empty
            For Each discItem As TicketDiscountInformation In fee.Discounts
                If String.IsNullOrEmpty(discsString) Then
                    discsString = String.Format("{0}:{1}", discItem.DiscountDesc, discItem.ActualAmount)
                Else
                    discsString &= String.Format(",{0}:{1}", discItem.DiscountDesc, discItem.ActualAmount)
                End If
            Next

            ' This copy of the user is passed as the acting user to the DAL calls that insert the
            ' card transaction and update ticket discounts.
            authenticatedUserInfo.UserID = appUser.UserID
            authenticatedUserInfo.Username = appUser.Username
            authenticatedUserInfo.Password = appUser.Password
            authenticatedUserInfo.UserProfileID = appUser.UserProfileID
            authenticatedUserInfo.FirstName = appUser.FirstName
            authenticatedUserInfo.EmailAddress = appUser.EmailAddress
            authenticatedUserInfo.LastName = appUser.LastName
            authenticatedUserInfo.SessionKey = appUser.SessionKey
            authenticatedUserInfo.PasswordExpirationDays = appUser.PasswordExpirationDays
            authenticatedUserInfo.EmployeeID = appUser.EmployeeID
            authenticatedUserInfo.LogonAttempts = appUser.LogonAttempts
            authenticatedUserInfo.PWD = appUser.PWD

            ' The transaction time comes from the database server clock, not from RequestDateTime.
            cftDateTime = (New CVPS_DAL.SystemHandler.ApplicationsDAL).GetServerDateTime(Nothing, "")

            cardTransaction = New CVPS_Objects.CreditCardTransaction
            cardTransaction.Address = CCAddress
            ' Amount includes the tip: a payment of 20 plus a tip of 3 gives 23. The tip is also
            ' stored separately in TipAmount.
            cardTransaction.Amount = System.Convert.ToDouble(PaymentAmount) + System.Convert.ToDouble(TipAmount)
            cardTransaction.CustomerName = CCName
            cardTransaction.ExpirationDate = CCExpirationDate
            cardTransaction.ParkingTransID = ParkingTransID
            cardTransaction.TicketNumber = ticket.TicketNumber
            cardTransaction.TransactionType = "1"
            cardTransaction.UserID = appUser.UserID
            ' The status checks further down test for this "A" value.
            cardTransaction.StatusCode = "A"
            cardTransaction.CardTypeID = CardTypeID
            cardTransaction.TransactionDateTime = cftDateTime
            cardTransaction.TipAmount = TipAmount
            cardTransaction.LocationID = RequestLocationID

            useMis = False
            ' The external service is used only when the first custom provider mapping has the
            ' name tested here; any other name, or no mappings, leaves useMis False.
            customProviderMAPS = customMappingsDAL.RetrieveCustomProviders(0, True)
            If Not customProviderMAPS Is Nothing AndAlso customProviderMAPS.Count > 0 Then
                If customProviderMAPS(0).CustomName = "DESIGNA" Then
                    useMis = True
                End If
            End If

            configWS = configSysItemDAL.GetConfigByKey("DESIGNAWS", "", 1, Nothing, "")
            ' Calls the external service only when the config holds a non-empty URL and the
            ' mapping check passed. This first call passes False as its last argument and runs
            ' before anything is recorded locally.
            If Not configWS Is Nothing AndAlso (configWS.ConfigValue <> "" And useMis) Then

                Dim processPayment As DESIGNAWS.ValetPaymentNotificationReturnValue
                Dim vpn = New DESIGNAWS.DESIGNAWS
                vpn.Url = configWS.ConfigValue

                ' The device ID comes from the device registered for the MAC argument.
                processPayment = vpn.ProcessPayment(ParkingTransID, DeviceDAL.RetrieveDeviceByMACAddresses(MAC, "").DeviceID.ToString, RequestLocationID, False)
                If Not processPayment Is Nothing Then

                    ' Any non-zero code first gets the generic 10000 result. The known codes below
                    ' then replace it with their own message. For example, 10107 yields "Ticket
                    ' Has Previously Been Converted", while an unlisted code such as 10103 keeps
                    ' 10000. All of these return False.
                    If processPayment.CPMSErrorCode <> 0 Then
                        'error message
                        result = "{" & Chr(34) & "error" & Chr(34) & ":" & Chr(34) & "10000" & Chr(34) & "," & Chr(34) & "message" & Chr(34) & ":" & Chr(34) & "Could not process payment: DESIGNA WS Failed" & Chr(34) & "}"

                        If processPayment.CPMSErrorCode = 10101 Then
                            'ticket not found
                            result = "{" & Chr(34) & "error" & Chr(34) & ":" & Chr(34) & "10101" & Chr(34) & "," & Chr(34) & "message" & Chr(34) & ":" & Chr(34) & "CPMS Ticket not found" & Chr(34) & "}"
                        End If

                        If processPayment.CPMSErrorCode = 10102 Then
                            result = "{" & Chr(34) & "error" & Chr(34) & ":" & Chr(34) & "10102" & Chr(34) & "," & Chr(34) & "message" & Chr(34) & ":" & Chr(34) & "No CPMS entry terminal found in valet parking area" & Chr(34) & "}"
                        End If

                        If processPayment.CPMSErrorCode = 10105 Then
                            result = "{" & Chr(34) & "error" & Chr(34) & ":" & Chr(34) & "10105" & Chr(34) & "," & Chr(34) & "message" & Chr(34) & ":" & Chr(34) & "ValetAreaCode not found in the ValetCarparkMapping table" & Chr(34) & "}"
                        End If

                        If processPayment.CPMSErrorCode = 10106 Then
                            result = "{" & Chr(34) & "error" & Chr(34) & ":" & Chr(34) & "10106" & Chr(34) & "," & Chr(34) & "message" & Chr(34) & ":" & Chr(34) & "Data Mart Update Failed" & Chr(34) & "}"
                        End If
                        If processPayment.CPMSErrorCode = 10107 Then
                            result = "{" & Chr(34) & "error" & Chr(34) & ":" & Chr(34) & "10107" & Chr(34) & "," & Chr(34) & "message" & Chr(34) & ":" & Chr(34) & "Ticket Has Previously Been Converted" & Chr(34) & "}"
                        End If
                        Return False
                    End If

                End If

            End If

            ' Runs the accumulated request through the processor created for the rate-engine call.
            ' Only its error status is used, and a failure returns -1023.
            response = processor.CalculateParkingFee(request)

            If Not response Is Nothing Then

                If response.ResultError <> 0 Then
                    result = "{" & Chr(34) & "error" & Chr(34) & ":" & Chr(34) & "-1023" & Chr(34) & ", " & Chr(34) & "message" & Chr(34) & ":" & Chr(34) & "Could not process payment: " & response.Message & Chr(34) & "}"
                    Return False
                End If

            End If

            If cardTransaction.StatusCode = "A" Then

                ' The ticket carries a one-item list holding this card transaction; the same list
                ' is later passed to SetRequestWithPayment.
                requestsDAL = New CVPS_DAL.ValetHandler.RequestsDAL
                creditCardTransactions = New List(Of CreditCardTransaction)
                creditCardTransactions.Add(cardTransaction)
                ticket.CreditCardTransactions = creditCardTransactions

                ' For non-prepaid payments the fee must be covered by PaymentAmount alone, without
                ' the tip. A fee of 25 with a payment of 20 returns -1028, while a payment of 25
                ' passes. This is the last rejection before the database writes start.
                If Not IsPrepaid AndAlso fee.TotalFee > PaymentAmount Then
                    result = "{" & Chr(34) & "error" & Chr(34) & ":" & Chr(34) & "-1028" & Chr(34) & ", " & Chr(34) & "message" & Chr(34) & ":" & Chr(34) & "Payment has to be greater than the TotalFee" & Chr(34) & "}"
                    Return False
                End If

                If fee.Taxes.Count > 0 Then

                    ' Ticket taxes are written before the card transaction is inserted, and for
                    ' both prepaid and non-prepaid payments.
                    Call taxesDAL.UpdateTicketTaxes(ParkingTransID, fee.Taxes, "")

                End If

                ' Saves the rate chosen from the discounts or validations so the stored ticket
                ' matches the rate used for pricing.
                If discountRateID <> "" Then
                    ticket.RateID = CInt(discountRateID) 'checks for RateID which has been changed and updates it.
                    Call ticketsDAL.UpdateTicket(ticket, "", False, "")
                End If

                ' Posts to the hotel interface only when that config value is "TRUE", ignoring
                ' case.
                If cardTransaction.StatusCode = "A" And configSystemItemDAL.GetConfigByKey("hotelinterface_cashcredittoroom", "FALSE", -1, Nothing, "").ConfigValue.ToUpper.Equals("TRUE") Then
                    PostAccountingTransaction(ticket, Nothing, cardTransaction, Nothing)
                End If

                Dim isPrepaidHolder As Boolean = False
                isPrepaidHolder = IsPrepaid

                ' Sends the transaction for both prepaid and non-prepaid payments, before the
                ' vehicle request is created.
                SendTransactionToSmarkingLocal(ticket, fee.Discounts, isPrepaidHolder, Nothing, cardTransaction, Nothing, Nothing)

                If Not isPrepaidHolder Then

                    ' Creates the vehicle request together with the payment. The card transaction
                    ' insert and all linking below happen only when this succeeds; otherwise the
                    ' method returns -1024 without inserting the card transaction.
                    If requestsDAL.SetRequestWithPayment(ParkingTransID, RequestByEmployeeID, RequestLocationID, RequestDateTime, RequestTypeID, RequestDateTime, fee, ticket.GuestTypeID, UserName, ticket.HotelIsCheckedOut, 2, creditCardTransactions, New List(Of CVPS_Objects.MobilePaymentTransaction), 0, "", False, -1, "", TipAmount, Nothing) Then

                        Dim isUpdated As Boolean
                        ' The TransactionID read after this insert is the key used to attach
                        ' taxes, discounts and services to this card transaction.
                        isUpdated = creditCardTransactionDAL.AddUpdateOrDeleteCreditCardTransaction(cardTransaction, CommonUtilities.Enums.Actions.Insert, authenticatedUserInfo, Nothing, "")

                        ' Card taxes are written only when the insert reports success. Both
                        ' operands are evaluated because the operator is And.
                        If fee.Taxes.Count > 0 And isUpdated Then

                            Call creditCardTransactionDAL.UpdateCreditCardTaxes(CLng(cardTransaction.TransactionID), fee.Taxes, "")

                        End If

                        ' Discounts are linked only when the caller passed discount IDs or
                        ' validation codes, or when a default discount was added. Fee-only
                        ' discounts with no such input are left unlinked.
                        If fee.Discounts.Count > 0 AndAlso (discountIDArray.Count > 0 OrElse validationCodeArray.Count > 0) Then

                            For Each disc As TicketDiscountInformation In fee.Discounts
                                ' Only discounts not yet tied to a card transaction (ID 0 or less)
                                ' get this one, so earlier links are kept.
                                If disc.CreditCard_TransactionID <= 0 Then disc.CreditCard_TransactionID = cardTransaction.TransactionID
                            Next

                            Call discountsDAL.UpdateTicketDiscounts(ParkingTransID, fee.Discounts, authenticatedUserInfo, Nothing, "")

                        End If

                        If fee.Services.Count > 0 Then

                            For Each serv As TicketServiceInformation In fee.Services
                                If serv.CreditCard_TransactionID <= 0 Then serv.CreditCard_TransactionID = cardTransaction.TransactionID
                            Next

                            Call ticketServicesDAL.UpdateTicketServices(ParkingTransID, fee.Services, "")
                        End If

                        ' This second external call passes True, after the payment is recorded.
                        ' Its error code is read but does not change the result, and any exception
                        ' is swallowed so the approval stands.
                        If Not configWS Is Nothing Then

                            If configWS.ConfigValue <> "" And useMis Then

                                Try

                                    Dim processPayment As DESIGNAWS.ValetPaymentNotificationReturnValue
                                    Dim vpn = New DESIGNAWS.DESIGNAWS
                                    vpn.Url = configWS.ConfigValue
                                    processPayment = vpn.ProcessPayment(ParkingTransID, DeviceDAL.RetrieveDeviceByMACAddresses(MAC, "").DeviceID.ToString, RequestLocationID, True)
                                    If Not processPayment Is Nothing Then
                                        Dim thisError As Integer
                                        thisError = processPayment.CPMSErrorCode
                                    End If

                                Catch ex As Exception

                                End Try

                            End If

                        End If

                        ' The success JSON carries the card transaction ID as ReferenceNumber, the
                        ' fee totals, and the tax and discount strings built above. Every value is
                        ' written as a JSON string.
                        result = "{" & Chr(34) & "error" & Chr(34) & ":" & Chr(34) & "0" & Chr(34) & ","
                        result = result & Chr(34) & "message" & Chr(34) & ":" & Chr(34) & "Payment approved" & Chr(34) & ","
                        result = result & Chr(34) & "ReferenceNumber" & Chr(34) & ":" & Chr(34) & cardTransaction.TransactionID.ToString & Chr(34) & ","
                        result = result & Chr(34) & "TicketNumber" & Chr(34) & ":" & Chr(34) & ticket.TicketNumber & Chr(34) & ","
                        result = result & Chr(34) & "TotalFee" & Chr(34) & ":" & Chr(34) & fee.TotalFee.ToString & Chr(34) & ","
                        result = result & Chr(34) & "ParkingFee" & Chr(34) & ":" & Chr(34) & fee.ParkingFee.ToString & Chr(34) & ","
                        result = result & Chr(34) & "Taxes" & Chr(34) & ":" & Chr(34) & taxesString & Chr(34) & ","
                        result = result & Chr(34) & "TotalTaxes" & Chr(34) & ":" & Chr(34) & fee.TotalTax.ToString & Chr(34) & ","
                        result = result & Chr(34) & "Discounts" & Chr(34) & ":" & Chr(34) & discsString & Chr(34) & ","
                        result = result & Chr(34) & "TotalDiscounts" & Chr(34) & ":" & Chr(34) & fee.TotalDiscounts.ToString & Chr(34)
                        result = result & "}"

                    Else
                        result = "{" & Chr(34) & "error" & Chr(34) & ":" & Chr(34) & "-1024" & Chr(34) & "," & Chr(34) & "message" & Chr(34) & ":" & Chr(34) & "Credit card approved and processed, but request transaction failed. Please request vehicle from workstation." & Chr(34) & "}"
                        Return False
                    End If

                Else

                    ' Prepaid payments skip the vehicle request and the linking of discounts and
                    ' services. They insert the card transaction and attach the taxes held on the
                    ' ticket rather than those from the fee.
                    Dim isUpdated As Boolean
                    isUpdated = creditCardTransactionDAL.AddUpdateOrDeleteCreditCardTransaction(cardTransaction, CommonUtilities.Enums.Actions.Insert, authenticatedUserInfo, Nothing, "")

                    If ticket.Taxes.Count > 0 And isUpdated Then

                        Call creditCardTransactionDAL.UpdateCreditCardTaxes(CLng(cardTransaction.TransactionID), ticket.Taxes, "")

                    End If

                    result = "{" & Chr(34) & "error" & Chr(34) & ":" & Chr(34) & "0" & Chr(34) & ", " & Chr(34) & "message" & Chr(34) & ":" & Chr(34) & "Payment approved" & Chr(34) & "}"
                End If

                ' The receipt is built and emailed after the payment is recorded. If CreateReceipt
                ' fails, an empty receipt body is still sent. An exception here still reaches the
                ' Catch and replaces the approval with -911, although the records above stay
                ' written.
                If EmailAddress <> "" Then

                    processor = New RequestProcessor()

                    request = New CVPSRequest
                    response = New CVPSResponse
                    request.Method = "CreateReceipt"
                    ' These parameters are added as plain objects, unlike the serialized values
                    ' used for fee calculation.
                    request.Parameters.Add("Ticket", ticket)
                    request.Parameters.Add("ParkingFee", fee)
                    request.Parameters.Add("ForValetApp", True)
                    request.Parameters.Add("PaymentAmount", PaymentAmount)
                    request.Parameters.Add("TipAmount", TipAmount)
                    request.Parameters.Add("AmountTendered", System.Convert.ToDouble(PaymentAmount) + System.Convert.ToDouble(TipAmount))
                    processor.ProcessRequest(request, response)

                    Dim receiptString As String = ""
                    If Not response Is Nothing Then
                        If response.ResultError = 0 Then
                            receiptString = CType(response.ResultsObject, String)

                        End If
                    End If
                    SendReceipt(EmailAddress, "Thank you for your purchase!", receiptString)
                End If


            Else

                result = "{" & Chr(34) & "error" & Chr(34) & ":" & Chr(34) & "-1025" & Chr(34) & ", " & Chr(34) & "message" & Chr(34) & ":" & Chr(34) & "Payment denied: " & response.Message & Chr(34) & "}"
                Return False

            End If

        Catch ex As Exception

            ' Logs the failure with the declaring type and method name before building the error
            ' result.
            _log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
            ' The exception message is escaped for a JavaScript string so that quotes or
            ' backslashes in it keep the JSON well formed.
            result = "{" & Chr(34) & "error" & Chr(34) & ":" & Chr(34) & "-911" & Chr(34) & "," & Chr(34) & "message" & Chr(34) & ":" & Chr(34) & System.Web.HttpUtility.JavaScriptStringEncode(ex.Message) & Chr(34) & "}"
            Return False

        Finally

            'reset variables
            discountIDArray = Nothing
            ' Finally runs on every Return as well, but it clears only locals; the ByRef result
            ' keeps whatever was assigned last.
            validationCodeArray = Nothing
            DeviceDAL = Nothing
            processor = Nothing
            ticketsDAL = Nothing
            ticket = Nothing
            request = Nothing
            response = Nothing
            request2 = Nothing
            response2 = Nothing
            configSystemItemDAL = Nothing
            offsetHoursConfig = Nothing
            dateFormatConfig = Nothing
            customProvidersDAL = Nothing
            customProviders = Nothing
            customLocation = Nothing
            utcDateTime = Nothing
            discountRateID = Nothing
            ratesDAL = Nothing
            rates = Nothing
            discountsDAL = Nothing
            configSysItemDAL = Nothing
            userDAL = Nothing
            servicesDAL = Nothing
            fee = Nothing
            appUser = Nothing
            authenticatedUserInfo = Nothing
            cftDateTime = Nothing
            cardTransaction = Nothing
            customMappingsDAL = Nothing
            customProviderMAPS = Nothing
            configWS = Nothing
            requestsDAL = Nothing
            creditCardTransactions = Nothing
            ticketServicesDAL = Nothing
            taxesDAL = Nothing
            creditCardTransactionDAL = Nothing

        End Try
        ' Reached only when the Try finishes without an early return, after the prepaid or
        ' non-prepaid approval path has set result.
        Return True
    End Function

#End Region

End Class

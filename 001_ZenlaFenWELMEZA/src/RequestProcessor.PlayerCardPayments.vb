Imports ZenlaFen.CVPS_DAL
Imports ZenlaFen.CVPS_Objects
Imports ElriRia
Imports CommonUtilities
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.Web.Services
Imports System.IO
Imports EvvoTia
Imports System.Net.Json

Partial Public Class RequestProcessor

#Region "Processes the Stream"

#Region "Valet Processes"

  
#Region "Payments"

   
    ''' <summary>
    ''' Takes a player-card payment for one valet ticket. It loads the ticket and attaches the
    ''' rate's default discount, the caller's discount IDs and any scanned validations. It then
    ''' prices the ticket with a rate switch, checks with the DESIGNAWS web service when that is
    ''' configured, and writes the request, payment, taxes, discounts and services before it can
    ''' email a receipt. The outcome is reported twice: as the Boolean return and as a JSON string
    ''' in the ByRef result, whose "error" field is "0" on success. Every early failure sets result
    ''' and returns False. Any exception is logged and becomes error -911. IsPrepaid selects between
    ''' the full write path, which adds a request row, and a shorter one that records only the
    ''' player-card transaction and its taxes.
    ''' </summary>
    Public Function ProcessPlayerCardPaymentAndRequest(ParkingTransID As Long, EmployeeID As Integer, RequestDateTime As DateTime, RequestByEmployeeID As Integer, RequestLocationID As Integer, UserName As String, PaymentAmount As Decimal, PlayerCardNumber As String, PointsRedeemed As Integer, DiscountIDs As List(Of String), ValidationCodes As List(Of String), EmailAddress As String, IsHotelCheckOut As Boolean, IsPrepaid As Boolean, TipAmount As Decimal, ByRef result As String, Optional MAC As String = "", Optional RequestTypeID As Integer = 9) As Boolean

        ' This is the default reply, and a later step overwrites it on every path shown. The -911
        ' handler relies on result being a JSON string in this same shape.
        result = "{""error"":""0""}"
        Dim resultXML As String = String.Empty

        ' These fresh lists are replaced inside the Try by the caller's own lists, so only the
        ' caller's list objects are ever read or changed.
        Dim lstDiscountIDs As New List(Of String)
        Dim lstValIDs As New List(Of String)
        Dim deviceDAL As New CVPS_DAL.SystemHandler.DeviceDAL
        Dim processor As RequestProcessor
        Dim ticketsDAL As New CVPS_DAL.ValetHandler.TicketsDAL
        Dim ticket As TicketInformation
        Dim parkFeeRequest As CVPSRequest
        Dim parkFeeResponse As CVPSResponse
        Dim discReturnRequest As CVPSRequest
        Dim discReturnResponse As CVPSResponse
        Dim configSystemDAL As New CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
        Dim configItem As ConfigSystemItem
        Dim custConfigItem As ConfigSystemItem
        ' This stays -1 when no default custom provider exists, and it is still serialized into
        ' the fee request as -1.
        Dim currentCustomProviderID As Integer = -1
        Dim customProvidersDAL As New CVPS_DAL.SystemHandler.CustomProvidersDAL
        Dim customProviders As List(Of CustomProviderItem)
        ' These three flags and customLocation keep these defaults unless the matching config key
        ' returns an item.
        Dim useCalendarRates As Boolean = False
        Dim useHybridRates As Boolean = False
        Dim getBilledAmount As Boolean = False
        Dim customLocation As String = String.Empty
        Dim calcDateTime As DateTime = RequestDateTime

        Dim rateIdNew As String = ""
        Dim ratesDAL As New CVPS_DAL.RatesHandler.RatesDAL
        Dim rates As List(Of Rate)
        Dim discountsDAL As New CVPS_DAL.RatesHandler.DiscountsDAL
        Dim configSystemItemsDAL As New CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
        Dim usersDAL As New CVPS_DAL.SystemHandler.UserDAL
        Dim servicesDAL As New CVPS_DAL.RatesHandler.ServicesDAL
        Dim ParkingFee As ParkingFee = Nothing
        Dim user As User
        Dim authenticatedUser As New AuthenticatedUserInformation
        Dim appsDAL As New CVPS_DAL.SystemHandler.ApplicationsDAL
        Dim serverDateTime As DateTime
        ' The transaction is created at declaration and filled in field by field after the fee and
        ' the user are known. It is inserted only in the write section near the end.
        Dim tentativePlayerCardTransaction As New PlayerCardTransaction
        Dim customMappingsDAL As New CustomHandler.CustomMappingsDAL
        Dim customProvider As List(Of CustomProviderItem)
        Dim isDesigna As Boolean = False
        Dim custConfigItemDesignaWS As ConfigSystemItem

        Dim requestDAL As New CVPS_DAL.ValetHandler.RequestsDAL
        Dim servicDAL As New CVPS_DAL.RatesHandler.ServicesDAL
        Dim taxesDAL As New ParkingHandler.TaxesDAL
        Dim taxXml As String = String.Empty
        Dim discountXml As String = String.Empty
        Dim playerCardTransactionDAL As New ParkingHandler.PlayerCardTransactionDAL



        Try

            'Retrieves the ticket
            ticket = ticketsDAL.RetrieveTicketByParkingTransID(ParkingTransID, "")

            ' Assignment makes these aliases of the caller's lists, not copies. The rate's default
            ' discount appended further down therefore also shows up in the DiscountIDs list the
            ' caller passed. If either argument is Nothing, the For Each over it throws and the
            ' call ends as -911.
            lstDiscountIDs = DiscountIDs
            lstValIDs = ValidationCodes

            If ticket Is Nothing Then
                result = "{""error"":""-1012"",""message"":""Ticket not found""}"
                Return False
            Else
                rates = ratesDAL.RetrieveRates(ticket.RateID, "", "NORMAL", Nothing)
            End If
            ' The checkout flag is copied onto the ticket before the ticket is serialized and
            ' priced. It reaches SetRequestWithPayment later through ticket.HotelIsCheckedOut.
            ticket.HotelIsCheckedOut = IsHotelCheckOut

            'add discount below to the ticket
            'calculate fee
            'add tax below to the ticket
            'calculate fee again
            'finalize and send
            'retrieve request object
            parkFeeRequest = New CVPSRequest
            parkFeeResponse = New CVPSResponse

            ' This request is filled in below but only sent later through CalculateParkingFee,
            ' after the DESIGNAWS check. The first fee calculation takes the ticket object
            ' directly instead.
            parkFeeRequest.Method = "CalculateParkingFee"

            ' The second argument is the fallback value. CInt throws on non-numeric text, and that
            ' throw is reported as -911.
            configItem = configSystemDAL.GetConfigByKey("OffsetHours", "0", -1, Nothing, "")
            custConfigItem = configSystemDAL.GetConfigByKey("DateFormat", "MM/dd/yyyy", -1, Nothing, "")
            Dim configTZOffset As Integer

            If configItem IsNot Nothing Then

                configTZOffset = CInt(configItem.ConfigValue)
            End If

            ' When several default providers come back, only the first one's ID is used.
            customProviders = customProvidersDAL.RetrieveDefaultCustomProviders(Nothing)

            If (customProviders IsNot Nothing AndAlso customProviders.Count > 0) Then
                currentCustomProviderID = customProviders.FirstOrDefault.CustomProviderID
            End If


            'Calendar Rates
            configItem = configSystemDAL.GetConfigByKey("request_usecalendarrates", "False", -1, Nothing, "")
            ' CBool accepts text such as "True" or "False". Any other config text throws, and the
            ' payment fails with -911 before anything is written.
            If configItem IsNot Nothing Then
                useCalendarRates = CBool(configItem.ConfigValue)
            End If

            configItem = configSystemDAL.GetConfigByKey("request_usehybridrates", "False", -1, Nothing, "")
            If configItem IsNot Nothing Then
                useHybridRates = CBool(configItem.ConfigValue)
            End If


            configItem = configSystemDAL.GetConfigByKey("request_ShowBilledAmount", "False", -1, Nothing, "")
            If configItem IsNot Nothing Then
                getBilledAmount = CType(configItem.ConfigValue, Boolean)
            End If


            configItem = configSystemDAL.GetConfigByKey("player_interfacelocation", String.Empty, -1, Nothing, "")
            If configItem IsNot Nothing Then
                customLocation = configItem.ConfigValue.ToString
            End If

            ' Each parameter is stored as serialized text through SerializationHelper, so the
            ' receiving method has to deserialize it with the same type.
            parkFeeRequest.Parameters.Add("CustomProvider", SerializationHelper.SerializationHelpers.Serialize(Of Integer)(currentCustomProviderID))
            'Calendar Rates
            parkFeeRequest.Parameters.Add("UseCalendarRates", SerializationHelper.SerializationHelpers.Serialize(Of Boolean)(useCalendarRates))
            parkFeeRequest.Parameters.Add("UseHybridRates", SerializationHelper.SerializationHelpers.Serialize(Of Boolean)(useHybridRates))

            parkFeeRequest.Parameters.Add("GetBilledAmount", SerializationHelper.SerializationHelpers.Serialize(Of Boolean)(getBilledAmount))
            parkFeeRequest.Parameters.Add("CustomLocation", SerializationHelper.SerializationHelpers.Serialize(Of String)(customLocation))

            If custConfigItem IsNot Nothing Then

                If custConfigItem.ConfigValue <> "" Then
                    Dim timeIsUTC As String = configItem.ConfigValue
                End If

            End If


            calcDateTime = RequestDateTime

            ' The paid and request times are filled in only when they are empty, so stored values
            ' survive. For example, a ticket requested earlier keeps its request time, and only
            ' PaidDateTime takes RequestDateTime.
            If DBHelper.IsEmptyDotNetDateTime(ticket.PaidDateTime) Then
                ticket.PaidDateTime = calcDateTime
            End If

            If DBHelper.IsEmptyDotNetDateTime(ticket.RequestDateTime) Then
                ticket.RequestDateTime = calcDateTime
            End If

            ' The ticket is priced and recorded with the GuestTypesRef.Guest payment method,
            ' whatever value it was loaded with.
            ticket.PaymentMethodID = GuestTypesRef.Guest

            ' Discounts already on the ticket are kept. The discounts built below are appended
            ' after them, so the fee request carries both.
            If ticket.Discounts Is Nothing Then
                ticket.Discounts = New List(Of TicketDiscountInformation)
            End If


            Dim rate As Rate

            ' Only the first rate returned is used. The local rate stays Nothing when the list is
            ' empty, and in that case the default-discount step is skipped.
            rates = ratesDAL.RetrieveRates(ticket.RateID, "", "NORMAL", Nothing)

            If rates IsNot Nothing AndAlso rates.Count > 0 Then

                rate = rates(0)

            End If

            If rate IsNot Nothing Then

                If rate.DefaultDiscountID > 0 Then
                    ' The integer ID goes into a List(Of String) by implicit conversion. If the
                    ' caller also passed this same ID, it appears twice, and the loop below builds
                    ' two discount entries for it.
                    lstDiscountIDs.Add(rate.DefaultDiscountID)
                End If

            End If

            'Add all of the discounts to the discount list
            For Each discountID As String In lstDiscountIDs

                Dim discountObj As Discount
                Dim ticketDiscount As TicketDiscountInformation

                discountObj = discountsDAL.RetrieveDiscount(CType(discountID, Integer), Nothing, "")

                If discountObj Is Nothing Then
                    result = "{""error"":""-1005"", ""message"":""Could not retrieve discount""}"
                    Return False
                End If

                ticketDiscount = New TicketDiscountInformation

                ticketDiscount.DiscountID = discountObj.DiscountID
                ticketDiscount.DiscountDesc = discountObj.DiscountDesc
                ticketDiscount.DiscountGroupID = discountObj.DiscountGroupID
                ticketDiscount.DiscountGroupDesc = discountObj.DiscountGroupDesc
                ticketDiscount.DiscountNumber = discountObj.ScanNumber
                ticketDiscount.Notes = discountObj.Notes
                ticketDiscount.IsOverride = False

                'they typically configure one or the other
                If discountObj.DiscountPercentage > 0 Then
                    ticketDiscount.ActualAmount = 0.0
                    ticketDiscount.ConfigAmount = 0.0
                    ticketDiscount.ConfigFlatFee = 0.0
                    ticketDiscount.ConfigPercentage = discountObj.DiscountPercentage
                ElseIf discountObj.DiscountComplimentaryHours > 0.0 Then
                    ticketDiscount.ActualAmount = 0
                    ticketDiscount.ConfigAmount = 0
                    ticketDiscount.ConfigFlatFee = 0
                    ticketDiscount.ConfigComplimentaryHours = discountObj.DiscountComplimentaryHours
                    ticketDiscount.ConfigPercentage = discountObj.DiscountPercentage
                Else
                    ticketDiscount.ActualAmount = discountObj.DiscountFlatFee
                    ticketDiscount.ConfigAmount = discountObj.DiscountFlatFee
                    ticketDiscount.ConfigFlatFee = discountObj.DiscountFlatFee
                    ticketDiscount.ConfigPercentage = 0.0
                End If

                'a discount can switch the ticket rate
                If discountObj.DiscountRateID > 0 Then
                    rateIdNew = discountObj.DiscountRateID
                End If

                ticket.Discounts.Add(ticketDiscount)

            Next

            'Add all of the validations to the discount list
            For Each validationScan As String In lstValIDs

                processor = New RequestProcessor
                discReturnRequest = New CVPSRequest
                discReturnResponse = New CVPSResponse
                discReturnRequest.Method = "RetrieveDiscountScan"

                discReturnRequest.Parameters.Add("DiscountScan", validationScan)

                processor.ProcessRequest(discReturnRequest, discReturnResponse)

                Dim discountObj As Discount = Nothing

                If discReturnResponse.ResultError <> 0 Then
                    result = "{""error"":""-1020"", ""message"":""Could not retrieve validation: " & discReturnResponse.Message & """}"
                    Return False
                Else
                    ' ResultsObject is assigned to a Discount without a type check. A result of
                    ' any other type throws and is reported as -911.
                    discountObj = discReturnResponse.ResultsObject
                End If

                ' A scan that was already used, or has reached its usage limit, is rejected here,
                ' still before any write.
                If discountsDAL.IsValidationUsed(validationScan, "") Then
                    result = "{""error"":""-1020"", ""message"":""Validation has already been used or reach the max amount of usages""}"
                    Return False
                End If

                Dim ticketDiscount As TicketDiscountInformation

                ticketDiscount = New TicketDiscountInformation

                ticketDiscount.DiscountID = discountObj.DiscountID
                ticketDiscount.DiscountDesc = discountObj.DiscountDesc
                ticketDiscount.DiscountGroupID = discountObj.DiscountGroupID
                ticketDiscount.DiscountGroupDesc = discountObj.DiscountGroupDesc
                ticketDiscount.DiscountNumber = discountObj.ScanNumber
                ticketDiscount.Notes = discountObj.Notes
                ticketDiscount.IsOverride = False

                'they typically configure one or the other
                If discountObj.DiscountPercentage > 0 Then
                    ticketDiscount.ActualAmount = 0.0
                    ticketDiscount.ConfigAmount = 0.0
                    ticketDiscount.ConfigFlatFee = 0.0
                    ticketDiscount.ConfigPercentage = discountObj.DiscountPercentage
                ElseIf discountObj.DiscountComplimentaryHours > 0.0 Then
                    ticketDiscount.ActualAmount = 0
                    ticketDiscount.ConfigAmount = 0
                    ticketDiscount.ConfigFlatFee = 0
                    ticketDiscount.ConfigComplimentaryHours = discountObj.DiscountComplimentaryHours
                    ticketDiscount.ConfigPercentage = discountObj.DiscountPercentage
                Else
                    ticketDiscount.ActualAmount = discountObj.DiscountFlatFee
                    ticketDiscount.ConfigAmount = discountObj.DiscountFlatFee
                    ticketDiscount.ConfigFlatFee = discountObj.DiscountFlatFee
                    ticketDiscount.ConfigPercentage = 0.0
                End If

                'a discount can switch the ticket rate
                If discountObj.DiscountRateID > 0 Then
                    rateIdNew = discountObj.DiscountRateID
                End If

                ticket.Discounts.Add(ticketDiscount)

            Next

            ' The services are loaded from storage rather than passed in. Nothing is replaced by
            ' an empty list so that the serialization and the service loop further down always get
            ' a list.
            ticket.Services = servicesDAL.RetrieveTicketServices(ticket.ParkingTransID, "", Nothing)
            If ticket.Services Is Nothing Then
                ticket.Services = New List(Of TicketServiceInformation)
            End If

            ' The discounts and services are serialized at this moment, so later changes to
            ' ticket.Discounts do not reach this request.
            parkFeeRequest.Parameters.Add("Discounts", SerializationHelper.SerializationHelpers.Serialize(Of List(Of TicketDiscountInformation))(ticket.Discounts))
            parkFeeRequest.Parameters.Add("Services", SerializationHelper.SerializationHelpers.Serialize(Of List(Of TicketServiceInformation))(ticket.Services))

            'a discount can switch the ticket rate
            If IsNumeric(rateIdNew) Then
                ticket.RateID = rateIdNew
            End If

            parkFeeRequest.Parameters.Add("Ticket", SerializationHelper.SerializationHelpers.Serialize(Of TicketInformation)(ticket))
            processor = New RequestProcessor
            ' This is the calculation whose ParkingFee drives every later write and the reply. The
            ' ResultsObject is taken as the ParkingFee.
            parkFeeResponse = processor.ReturnParkingFeeObjectWithRateSwitch(ticket, RequestDateTime, "Total", True)

            ' A Nothing response leaves ParkingFee as Nothing, which the next check reports as
            ' -1008 without a service message.
            If Not parkFeeResponse Is Nothing Then
                If parkFeeResponse.ResultError <> 0 Then
                    result = "{""error"":""-1008"", ""message"":""Could not calculate fee: " & parkFeeResponse.Message & """}"
                    Return False
                Else
                    ParkingFee = parkFeeResponse.ResultsObject
                End If
            End If


            If Not ParkingFee Is Nothing Then
                Dim totalAmount As String = ParkingFee.TotalFee
            Else
                result = "{""error"":""-1008"", ""message"":""Could not calculate fee""}"
                Return False
            End If

            'RETRIEVE USER
            user = usersDAL.RetrieveUserByUsername(UserName, "", Nothing)

            If user Is Nothing Then
                result = "{""error"":""-1022"", ""message"":""User not found""}"
                Return False
            End If
            taxXml = String.Empty
            ' This builds a comma-separated "description:amount" list for the reply. For example,
            ' taxes City 1.50 and State 0.75 give "City:1.50,State:0.75". With no taxes the text
            ' stays empty.
            For Each taxItem As TicketTaxesInformation In ParkingFee.Taxes
                If String.IsNullOrEmpty(taxXml) Then
                    taxXml = String.Format("{0}:{1}", taxItem.TaxDesc, taxItem.Amount)
                Else
                    taxXml = taxXml + String.Format(",{0}:{1}", taxItem.TaxDesc, taxItem.Amount)
                End If
            Next
            discountXml = String.Empty
            ' The discount list is built the same way from ActualAmount in the computed fee, not
            ' the configured amounts set earlier.
            For Each discountItem As TicketDiscountInformation In ParkingFee.Discounts
                If String.IsNullOrEmpty(discountXml) Then
                    discountXml = String.Format("{0}:{1}", discountItem.DiscountDesc, discountItem.ActualAmount)
                Else
                    discountXml = discountXml + String.Format(",{0}:{1}", discountItem.DiscountDesc, discountItem.ActualAmount)
                End If
            Next

            authenticatedUser.UserID = user.UserID
            authenticatedUser.Username = user.Username
            authenticatedUser.Password = user.Password
            authenticatedUser.UserProfileID = user.UserProfileID
            authenticatedUser.FirstName = user.FirstName
            authenticatedUser.EmailAddress = user.EmailAddress
            authenticatedUser.LastName = user.LastName
            authenticatedUser.SessionKey = user.SessionKey
            authenticatedUser.PasswordExpirationDays = user.PasswordExpirationDays
            authenticatedUser.EmployeeID = user.EmployeeID
            authenticatedUser.LogonAttempts = user.LogonAttempts
            authenticatedUser.PWD = user.PWD


            ' The transaction is stamped with server time, not the caller's RequestDateTime.
            serverDateTime = New CVPS_DAL.SystemHandler.ApplicationsDAL().GetServerDateTime(Nothing, "")


            tentativePlayerCardTransaction.CustomerName = ticket.GuestName
            tentativePlayerCardTransaction.ParkingTransID = ParkingTransID
            tentativePlayerCardTransaction.PlayerCard = PlayerCardNumber
            ' Amount includes the tip, and the tip is also stored on its own. A 20.00 payment with
            ' a 3.00 tip stores Amount 23.0 and TipAmount 3.00.
            tentativePlayerCardTransaction.Amount = CDbl(PaymentAmount) + CDbl(TipAmount)
            tentativePlayerCardTransaction.TicketNumber = ticket.TicketNumber
            tentativePlayerCardTransaction.UserID = user.UserID
            tentativePlayerCardTransaction.TransactionDateTime = serverDateTime
            tentativePlayerCardTransaction.TipAmount = TipAmount

            'Playercard request
            tentativePlayerCardTransaction.LocationID = RequestLocationID
            tentativePlayerCardTransaction.PointsRedeemed = PointsRedeemed


            isDesigna = False

            customProvider = customMappingsDAL.RetrieveCustomProviders(0, True)

            ' The DESIGNAWS step runs only when the first provider returned is named "DESIGNA".
            If customProvider IsNot Nothing AndAlso customProvider.Count > 0 AndAlso customProvider(0).CustomName = "DESIGNA" Then
                isDesigna = True
            End If


            ' The DESIGNAWS step needs both a non-empty URL under this key and isDesigna to be
            ' True.
            custConfigItemDesignaWS = configSystemItemsDAL.GetConfigByKey("DESIGNAWS", "", CompanyTypeRef.Designa, Nothing, "")

            If custConfigItemDesignaWS IsNot Nothing AndAlso custConfigItemDesignaWS.ConfigValue <> "" And isDesigna Then

                Dim designa As New DESIGNAWS.DESIGNAWS
                Dim designaResult As DESIGNAWS.ValetPaymentNotificationReturnValue

                designa.Url = custConfigItemDesignaWS.ConfigValue

                ' This first call passes False, and the second call after the writes passes True.
                ' The device is resolved from the MAC argument. If no device is found, the
                ' DeviceID access throws and the call ends as -911.
                designaResult = designa.ProcessPayment(ParkingTransID, deviceDAL.RetrieveDeviceByMACAddresses(MAC, "").DeviceID.ToString, RequestLocationID, False)

                If designaResult IsNot Nothing Then
                    ' Any non-zero CPMS code stops the payment before any database write. Codes
                    ' with a known message replace the generic 10000 reply. A Nothing result is
                    ' treated as passing.
                    If designaResult.CPMSErrorCode <> 0 Then
                        result = "{""error"":""10000"",""message"":""Could not process payment: DESIGNA WS Failed""}"
                        If designaResult.CPMSErrorCode = 10101 Then
                            result = "{""error"":""10101"",""message"":""CPMS Ticket not found""}"
                        End If
                        If designaResult.CPMSErrorCode = 10102 Then
                            result = "{""error"":""10102"",""message"":""No CPMS entry terminal found in valet parking area""}"
                        End If
                        If designaResult.CPMSErrorCode = 10105 Then
                            result = "{""error"":""10105"",""message"":""ValetAreaCode not found in the ValetCarparkMapping table""}"
                        End If
                        If designaResult.CPMSErrorCode = 10106 Then
                            result = "{""error"":""10106"",""message"":""Data Mart Update Failed""}"
                        End If
                        If designaResult.CPMSErrorCode = 10107 Then
                            result = "{""error"":""10107"",""message"":""Ticket Has Previously Been Converted""}"
                        End If
                        Return False
                    End If
                End If
            End If

            'NOTE: RateID variable value is the result of some/most/all discounts configured to switch ticket rate


            parkFeeResponse = processor.CalculateParkingFee(parkFeeRequest)

            If parkFeeResponse IsNot Nothing Then
                If parkFeeResponse.ResultError <> 0 Then
                    result = "{""error"":""-1023"", ""message"":""Could not process payment: " & parkFeeResponse.Message & """}"
                    Return False
                End If
            End If

            'INSERT THE PAYMENT HERE

            If Not tentativePlayerCardTransaction Is Nothing Then
                requestDAL = New CVPS_DAL.ValetHandler.RequestsDAL

                ' The ticket's taxes are updated from the computed fee on both the prepaid and the
                ' non-prepaid paths.
                If ParkingFee.Taxes.Count > 0 Then
                    taxesDAL.UpdateTicketTaxes(ParkingTransID, ParkingFee.Taxes, "")
                End If

                'update the DB records for the ticket with the changes from parking fee

                If rateIdNew <> "" Then
                    ticket.RateID = rateIdNew
                    ticketsDAL.UpdateTicket(ticket, "", False, "")
                End If

                Dim isPrepaidRequest As Boolean = False
                isPrepaidRequest = IsPrepaid

                ' This is called on both paths, before any request or player-card record is
                ' written.
                SendTransactionToSmarkingLocal(ticket, ParkingFee.Discounts, isPrepaidRequest, Nothing, Nothing, tentativePlayerCardTransaction, Nothing)

                'DB Write Operation Transaction Begin
                If Not isPrepaidRequest Then

                    If requestDAL.SetRequestWithPayment(ParkingTransID, EmployeeID, RequestLocationID, RequestDateTime, RequestTypeID, RequestDateTime, ParkingFee, ticket.GuestTypeID, UserName, ticket.HotelIsCheckedOut, 2, New List(Of CVPS_Objects.CreditCardTransaction), New List(Of CVPS_Objects.MobilePaymentTransaction), 0, "", False, -1, "", TipAmount, Nothing) Then
                        'Write Operation Transacation 2 of 4
                        'Set the Player Card Transaction

                        Dim recPCNewResult As Boolean = playerCardTransactionDAL.AddUpdateOrDeletePlayerCardTransaction(tentativePlayerCardTransaction, CommonUtilities.Enums.Actions.Insert, authenticatedUser, Nothing, "")

                        'Write Operation Transaction 3 of 4

                        If ParkingFee.Taxes.Count > 0 And recPCNewResult = True Then
                            playerCardTransactionDAL.UpdatePlayerCardTaxes(tentativePlayerCardTransaction.TransactionID, ParkingFee.Taxes, "")
                        End If

                        ' Discount rows are updated only when lstDiscountIDs has entries. A
                        ' payment with validations only and no discount IDs or rate default skips
                        ' this update. Discounts already linked to a transaction keep their link.
                        If ParkingFee.Discounts.Count > 0 AndAlso lstDiscountIDs.Count > 0 Then

                            For Each ticketDiscount As TicketDiscountInformation In ParkingFee.Discounts

                                If ticketDiscount.PlayerCard_TransactionID <= 0 Then
                                    ticketDiscount.PlayerCard_TransactionID = tentativePlayerCardTransaction.TransactionID
                                End If

                            Next
                            'Write Operation Transaction 4 of 4

                            discountsDAL.UpdateTicketDiscounts(ParkingTransID, ParkingFee.Discounts, authenticatedUser, Nothing, "")

                        End If

                        'need services update?
                        If ParkingFee.Services.Count > 0 Then

                            ' Services follow the same rule: only services not yet linked to a
                            ' transaction point to this one.
                            For Each ticketService As TicketServiceInformation In ParkingFee.Services

                                If ticketService.PlayerCard_TransactionID <= 0 Then
                                    ticketService.PlayerCard_TransactionID = tentativePlayerCardTransaction.TransactionID
                                End If

                            Next

                            servicDAL.UpdateTicketServices(ParkingTransID, ParkingFee.Services, "")
                        End If

                        ' This second DESIGNAWS call runs after the writes with True. Any
                        ' exception it raises is swallowed, so the payment stays approved whatever
                        ' the service does.
                        If Not custConfigItemDesignaWS Is Nothing Then
                            If custConfigItemDesignaWS.ConfigValue <> "" And isDesigna Then

                                Try
                                    Dim designa As New DESIGNAWS.DESIGNAWS
                                    designa.Url = custConfigItemDesignaWS.ConfigValue

                                    Dim designaResult As DESIGNAWS.ValetPaymentNotificationReturnValue

                                    designaResult = designa.ProcessPayment(ParkingTransID, deviceDAL.RetrieveDeviceByMACAddresses(MAC, "").DeviceID.ToString, RequestLocationID, True)

                                Catch ex As Exception

                                End Try

                            End If
                        End If

                        'DB Write Operation Transaction End 4 of 4
                        result = "{""error"":""0"","
                        result += """message"":""Payment approved"","
                        result += """ReferenceNumber"":""" & tentativePlayerCardTransaction.TransactionID.ToString & ""","
                        'return ticket number in the response
                        result += """TicketNumber"":""" & ticket.TicketNumber & ""","
                        result += """TotalFee"":""" & ParkingFee.TotalFee.ToString & ""","
                        result += """ParkingFee"":""" & ParkingFee.ParkingFee.ToString & ""","
                        result += """Taxes"":""" & taxXml & ""","
                        result += """TotalTaxes"":""" & ParkingFee.TotalTax.ToString & ""","
                        result += """Discounts"":""" & discountXml & ""","
                        result += """TotalDiscounts"":""" & ParkingFee.TotalDiscounts.ToString & """"
                        result += "}"

                    Else

                        ' Nothing more is written on this branch. Execution still continues to the
                        ' receipt step, and the function returns True, so callers must read the
                        ' error code in result.
                        result = "{""error"":""-1024"",""message"":""Transaction approved and processed, but request transaction failed. Please request vehicle from workstation.""}"

                    End If
                Else

                    'Write Operation Transaction 2 of 3
                    Dim recPCNewResult As Boolean = playerCardTransactionDAL.AddUpdateOrDeletePlayerCardTransaction(tentativePlayerCardTransaction, CommonUtilities.Enums.Actions.Insert, authenticatedUser, Nothing, "")

                    'Write Operation Transaction 3 of 3
                    If ticket.Taxes.Count > 0 And recPCNewResult = True Then
                        playerCardTransactionDAL.UpdatePlayerCardTaxes(tentativePlayerCardTransaction.TransactionID, ticket.Taxes, "")
                    End If
                    'DB Write Operation ends here 3 of 3
                    result = "{""error"":""0"", ""message"":""Payment approved""}"

                End If

                'email the receipt
                If EmailAddress <> "" Then

                    processor = New RequestProcessor
                    parkFeeRequest = New CVPSRequest
                    parkFeeResponse = New CVPSResponse

                    parkFeeRequest.Method = "CreateReceipt"
                    ' Unlike the fee request, these parameters are added as objects, not
                    ' serialized text.
                    parkFeeRequest.Parameters.Add("Ticket", ticket)
                    parkFeeRequest.Parameters.Add("ParkingFee", ParkingFee)
                    parkFeeRequest.Parameters.Add("ForValetApp", True)
                    parkFeeRequest.Parameters.Add("PaymentAmount", PaymentAmount)
                    parkFeeRequest.Parameters.Add("TipAmount", TipAmount)
                    parkFeeRequest.Parameters.Add("AmountTendered", CDbl(PaymentAmount) + CDbl(TipAmount))

                    processor.ProcessRequest(parkFeeRequest, parkFeeResponse)

                    ' If CreateReceipt fails, stringResult stays empty and SendReceipt is still
                    ' called with that empty body.
                    Dim stringResult As String = ""

                    If Not parkFeeResponse Is Nothing Then
                        If parkFeeResponse.ResultError = 0 Then
                            stringResult = parkFeeResponse.ResultsObject
                        End If
                    End If

                    SendReceipt(EmailAddress, "Thank you for your purchase!", stringResult)
                End If

            Else
                result = "{""error"":""-1025"", ""message"":""Payment denied: " & parkFeeResponse.Message & """}"
                Return False
            End If

        Catch ex As Exception

            ' The log entry names the declaring class and this method, so failures can be traced
            ' to this entry point.
            _log.Error(String.Format("{0} - {1}", System.Reflection.MethodInfo.GetCurrentMethod.ReflectedType.FullName, System.Reflection.MethodInfo.GetCurrentMethod.Name), ex)
            ' The exception text is JavaScript-encoded, so quotes or backslashes in it do not
            ' break the JSON reply.
            result = "{""error"":""-911"",""message"":""" & System.Web.HttpUtility.JavaScriptStringEncode(ex.Message) & """}"
            Return False

        Finally

            ' This runs on every exit, including the early Returns. It clears only local
            ' references, and result is left untouched. Setting lstDiscountIDs to Nothing does not
            ' affect the caller's list.
            lstDiscountIDs = Nothing
            lstValIDs = Nothing
            deviceDAL = Nothing
            processor = Nothing
            ticketsDAL = Nothing
            ticket = Nothing
            parkFeeRequest = Nothing
            parkFeeResponse = Nothing
            discReturnRequest = Nothing
            discReturnResponse = Nothing
            configSystemDAL = Nothing
            configItem = Nothing
            custConfigItem = Nothing
            customProvidersDAL = Nothing
            customProviders = Nothing
            customLocation = Nothing
            calcDateTime = Nothing
            rateIdNew = Nothing
            ratesDAL = Nothing
            rates = Nothing
            discountsDAL = Nothing
            configSystemItemsDAL = Nothing
            usersDAL = Nothing
            servicesDAL = Nothing
            ParkingFee = Nothing
            user = Nothing
            authenticatedUser = Nothing
            appsDAL = Nothing
            serverDateTime = Nothing
            tentativePlayerCardTransaction = Nothing
            customMappingsDAL = Nothing
            customProvider = Nothing
            custConfigItemDesignaWS = Nothing
            requestDAL = Nothing
            servicDAL = Nothing
            taxesDAL = Nothing
            playerCardTransactionDAL = Nothing

        End Try

        ' This line is reached after both success replies and after the -1024 reply.
        Return True

    End Function

#End Region

#End Region

#End Region

End Class

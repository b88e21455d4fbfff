' Publishes parking tickets and ticket voids to an external revenue publishing web service, and
' computes parking fees from a rate's per-day schedules. The publish method reads typed objects
' from Request.Parameters and uses the first payment kind present. It sums that payment's
' discounts, resolves the cashier's name, fills a SaveTicketRequest and maps the service reply
' into a CVPSResponse; the void method follows the same path with fewer fields. The fee methods
' share state through the _RateCalc_ fields, which a caller must set before calling them, and the
' schedule helpers raise _RateCalc_PaidDays as a side effect.
Imports ZenlaFen.WELMEZA.BRAMEVEX_ProcessorHelper
Imports ZenlaFen.CVPS_DAL
Imports ZenlaFen.CVPS_Objects
Imports ZenlaFen.CVPS_DAL.OperatorsHandler
Imports ZenlaFen.EvvoTia
Imports CommonUtilities
Imports CommonUtilities.Enums
Imports System.Device.Location
Imports ZenlaFen.CVPS_DAL.SystemHandler
Imports ZenlaFen.CVPS_DAL.CCProcessorHandler
Imports System.Transactions
Imports System.ServiceModel
Imports System.Web.Services
Imports ZenlaFen.CVPS_Objects.SmartEntryObjects
Imports System.Data.SqlClient

Partial Public Class RequestProcessor

    ''' <summary>
    ''' Must be assigned before either fee method runs, because both call
    ''' RetrieveRateScheduleTimeframes on it; the schedule list itself comes from a fresh RatesDAL
    ''' each time.
    ''' </summary>
    Private _RateCalc_DAL As RatesHandler.RatesDAL
    Private _RateCalc_Rate As Rate
    ''' <summary>
    ''' First parked day; CalculateFeeFromRate adds the loop index in days to it to choose each
    ''' day's weekday schedule.
    ''' </summary>
    Private _RateCalc_ParkStart As DateTime
    ''' <summary>
    ''' A zero or negative value makes both fee methods return 0 before any database read.
    ''' </summary>
    Private _RateCalc_ParkTime As TimeSpan
    ''' <summary>
    ''' Number of day schedules CalculateFeeFromRate walks (index 0 to N-1);
    ''' CalculateFeeFromSchedule also compares against N-1 to know when a FlatFee day is the last.
    ''' </summary>
    Private _RateCalc_NumSchedules As Integer
    ''' <summary>
    ''' Side-effect counter raised by the schedule helpers; CalculateFeeFromCalendarRate overwrites
    ''' it with 1 after its first-day calculation.
    ''' </summary>
    Private _RateCalc_PaidDays As Integer
    ''' <summary>
    ''' Reloaded from _RateCalc_DAL at the start of each fee calculation.
    ''' </summary>
    Private _RateScheduleTimeframes As List(Of RateScheduleTimeframe)


#Region "External Integrations"

#Region "Revenue Publishing Services"

    ''' <summary>
    ''' Builds one SaveTicketRequest from the request's ticket and its payment, calls the service
    ''' synchronously, and returns Success, InvalidParameter, APIError or UnhandledError; any
    ''' exception inside the outer Try becomes UnhandledError with Results cleared.
    ''' </summary>
    Private Function SendTransactionToSmarking(Request As CVPSRequest, Optional conn As SqlConnection = Nothing) As CVPSResponse
        _log.Info("Start SendTransactionToSmarking")

        Dim smarkingResponse As New CVPSResponse

        Dim cashTrans As CashTransaction = Nothing
        Dim ccTrans As CreditCardTransaction = Nothing
        Dim playerTrans As PlayerCardTransaction = Nothing
        Dim compTrans As CompTransaction = Nothing
        Dim posting As Posting = Nothing
        Dim ticket As TicketInformation = Nothing
        Dim discounts As List(Of TicketDiscountInformation) = Nothing
        Dim bPrepaid As Boolean = False

        Dim userDal As New CVPS_DAL.SystemHandler.UserDAL()
        Dim duserId As Integer = 0
        Dim employeesDal As New CVPS_DAL.EmployeesHandler.EmployeesDAL()
        Dim empId As Integer = 0
        Dim configDAL As New CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
        Dim item As CVPS_Objects.ConfigSystemItem

        Dim lotserviceid As String = String.Empty
        Dim lotpassword As String = String.Empty

        Dim ticketnumber As String
        Dim arrivaltime As DateTime
        Dim requesttime As DateTime = Nothing
        Dim posttime As DateTime = Nothing

        Dim paymentmethod As String = String.Empty
        Dim amount As Decimal

        Dim discountamount As Decimal = 0.0D
        Dim discountname As String = String.Empty

        Dim ishotelticket As Boolean
        Dim ratename As String = String.Empty
        Dim cashier As String = String.Empty
        Dim arrivalloc As String = String.Empty

        Dim tipamount As Decimal = 0.0D
        Dim err As String = String.Empty
        Dim sLocalConnectionString As String = String.Empty

        Dim smarkingClient As New RevenuePublishingService.RevenuePublishingService
        Dim saveTicketRequest As New RevenuePublishingService.SaveTicketRequest

        Try
            'If existing connection, get the connection string from that connection, otherwise
            'get it from the settings on the parameters.
            Try
                ' The connection string travels serialized in the parameters; if it is absent or
                ' cannot be deserialized, the empty catch leaves it empty and processing
                ' continues.
                If Request.Parameters.ContainsKey("ConnectionString") Then
                    sLocalConnectionString = SerializationHelper.SerializationHelpers.Deserialize(Of String)(Request.Parameters("ConnectionString")).ToString
                End If
            Catch ex As Exception

            End Try

            ' A caller-supplied connection is reused; otherwise one is built from the deserialized
            ' string. Both the connection and the string are then handed to the config and
            ' employee lookups.
            If conn Is Nothing Then
                conn = New SqlConnection(sLocalConnectionString)
            End If

            ' If no config item comes back, the proxy keeps its own default Url.
            item = configDAL.GetConfigByKey("smarking_serviceurl", "https://gateway.parkingservices.example/RevenuePublishingService.svc", -1, conn, sLocalConnectionString)
            If item IsNot Nothing Then
                smarkingClient.Url = item.ConfigValue
            End If

            ' DirectCast throws when a parameter holds a different type, which the outer Catch
            ' turns into UnhandledError.
            If Request.Parameters.ContainsKey("CashTransaction") Then
                cashTrans = DirectCast(Request.Parameters("CashTransaction"), CashTransaction)
            End If

            If Request.Parameters.ContainsKey("CreditCardTransaction") Then
                ccTrans = DirectCast(Request.Parameters("CreditCardTransaction"), CreditCardTransaction)
            End If

            If Request.Parameters.ContainsKey("PlayerCardTransaction") Then
                playerTrans = DirectCast(Request.Parameters("PlayerCardTransaction"), PlayerCardTransaction)
            End If

            If Request.Parameters.ContainsKey("CompTransaction") Then
                compTrans = DirectCast(Request.Parameters("CompTransaction"), CompTransaction)
            End If

            If Request.Parameters.ContainsKey("Posting") Then
                posting = DirectCast(Request.Parameters("Posting"), Posting)
            End If

            If Request.Parameters.ContainsKey("Ticket") Then
                ticket = DirectCast(Request.Parameters("Ticket"), TicketInformation)
            End If

            If Request.Parameters.ContainsKey("Discounts") Then
                discounts = DirectCast(Request.Parameters("Discounts"), List(Of TicketDiscountInformation))
            End If

            If Request.Parameters.ContainsKey("IsPrepaid") Then
                bPrepaid = CBool(Request.Parameters("IsPrepaid"))
            End If

            ' A ticket is mandatory; without one the method returns InvalidParameter before
            ' reading lot credentials or calling the service.
            If ticket Is Nothing Then
                smarkingResponse.Results = Nothing
                smarkingResponse.MethodProcessed = Request.Method
                smarkingResponse.Message = "No ticket to send to Smarking."
                smarkingResponse.ResultError = CVPSResponse.ResponseResults.InvalidParameter
                Return smarkingResponse
            End If

            ' Lot credentials default to empty strings when their config items are missing, and
            ' are sent as they are.
            item = configDAL.GetConfigByKey("integrapark_lotserviceid", "", -1, conn, sLocalConnectionString)
            If item IsNot Nothing Then
                lotserviceid = item.ConfigValue
            End If
            item = configDAL.GetConfigByKey("integrapark_lotpassword", "", -1, conn, sLocalConnectionString)
            If item IsNot Nothing Then
                lotpassword = item.ConfigValue
            End If

            ' Branch order decides the payment kind: only the first present of cash, credit card,
            ' posting, player and comp is used. For example, a request holding both
            ' CashTransaction and CreditCardTransaction is reported as Cash. With none present,
            ' amount stays 0 and the payment method stays empty.
            If cashTrans IsNot Nothing Then
                'User and employee that is cashier on transaction.
                duserId = cashTrans.UserID

                'Total paid on the transaction.
                amount = cashTrans.Amount

                'Payment Method
                paymentmethod = "Cash"

                'Paid and Posted Time for transaction.
                requesttime = ticket.PaidDateTime

                'Discount on transaction.
                If discounts IsNot Nothing Then
                    ' Only discounts tied to this cash transaction count. Amounts are summed and
                    ' descriptions joined with ", ", so discounts of 2.00 and 1.50 give 3.50 and a
                    ' name such as "A, B".
                    For Each discount As TicketDiscountInformation In discounts
                        If discount.Cash_TransactionID = cashTrans.TransactionID Then
                            discountamount = discountamount + discount.ActualAmount

                            If Not String.IsNullOrEmpty(discountname) Then
                                discountname = discountname & ", "
                            End If
                            discountname = discountname & discount.DiscountDesc
                        End If
                    Next
                End If

            ElseIf ccTrans IsNot Nothing Then
                'User and employee that is cashier on transaction.
                duserId = ccTrans.UserID

                'Total paid on the transaction.
                amount = ccTrans.Amount

                'Payment Method
                Select Case ccTrans.CardTypeID
                    ' A CardTypeID outside 1 to 5 leaves the payment method empty.
                    Case 1 'Visa
                        paymentmethod = "Visa"
                    Case 2 'Mastercard
                        paymentmethod = "Mastercard"
                    Case 3 'Diners Club
                        paymentmethod = "Diners Club"
                    Case 4 'Amex
                        paymentmethod = "Amex"
                    Case 5 'Discover
                        paymentmethod = "Discover"
                End Select

                'Paid and Posted Time for transaction.
                requesttime = ticket.PaidDateTime

                'Discount on transaction.
                If discounts IsNot Nothing Then
                    For Each discount As TicketDiscountInformation In discounts
                        If discount.CreditCard_TransactionID = ccTrans.TransactionID Then
                            discountamount = discountamount + discount.ActualAmount

                            If Not String.IsNullOrEmpty(discountname) Then
                                discountname = discountname & ", "
                            End If
                            discountname = discountname & discount.DiscountDesc
                        End If
                    Next
                End If

            ElseIf posting IsNot Nothing Then
                'User and employee that is cashier on transaction.
                empId = posting.PostedEmployeeID

                'Total paid on the transaction.
                amount = posting.PostingAmount
                ' Only this branch sets a posting time; every other payment kind leaves it at its
                ' default, so it is not sent.
                posttime = posting.PostedDateTime

                'Paid and Posted Time for transaction.
                If Not bPrepaid And ticket.RequestDateTime <> Nothing Then
                    requesttime = ticket.PaidDateTime
                End If

                'Payment Method
                paymentmethod = "Room Charge"

                If discounts IsNot Nothing Then
                    For Each discount As TicketDiscountInformation In discounts
                        ' Posting discounts are matched on Posting_TransactionID against the
                        ' PostingID.
                        If discount.Posting_TransactionID = posting.PostingID Then
                            discountamount = discountamount + discount.ActualAmount

                            If Not String.IsNullOrEmpty(discountname) Then
                                discountname = discountname & ", "
                            End If
                            discountname = discountname & discount.DiscountDesc
                        End If
                    Next
                End If

            ElseIf playerTrans IsNot Nothing Then
                'User and employee that is cashier on transaction.
                duserId = playerTrans.UserID

                'Total paid on the transaction.
                amount = playerTrans.Amount

                'Payment Method
                paymentmethod = "Player"

                'Paid and Posted Time for transaction.
                requesttime = ticket.PaidDateTime

                'Discount on transaction.
                If discounts IsNot Nothing AndAlso ccTrans IsNot Nothing Then
                    For Each discount As TicketDiscountInformation In discounts
                        If discount.CreditCard_TransactionID = ccTrans.TransactionID Then
                            discountamount = discountamount + discount.ActualAmount

                            If Not String.IsNullOrEmpty(discountname) Then
                                discountname = discountname & ", "
                            End If
                            discountname = discountname & discount.DiscountDesc
                        End If
                    Next
                End If

            ElseIf compTrans IsNot Nothing Then
                'User and employee that is cashier on transaction.
                duserId = compTrans.UserID

                'Total paid on the transaction.
                amount = compTrans.Amount

                'Payment Method
                paymentmethod = "Comp"

                'Paid and Posted Time for transaction.
                requesttime = ticket.PaidDateTime

                'Discount on transaction.
                If discounts IsNot Nothing AndAlso ccTrans IsNot Nothing Then
                    For Each discount As TicketDiscountInformation In discounts
                        If discount.CreditCard_TransactionID = ccTrans.TransactionID Then
                            discountamount = discountamount + discount.ActualAmount

                            If Not String.IsNullOrEmpty(discountname) Then
                                discountname = discountname & ", "
                            End If
                            discountname = discountname & discount.DiscountDesc
                        End If
                    Next
                End If
            End If

            ticketnumber = ticket.TicketNumber
            arrivaltime = ticket.ArrivalDateTime
            ' Only the Hotel guest type marks the ticket as a hotel ticket.
            If ticket.SystemGuestTypeID = CVPS_Objects.SystemGuestTypes.Hotel Then
                ishotelticket = True
            Else
                ishotelticket = False
            End If

            ' When the payment names a user, that user's EmployeeID replaces empId. This lookup
            ' takes conn.ConnectionString rather than the connection object.
            If duserId > 0 Then
                Dim duser As CVPS_Objects.User = userDal.RetrieveUserByUserId(CStr(duserId), conn.ConnectionString)
                If duser IsNot Nothing Then
                    empId = duser.EmployeeID
                End If
            End If

            ' The lookup runs even when empId is 0. The cashier name is "First Last", just the
            ' last name when the first name is empty, and empty when no employee with a positive
            ' ID is found.
            Dim employee As CVPS_Objects.Employee = employeesDal.RetrieveEmployee(empId, conn, sLocalConnectionString)
            If employee IsNot Nothing Then
                If employee.EmployeeID > 0 Then
                    cashier = employee.FirstName
                    If Not String.IsNullOrEmpty(cashier) Then
                        cashier = cashier & " "
                    End If
                    cashier = cashier & employee.LastName
                End If
            End If

            'Rate
            ratename = ticket.RateDesc

            'Invalidation/Posting
            arrivalloc = ticket.ArrivalLocationDesc

            'Tipping
            tipamount = ticket.TipAmount

            'Set parameter.
            saveTicketRequest.LotServiceId = lotserviceid
            ' In this generated web-service proxy a value-type field is only serialized when its
            ' matching ...Specified flag is True, so each flag below decides whether the field
            ' reaches the service at all.
            saveTicketRequest.LotPassword = lotpassword
            saveTicketRequest.TicketNumber = ticketnumber
            saveTicketRequest.CashierName = cashier

            saveTicketRequest.ArrivalTime = arrivaltime
            saveTicketRequest.ArrivalTimeSpecified = True
            saveTicketRequest.RequestTime = requesttime
            ' A DateTime compared with Nothing is compared with DateTime.MinValue, so a request
            ' time that was never assigned is left out.
            If requesttime <> Nothing Then
                saveTicketRequest.RequestTimeSpecified = True
            End If
            saveTicketRequest.PostingTime = posttime
            If posttime <> Nothing Then
                saveTicketRequest.PostingTimeSpecified = True
            End If

            saveTicketRequest.PaymentMethod = paymentmethod
            saveTicketRequest.ParkingAmount = amount
            saveTicketRequest.ParkingAmountSpecified = True

            saveTicketRequest.DiscountAmount = discountamount
            ' Zero or negative discounts are not sent, though the discount name still is.
            If discountamount > 0.0D Then
                saveTicketRequest.DiscountAmountSpecified = True
            End If
            saveTicketRequest.DiscountName = discountname

            saveTicketRequest.IsHotelTicket = ishotelticket
            ' False is never sent explicitly; a non-hotel ticket simply omits the field.
            If ishotelticket Then
                saveTicketRequest.IsHotelTicketSpecified = True
            End If
            saveTicketRequest.RateName = ratename
            saveTicketRequest.ArrivalLoc = arrivalloc

            saveTicketRequest.TipAmount = tipamount
            ' The tip is sent only when it is positive.
            If tipamount > 0.0D Then
                saveTicketRequest.TipAmountSpecified = True
            End If

            _log.Info($"SaveTicketRequest - RateName: {saveTicketRequest.RateName}")
            _log.Info($"SaveTicketRequest - URL: {smarkingClient.Url}")

            ' Transport or SOAP faults raised here land in the outer Catch as UnhandledError.
            Dim str_Response As RevenuePublishingService.SaveTicketResponse = smarkingClient.SaveTicket(saveTicketRequest)

            smarkingResponse.MethodProcessed = Request.Method
            smarkingResponse.Message = String.Empty
            ' IsException marks a service-side error and maps to APIError with the service's
            ' message. Otherwise the result is Success even when the ticket was rejected, so
            ' callers must read IsSuccess. That value is serialized into Results under WCF
            ' communication and stored as the raw Boolean in ResultsObject otherwise.
            If Not str_Response.IsException Then
                smarkingResponse.ResultError = CVPSResponse.ResponseResults.Success
                If ConfigHandler.GetConfigValue("UseWCFCommunication", False) Then
                    smarkingResponse.Results = SerializationHelper.SerializationHelpers.Serialize(str_Response.IsSuccess)
                Else
                    smarkingResponse.ResultsObject = str_Response.IsSuccess
                    ' A rejection is only logged on the non-WCF path.
                    If Not str_Response.IsSuccess Then
                        _log.Info($"Smarking response: {str_Response.ErrorMessage}")
                    End If
                End If
            Else
                smarkingResponse.ResultError = CVPSResponse.ResponseResults.APIError
                smarkingResponse.Message = str_Response.ErrorMessage
                smarkingResponse.Results = Nothing
            End If

        Catch ex As Exception
            _log.Error("Error sending transaction to Smarking. ", ex)
            smarkingResponse.Results = Nothing
            smarkingResponse.MethodProcessed = Request.Method
            smarkingResponse.Message = "An error ocurred on method {SendTransactionToSmarking}, RatesProcessor."
            smarkingResponse.ResultError = CVPSResponse.ResponseResults.UnhandledError
        Finally
            ' Only the local reference is dropped; the proxy is not disposed here.
            smarkingClient = Nothing
        End Try

        Return smarkingResponse

    End Function

    ''' <summary>
    ''' Sends a void for one ticket number and arrival time. It needs at least one cash or credit
    ''' card transaction in the parameters, but only their presence is checked. Config is read with
    ''' no connection and an empty connection string, unlike the publish path.
    ''' </summary>
    Private Function SendVoidToSmarking(Request As CVPSRequest) As CVPSResponse
        Dim resp As New CVPSResponse

        Dim cashTrans As CashTransaction = Nothing
        Dim ccTrans As CreditCardTransaction = Nothing
        Dim ticketnumber As String = ""
        Dim configDAL As New CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
        Dim item As CVPS_Objects.ConfigSystemItem
        Dim lotserviceid As String = String.Empty
        Dim lotpassword As String = String.Empty
        Dim arrivaltime As DateTime = Nothing

        Dim smarkingClient As New RevenuePublishingService.RevenuePublishingService
        Dim voidTicketRequest As New RevenuePublishingService.VoidTicketRequest

        Try

            If Request.Parameters.ContainsKey("CashTransaction") Then
                cashTrans = DirectCast(Request.Parameters("CashTransaction"), CashTransaction)
            End If

            If Request.Parameters.ContainsKey("CreditCardTransaction") Then
                ccTrans = DirectCast(Request.Parameters("CreditCardTransaction"), CreditCardTransaction)
            End If

            If Request.Parameters.ContainsKey("TicketNumber") Then
                ' CStr and CDate convert whatever object was stored, and throw on values they
                ' cannot convert, which yields UnhandledError.
                ticketnumber = CStr(Request.Parameters("TicketNumber"))
            End If

            If Request.Parameters.ContainsKey("ArrivalDateTime") Then
                arrivaltime = CDate(Request.Parameters("ArrivalDateTime"))
            End If

            ' Neither transaction present returns InvalidParameter before any config lookup or
            ' service call.
            If cashTrans Is Nothing And ccTrans Is Nothing Then
                resp.Results = Nothing
                resp.MethodProcessed = Request.Method
                resp.Message = "No transaction to void for Smarking."
                resp.ResultError = CVPSResponse.ResponseResults.InvalidParameter
                Return resp
            End If

            item = configDAL.GetConfigByKey("smarking_serviceurl", "https://gateway.parkingservices.example/RevenuePublishingService.svc", -1, Nothing, "")
            If item IsNot Nothing Then
                smarkingClient.Url = item.ConfigValue
            End If

            item = configDAL.GetConfigByKey("integrapark_lotserviceid", "", -1, Nothing, "")
            If item IsNot Nothing Then
                lotserviceid = item.ConfigValue
            End If
            item = configDAL.GetConfigByKey("integrapark_lotpassword", "", -1, Nothing, "")
            If item IsNot Nothing Then
                lotpassword = item.ConfigValue
            End If

            'Set parameters
            voidTicketRequest.LotServiceId = lotserviceid
            voidTicketRequest.LotPassword = lotpassword
            voidTicketRequest.TicketNumber = ticketnumber
            voidTicketRequest.ArrivalTime = arrivaltime
            ' The arrival time is always marked as specified, so a missing ArrivalDateTime
            ' parameter sends DateTime.MinValue.
            voidTicketRequest.ArrivalTimeSpecified = True

            Dim str_Response As RevenuePublishingService.VoidTicketResponse = smarkingClient.VoidTicket(voidTicketRequest)

            resp.MethodProcessed = Request.Method
            resp.Message = String.Empty
            ' Same mapping as the publish path: IsException gives APIError, anything else gives
            ' Success with IsSuccess carried in Results or ResultsObject.
            If Not str_Response.IsException Then
                resp.ResultError = CVPSResponse.ResponseResults.Success

                If ConfigHandler.GetConfigValue("UseWCFCommunication", False) Then
                    resp.Results = SerializationHelper.SerializationHelpers.Serialize(str_Response.IsSuccess)
                Else
                    resp.ResultsObject = str_Response.IsSuccess
                End If
            Else
                resp.ResultError = CVPSResponse.ResponseResults.APIError
                resp.Message = str_Response.ErrorMessage
                resp.Results = Nothing
            End If

        Catch ex As Exception
            _log.Error("Error sending void to Smarking. ", ex)
            resp.Results = Nothing
            resp.MethodProcessed = Request.Method
            resp.Message = "An error ocurred on method {SendVoidToSmarking}, RatesProcessor."
            resp.ResultError = CVPSResponse.ResponseResults.UnhandledError
        Finally
            smarkingClient = Nothing
        End Try

        Return resp

    End Function

#End Region


#End Region

    ''' <summary>
    ''' Sums one schedule fee per parked day starting at _RateCalc_ParkStart. It relies on
    ''' _RateCalc_Rate, _RateCalc_ParkTime, _RateCalc_NumSchedules and _RateCalc_DAL already being
    ''' set. With bGetBilledAmount True, the schedule helper returns 0 for every type except
    ''' Variable.
    ''' </summary>
    Private Function CalculateFeeFromRate(
        Optional ByVal bGetBilledAmount As Boolean = False, Optional ByVal ConnectionString As String = "", Optional ByVal conn As SqlConnection = Nothing) As Decimal

        Dim dParkingFee As Decimal

        If _RateCalc_ParkTime <= New TimeSpan(0, 0, 0) Then 'No time has passed. No parking fee
            Return 0
        End If

        Dim dCheckFee As Decimal
        Dim bParkingFeeEnd As Boolean
        Dim lRateSchedules As List(Of RateSchedule)
        Dim iScheduleID As Integer

        dParkingFee = 0
        bParkingFeeEnd = False

        lRateSchedules = New List(Of RateSchedule)
        lRateSchedules = New CVPS_DAL.RatesHandler.RatesDAL().RetrieveRateSchedules(, ConnectionString, conn)

        _RateScheduleTimeframes = _RateCalc_DAL.RetrieveRateScheduleTimeframes(, ConnectionString, conn)

        'get individual parking fees from each schedule
        Dim dTempDailyFee As Decimal = 0
        For idx As Integer = 0 To _RateCalc_NumSchedules - 1
            ' The weekday of each successive day picks the rate's schedule; for example, a Friday
            ' start with three schedules uses the Friday, Saturday and Sunday schedule IDs in
            ' turn.
            Select Case _RateCalc_ParkStart.AddDays(idx).DayOfWeek
                Case DayOfWeek.Sunday
                    iScheduleID = _RateCalc_Rate.SundayRateScheduleID
                Case DayOfWeek.Monday
                    iScheduleID = _RateCalc_Rate.MondayRateScheduleID
                Case DayOfWeek.Tuesday
                    iScheduleID = _RateCalc_Rate.TuesdayRateScheduleID
                Case DayOfWeek.Wednesday
                    iScheduleID = _RateCalc_Rate.WednesdayRateScheduleID
                Case DayOfWeek.Thursday
                    iScheduleID = _RateCalc_Rate.ThursdayRateScheduleID
                Case DayOfWeek.Friday
                    iScheduleID = _RateCalc_Rate.FridayRateScheduleID
                Case DayOfWeek.Saturday
                    iScheduleID = _RateCalc_Rate.SaturdayRateScheduleID
            End Select

            dCheckFee = CalculateFeeFromSchedule(idx, iScheduleID, bParkingFeeEnd, lRateSchedules, bGetBilledAmount)

            ' With MaximumDays set, days are grouped into blocks of that length, and each block's
            ' running total is capped at MaximumCharge. Example: MaximumDays 2, MaximumCharge 20,
            ' three days of 15 each. Index 0 gives a block total of 15; index 1 gives 30, capped
            ' to 20; index 2 starts a new block, flushing 20, and adds 15; it is the last index,
            ' so the fee is 35.
            If _RateCalc_Rate.MaximumDays > 0 Then 'if the rate has a maximum number of days, we need to see if this coming fee resets the total
                'is the idx within the days range of the rate, if so we need to see if we need to reset the total fees
                If idx Mod _RateCalc_Rate.MaximumDays = 0 Then

                    'add values from last range to our pfee
                    dParkingFee += dTempDailyFee

                    'then reset the temp daily fee
                    dTempDailyFee = 0
                End If

                'Add up the fee for each day
                dTempDailyFee += dCheckFee

                'check daily fee against rate max and cap if needed
                If dTempDailyFee > _RateCalc_Rate.MaximumCharge Then
                    dTempDailyFee = _RateCalc_Rate.MaximumCharge
                End If

                'did we hit the end of the rate's schedule, if so add last value  to our pfee
                If idx = (_RateCalc_NumSchedules - 1) OrElse bParkingFeeEnd Then
                    dParkingFee += dTempDailyFee
                End If
            Else
                ' Without a day limit, daily fees are summed uncapped.
                dParkingFee += dCheckFee
            End If

            'exit the for loop if we reached the end of the parking fee
            If bParkingFeeEnd Then
                Exit For
            End If
        Next

        'do any post work cleanup here
        lRateSchedules = Nothing


        Return dParkingFee
    End Function

    ''' <summary>
    ''' Has no declared return type, so the Decimal comes back as Object. The Sunday schedule prices
    ''' the first day and the Monday schedule prices all later time, whatever the actual weekdays
    ''' are.
    ''' </summary>
    Private Function CalculateFeeFromCalendarRate(Optional ByVal ConnectionString As String = "", Optional ByVal conn As SqlConnection = Nothing)


        Dim dParkingFee As Decimal
        If _RateCalc_ParkTime <= New TimeSpan(0, 0, 0) Then 'No time has passed. No parking fee
            Return 0
        End If

        Dim bParkingFeeEnd As Boolean
        Dim lRateSchedules As List(Of RateSchedule)
        Dim iScheduleID As Integer

        dParkingFee = 0
        bParkingFeeEnd = False

        lRateSchedules = New List(Of RateSchedule)
        lRateSchedules = New CVPS_DAL.RatesHandler.RatesDAL().RetrieveRateSchedules(, ConnectionString, conn)

        _RateScheduleTimeframes = _RateCalc_DAL.RetrieveRateScheduleTimeframes(, ConnectionString, conn)

        Dim dDayFee As Decimal
        iScheduleID = _RateCalc_Rate.SundayRateScheduleID
        ' Billed-amount mode is always off here, so flat and early-bird schedules return their
        ' full amounts.
        dParkingFee = CalculateFeeFromSchedule(0, iScheduleID, bParkingFeeEnd, lRateSchedules, False)
        ' Setting 1 discards any increment CalculateFeeFromSchedule just made, so after the first
        ' day the count is exactly 1.
        _RateCalc_PaidDays = 1

        ' The remaining time is priced only when the first-day schedule did not end the fee; the
        ' day count then becomes 2.
        If Not bParkingFeeEnd Then
            iScheduleID = _RateCalc_Rate.MondayRateScheduleID
            dDayFee = CalculateFeeAfterFirstDayFromSchedule(iScheduleID, lRateSchedules)

            'add values
            dParkingFee += dDayFee
            _RateCalc_PaidDays += 1
        End If

        Return dParkingFee
    End Function

    ''' <summary>
    ''' Prices one day with the schedule whose ID matches. First throws InvalidOperationException
    ''' when the ID is not in RateSchedules. bParkingFeeEnd is only ever set to True here, never
    ''' cleared.
    ''' </summary>
    Private Function CalculateFeeFromSchedule(ByVal iScheduleIndex As Integer, ByVal iScheduleID As Integer, ByRef bParkingFeeEnd As Boolean, ByVal RateSchedules As List(Of RateSchedule), ByVal bGetBilledAmount As Boolean) As Decimal
        Dim dParkingFee As Decimal = 0

        'get schedule object
        Dim oSchedule As RateSchedule = (From rs In RateSchedules Select rs Where rs.RateScheduleID = iScheduleID).First

        'get type of schedule
        If oSchedule.RateScheduleTypeID = RateScheduleType.FlatFeeTimelimit Then
            ' FlatFeeTimelimit always ends the calculation, even in billed mode, where its fee is
            ' 0 and the paid-day count is not raised.
            If Not bGetBilledAmount Then
                'flat feee, valid for current day
                dParkingFee = oSchedule.FlatAmount
                _RateCalc_PaidDays += 1
            Else
                dParkingFee = 0
            End If
            bParkingFeeEnd = True

        ElseIf oSchedule.RateScheduleTypeID = RateScheduleType.FlatFee Then
            If Not bGetBilledAmount Then
                'flat fee, valid for any amount of days
                dParkingFee = oSchedule.FlatAmount
                ' FlatFee is charged every day until the last index; for example, a flat 10 across
                ' three schedules sums to 30 in CalculateFeeFromRate when no day limit applies.
                _RateCalc_PaidDays += 1
            Else
                dParkingFee = 0
            End If

            'is this the last schedule if not it is already false
            If iScheduleIndex = (_RateCalc_NumSchedules - 1) Then
                bParkingFeeEnd = True
            End If

        ElseIf oSchedule.RateScheduleTypeID = RateScheduleType.Variable Then
            'variable rate
            dParkingFee = CalculateFeeVariable(iScheduleIndex, oSchedule, bGetBilledAmount)

        ElseIf oSchedule.RateScheduleTypeID = RateScheduleType.EarlyBird Then
            'early bird
            If Not bGetBilledAmount Then
                ' EarlyBird, Overnight and SetStartOfDay delegate to their helpers and also pass
                ' bParkingFeeEnd. Of these, only Overnight does not raise _RateCalc_PaidDays here;
                ' Variable does not raise it here either.
                dParkingFee = CalculateFeeEarlyBird(iScheduleIndex, oSchedule, bParkingFeeEnd)
                _RateCalc_PaidDays += 1
            Else
                dParkingFee = 0
            End If

        ElseIf oSchedule.RateScheduleTypeID = RateScheduleType.Overnight Then
            If Not bGetBilledAmount Then
                'overnight (debated but i guess only 1 day exists - so when calling, set a check for the next day and not add to parked days
                dParkingFee = CalculateFeeOvernight(iScheduleIndex, oSchedule, bParkingFeeEnd)
            Else
                dParkingFee = 0
            End If

        ElseIf oSchedule.RateScheduleTypeID = RateScheduleType.SetStartOfDay Then
            'set start of day
            If Not bGetBilledAmount Then
                dParkingFee = CalculateFeeSetStartOfDay(iScheduleIndex, oSchedule, bParkingFeeEnd)
                _RateCalc_PaidDays += 1
            Else
                dParkingFee = 0
            End If

        End If

        'do any post work cleanup here
        oSchedule = Nothing

        ' A schedule type matching none of the branches returns 0 and leaves bParkingFeeEnd and
        ' _RateCalc_PaidDays unchanged.
        Return dParkingFee
    End Function

End Class

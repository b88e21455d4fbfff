Imports System.Data.SqlClient
Imports System.Net.Sockets
Imports System.Text
Imports CommonUtilities
Imports CommonUtilities.SerializationHelper
Imports ZenlaFen.CVPS_DAL
Imports ZenlaFen.CVPS_Objects

Partial Public Class RequestProcessor

    Private _RateCalc_UseTaxBrackets As Boolean
    Private _RateCalc_TaxesIncludedInFee As Boolean

#Region "Fee calculation"

    ''' <summary>
    ''' Prices the ticket as ReturnParkingFeeObject does. With SwitchRate, a discount of the ticket that switches the
    ''' rate (its ConfigRateID, as CheckSwitchRateDiscount finds it) sets the rate the ticket is priced at.
    ''' </summary>
    Public Function ReturnParkingFeeObjectWithRateSwitch(ByVal ts As TicketInformation, ByVal RequestDateTime As String, ByVal Type As String,
                                                         ByVal SwitchRate As Boolean, Optional ByVal conn As SqlConnection = Nothing) As CVPSResponse
        If SwitchRate AndAlso ts.Discounts IsNot Nothing AndAlso CheckSwitchRateDiscount(ts.Discounts) > 0 Then ts.RateID = CheckSwitchRateDiscount(ts.Discounts)
        Return ReturnParkingFeeObject(ts, RequestDateTime, Type, conn)
    End Function

    ''' <summary>
    ''' The fee of a ticket of the Chicago custom location: the ticket fee (CalculateTicketParkingFee, which receives
    ''' the custom location), with its paid days counted as the nights of the stay (CalculateOvernightDays, on the
    ''' ticket's rate for every day).
    ''' </summary>
    Public Function CalculateChicagoParkingFee(ByVal Request As CVPSRequest, Optional ByVal conn As SqlConnection = Nothing) As CVPSResponse
        Dim Response As CVPSResponse = CalculateTicketParkingFee(Request, conn)
        Dim oFee As ParkingFee = TryCast(Response.ResultsObject, ParkingFee)
        If Response.ResultError = 0 AndAlso oFee IsNot Nothing Then
            oFee.PaidDays = CalculateOvernightDays(_RateCalc_ParkStart, _RateCalc_ParkEnd, _RateCalc_Rate, _RateCalc_Rate)
        End If
        Return Response
    End Function

    ''' <summary>
    ''' How many day schedules a stay from dStart to dEnd spans: its whole 24-hour periods plus one; with a rate day
    ''' start time, the rate days it touches; with calendar or hybrid rates, the calendar dates it touches.
    ''' </summary>
    Private Function GetNumberOfSchedules(ByVal dStart As DateTime, ByVal dEnd As DateTime, ByVal iCustomProviderID As Integer,
                                          ByVal bUseCalendarRates As Boolean, ByVal bUseHybridRates As Boolean) As Integer
        If dEnd <= dStart Then Return 1
        If _RateCalc_UseRateDayStartTime Then
            Dim dBoundary As DateTime = CDate(dStart.ToString("yyyy-MM-dd") & " " & _RateCalc_RateDayStartTime)
            If dBoundary <= dStart Then dBoundary = dBoundary.AddDays(1)
            Dim iDays As Integer = 1
            While dBoundary < dEnd
                iDays += 1
                dBoundary = dBoundary.AddDays(1)
            End While
            Return iDays
        End If
        If bUseCalendarRates Or bUseHybridRates Then Return (dEnd.Date - dStart.Date).Days + 1
        Return CInt(Math.Truncate((dEnd - dStart).TotalDays)) + 1
    End Function

    ''' <summary>
    ''' The minutes from one "HH:mm" time to another, an earlier end being on the next day (GetTotalHours).
    ''' </summary>
    Private Function GetTotalMinutes(ByVal sStartTime As String, ByVal sEndTime As String) As Double
        Return Math.Round(GetTotalHours(sStartTime, sEndTime) * 60)
    End Function

    ''' <summary>
    ''' Prices each service that no payment holds yet and that is not overridden from its configuration (ConfigAmount
    ''' for a flat fee, else ConfigPercentage of the parking fee), and totals the services used in the calculation,
    ''' as ApplyDiscounts does for discounts.
    ''' </summary>
    Private Sub ApplyServices(ByRef oParkingFee As ParkingFee, ByVal oServices As List(Of TicketServiceInformation))
        oParkingFee.TotalServices = 0
        oParkingFee.TotalServicesCount = oServices.Count
        For Each s As TicketServiceInformation In oServices
            If Not s.IsOverride And s.Cash_TransactionID <= 0 And s.CreditCard_TransactionID <= 0 And s.MobilePayment_TransactionID <= 0 And s.PlayerCard_TransactionID <= 0 And
                s.Posting_TransactionID <= 0 And s.Eftpos_TransactionID <= 0 And s.Comp_TransactionID <= 0 Then
                If s.ConfigFlatFee > 0 Then
                    s.ActualAmount = s.ConfigAmount
                ElseIf s.ConfigPercentage > 0 Then
                    s.ActualAmount = Math.Round(s.ConfigPercentage / 100 * oParkingFee.ParkingFee, 2, MidpointRounding.AwayFromZero)
                End If
            End If
            If s.UseInCalculation Then
                oParkingFee.TotalServices += s.ActualAmount
            Else
                s.ActualAmount = 0
            End If
        Next
    End Sub

    ''' <summary>
    ''' The taxes paid with the ticket's payments made up to its paid time (0 when nothing is prepaid).
    ''' </summary>
    Private Function GetPrepaidTaxAmount(ByVal oParkingFee As ParkingFee, ByVal oTicket As TicketInformation, Optional ByVal ConnectionString As String = "",
                                         Optional ByVal conn As SqlConnection = Nothing) As Decimal
        If oParkingFee.TotalPrepaid <= 0 Then Return 0D
        Return New ParkingHandler.TaxesDAL().RetrievePrepaidTaxes(oTicket.OriginalTicketNumber, oTicket.PaidDateTime, ConnectionString, conn).Sum(Function(t) t.Amount)
    End Function

    ''' <summary>
    ''' Sets Taxes and TotalTax from the rate's taxes, in their order. A tax may apply only with one payment method, to
    ''' the service fees instead of the parking fee, after the discounts, and on the taxes before it. A percentage
    ''' (TaxRate as a fraction) is added to its base or, when included in the fee, taken out of it; a flat tax is
    ''' TaxRate, per paid day if so set, when the base is above 0 or it applies when free. A tax included in the fee
    ''' lowers the parking fee (or the service fees) by its amount.
    ''' </summary>
    Private Sub CalculateTaxes(ByRef oParkingFee As ParkingFee, ByVal oRate As Rate, ByVal decParkingFee As Decimal, ByVal oDiscounts As List(Of TicketDiscountInformation),
                               ByVal oServices As List(Of TicketServiceInformation), ByVal iPaymentMethodID As Integer, ByVal iCustomProviderID As Integer, ByVal sCustomLocation As String,
                               ByVal iPaidDays As Integer, Optional ByVal ConnectionString As String = "", Optional ByVal conn As SqlConnection = Nothing)
        Dim lTaxes As New List(Of TicketTaxesInformation)
        Dim decTaxes As Decimal = 0
        If oRate IsNot Nothing AndAlso oRate.Taxes IsNot Nothing Then
            For Each oTax As Tax In oRate.Taxes
                If oTax.ApplyTaxOnlyWithPaymentMethod AndAlso oTax.ApplyTaxPaymentMethodID <> iPaymentMethodID Then Continue For
                Dim decBase As Decimal = If(oTax.TaxIncludedInServiceFees, oParkingFee.TotalServices, decParkingFee - If(oTax.TaxAppliedAfterDiscount, oParkingFee.TotalDiscounts, 0D))
                If decBase < 0 Then decBase = 0
                If oTax.IncludeOtherTaxesInTaxCalculation Then decBase += decTaxes
                Dim decAmount As Decimal = 0
                If oTax.IsPercentage Then
                    decAmount = If(oTax.TaxIncludedInFee, decBase - decBase / (1 + oTax.TaxRate), decBase * oTax.TaxRate)
                ElseIf decBase > 0 Or oTax.ApplyTaxWhenFree Then
                    decAmount = oTax.TaxRate * If(oTax.TaxPerDay, Math.Max(iPaidDays, 1), 1)
                End If
                decAmount = Math.Round(decAmount, 2, MidpointRounding.AwayFromZero)
                If oTax.TaxIncludedInFee Then
                    _RateCalc_TaxesIncludedInFee = True
                    If oTax.TaxIncludedInServiceFees Then oParkingFee.TotalServices -= decAmount Else oParkingFee.ParkingFee -= decAmount
                End If
                decTaxes += decAmount
                lTaxes.Add(New TicketTaxesInformation With {.TaxID = oTax.TaxID, .TaxDesc = oTax.TaxDesc, .Amount = decAmount, .ApplyOrder = oTax.ApplyOrder})
            Next
        End If
        oParkingFee.TotalTax = 0
        oParkingFee.Taxes = lTaxes
    End Sub

    ''' <summary>
    ''' Sets TransactionTaxes: each tax of the fee less what the ticket's earlier payments already paid of it.
    ''' </summary>
    Private Sub CalculateTransactionTaxes(ByRef oParkingFee As ParkingFee, ByVal oTicket As TicketInformation, Optional ByVal ConnectionString As String = "",
                                          Optional ByVal conn As SqlConnection = Nothing)
        Dim lPaid As New List(Of TicketTaxesInformation)
        If oParkingFee.TotalPrepaid > 0 Then lPaid = New ParkingHandler.TaxesDAL().RetrievePrepaidTaxes(oTicket.OriginalTicketNumber, oTicket.PaidDateTime, ConnectionString, conn)
        oParkingFee.TransactionTaxes = New List(Of TicketTaxesInformation)
        For Each oTax As TicketTaxesInformation In oParkingFee.Taxes
            Dim decPaid As Decimal = lPaid.Where(Function(p) p.TaxID = oTax.TaxID).Sum(Function(p) p.Amount)
            oParkingFee.TransactionTaxes.Add(New TicketTaxesInformation With {.TaxID = oTax.TaxID, .TaxDesc = oTax.TaxDesc, .ApplyOrder = oTax.ApplyOrder,
                                                                             .Amount = Math.Max(0D, oTax.Amount - decPaid)})
        Next
    End Sub

#End Region

#Region "Services and tickets"

    ''' <summary>
    ''' Returns one service by ServiceID. ResultError is -2 for a missing or non-positive ID and -1 on an exception.
    ''' </summary>
    Private Function RetrieveService(Request As CVPSRequest) As CVPSResponse
        Dim response As New CVPSResponse With {.MethodProcessed = Request.Method}
        Try
            Dim serviceID As Integer = 0
            If Request.Parameters.ContainsKey("ServiceID") Then serviceID = CInt(Request.Parameters.Item("ServiceID"))
            If serviceID <= 0 Then
                response.Message = "No Service ID supplied."
                response.ResultError = -2
                Return response
            End If
            Dim oService As CVPS_Objects.Service = New RatesHandler.ServicesDAL().RetrieveServices().FirstOrDefault(Function(s) s.ServiceID = serviceID)
            If ConfigHandler.GetConfigValue("UseWCFCommunication", False) Then
                response.Results = SerializationHelpers.Serialize(Of CVPS_Objects.Service)(oService)
            Else
                response.ResultsObject = oService
            End If
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", "RetrieveService"), ex)
            response.Message = "An error ocurred on method {RetrieveService}, RatesProcessor."
            response.ResultError = -1
        End Try
        Return response
    End Function

    ''' <summary>
    ''' Makes Services (serialized) the services of the ticket ParkingTransID. ResultError is -2 when either is
    ''' missing, -1 when they are not saved or on an exception.
    ''' </summary>
    Private Function UpdateTicketServices(Request As CVPSRequest) As CVPSResponse
        Dim response As New CVPSResponse With {.MethodProcessed = Request.Method}
        Try
            Dim lParkingTransID As Long = 0
            If Request.Parameters.ContainsKey("ParkingTransID") Then lParkingTransID = CLng(Request.Parameters("ParkingTransID"))
            If lParkingTransID <= 0 OrElse Not Request.Parameters.ContainsKey("Services") Then
                response.Message = "No parking transaction ID or services supplied."
                response.ResultError = -2
                Return response
            End If
            Dim lServices As List(Of TicketServiceInformation) = SerializationHelpers.Deserialize(Of List(Of TicketServiceInformation))(Request.Parameters("Services"))
            response.ResultsObject = New RatesHandler.ServicesDAL().UpdateTicketServices(lParkingTransID, lServices)
            If Not CBool(response.ResultsObject) Then
                response.Message = "The ticket services were not saved."
                response.ResultError = -1
            End If
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", "UpdateTicketServices"), ex)
            response.Message = "An error ocurred on method {UpdateTicketServices}, RatesProcessor."
            response.ResultError = -1
        End Try
        Return response
    End Function

    ''' <summary>
    ''' Saves the changes of Ticket (serialized) under UserName (serialized), on ConnectionString when given.
    ''' ResultsObject is whether it was written; ResultError is ValidationError without a ticket or when it is not
    ''' written, ExceptionError on an exception.
    ''' </summary>
    Private Function UpdateTicket(Request As CVPSRequest) As CVPSResponse
        Dim response As New CVPSResponse With {.MethodProcessed = Request.Method}
        Try
            Dim oTicket As TicketInformation = Nothing
            Dim sUserName As String = String.Empty
            Dim sConnectionString As String = String.Empty
            If Request.Parameters.ContainsKey("Ticket") Then oTicket = SerializationHelpers.Deserialize(Of TicketInformation)(Request.Parameters("Ticket"))
            If Request.Parameters.ContainsKey("UserName") Then sUserName = SerializationHelpers.Deserialize(Of String)(Request.Parameters("UserName"))
            If Request.Parameters.ContainsKey("ConnectionString") Then sConnectionString = CStr(Request.Parameters("ConnectionString"))
            response.ResultsObject = oTicket IsNot Nothing AndAlso New ValetHandler.TicketsDAL().UpdateTicket(oTicket, sUserName, False, sConnectionString)
            If Not CBool(response.ResultsObject) Then
                response.Message = If(oTicket Is Nothing, "No ticket supplied.", "Ticket not updated.")
                response.ResultError = CVPSResponse.ResultErrorCode.ValidationError
            End If
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RequestProcessor.", "UpdateTicket"), ex)
            response.Message = String.Format("An error ocurred on method UpdateTicket, RequestProcessor.  Message: {0}", ex.Message)
            response.ResultError = CVPSResponse.ResultErrorCode.ExceptionError
        End Try
        Return response
    End Function

    ''' <summary>
    ''' The SHA-256 hash of PlainText in lower-case hex, serialized in Results.
    ''' </summary>
    Private Function HashString(Request As CVPSRequest) As CVPSResponse
        Dim response As New CVPSResponse With {.MethodProcessed = Request.Method}
        Dim sText As String = If(Request.Parameters.ContainsKey("PlainText"), CStr(Request.Parameters("PlainText")), String.Empty)
        Using oSha As New Security.Cryptography.SHA256Managed()
            response.Results = SerializationHelpers.Serialize(Of String)(String.Concat(oSha.ComputeHash(Encoding.UTF8.GetBytes(sText)).Select(Function(b) b.ToString("x2"))))
        End Using
        Return response
    End Function

    ''' <summary>
    ''' The ticket number of the hash HashText that a ticketless link carries (RequestService ResolveRequestHash, for
    ''' the api_propertyid property): in Results when UseWCFCommunication is set, else in ResultsObject. ResultError
    ''' is -2 without a hash or when the service does not resolve it, -1 on an exception.
    ''' </summary>
    Private Function ResolveTicketHash(Request As CVPSRequest) As CVPSResponse
        Dim response As New CVPSResponse With {.MethodProcessed = Request.Method}
        Try
            Dim oRequest As New RequestService.ResolveRequestHashRequest With {.AuthenticationToken = SASC.CurrentUser.AuthenticationToken,
                .ServiceCallerId = Enums.ServiceCallerEnum.WebService, .Hash = If(Request.Parameters.ContainsKey("HashText"), CStr(Request.Parameters("HashText")), String.Empty)}
            Dim oProperty As ConfigSystemItem = New SystemHandler.ConfigSystemItemsDAL().GetConfigByKey("api_propertyid", "0", -1, Nothing, "")
            If oProperty IsNot Nothing AndAlso IsNumeric(oProperty.ConfigValue) Then oRequest.PropertyId = CInt(oProperty.ConfigValue)
            Dim oResponse As RequestService.ResolveRequestHashResponse = Nothing
            If oRequest.Hash <> String.Empty Then oResponse = New RequestService.RequestServiceGatewayClient().ResolveRequestHash(oRequest)
            If oResponse Is Nothing OrElse Not oResponse.IsSuccess OrElse oResponse.response Is Nothing Then
                response.Message = If(oResponse Is Nothing, "No hash supplied.", oResponse.ErrorMessage)
                response.ResultError = -2
            ElseIf ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                response.Results = SerializationHelpers.Serialize(Of String)(oResponse.response.TicketNumber)
            Else
                response.ResultsObject = oResponse.response.TicketNumber
            End If
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", "ResolveTicketHash"), ex)
            response.Message = "An error ocurred on method {ResolveTicketHash}, ValetProcessor."
            response.ResultError = -1
        End Try
        Return response
    End Function

    ''' <summary>
    ''' Looks up the validation DiscountNumber on the validation service, where CreateParcsValidation makes the PARCS
    ''' validations, and returns it as a Discount in ResultsObject: its value as a percentage, complimentary hours or
    ''' flat amount, as its type says. ResultError is -2 when it is missing, unknown or past its valid-through time,
    ''' -1 on an exception.
    ''' </summary>
    Private Function CheckParcsValidation(ByVal Request As CVPSRequest) As CVPSResponse
        Dim response As New CVPSResponse With {.MethodProcessed = Request.Method}
        Try
            Dim oLookup As New ValidationService.LookupValidationRequest With {.AuthenticationToken = SASC.CurrentUser.AuthenticationToken,
                .ServiceCallerId = Enums.ServiceCallerEnum.WebService, .ValidationCode = If(Request.Parameters.ContainsKey("DiscountNumber"), CStr(Request.Parameters("DiscountNumber")), String.Empty)}
            Dim oProperty As ConfigSystemItem = New SystemHandler.ConfigSystemItemsDAL().GetConfigByKey("api_propertyid", "0", -1, Nothing, "")
            If oProperty IsNot Nothing AndAlso IsNumeric(oProperty.ConfigValue) Then oLookup.PropertyId = CInt(oProperty.ConfigValue)
            Dim oValidation As ValidationService.ValidationContract = Nothing
            If oLookup.ValidationCode <> String.Empty Then
                Dim oLookupResponse As ValidationService.LookupValidationResponse = New ValidationService.ValidationServiceClient().LookupValidation(oLookup)
                If oLookupResponse IsNot Nothing AndAlso oLookupResponse.IsSuccess Then oValidation = oLookupResponse.Validation
            End If
            If oValidation Is Nothing OrElse (oValidation.ValidThruDateTime.HasValue AndAlso oValidation.ValidThruDateTime.Value < Now) Then
                response.Message = "Validation not found or expired."
                response.ResultError = -2
                Return response
            End If
            Dim oDiscount As New Discount With {.DiscountDesc = oValidation.ValidationGroup.ToString() & " validation", .ScanNumber = oValidation.ValidationCode, .IsActive = True}
            Select Case oValidation.ValidationType
                Case ValidationService.ValidationTypeEnum.Percentage
                    oDiscount.DiscountPercentage = oValidation.Value
                Case ValidationService.ValidationTypeEnum.Time
                    oDiscount.DiscountComplimentaryHours = oValidation.Value
                Case Else
                    oDiscount.DiscountFlatFee = oValidation.Value
            End Select
            response.ResultsObject = oDiscount
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", "CheckParcsValidation"), ex)
            response.Message = "An error ocurred on method {CheckParcsValidation}, RatesProcessor."
            response.ResultError = -1
        End Try
        Return response
    End Function

#End Region

#Region "Properties, areas, SkiData"

    ''' <summary>
    ''' The code name of the API property PropertyID (the name its links carry) from the property service, or "" when
    ''' it cannot be had.
    ''' </summary>
    Private Function GetAPIPropertyNameFromID(ByVal PropertyID As Integer) As String
        Try
            Dim oResponse As PropertyService.GetPropertyResponse = New PropertyService.PropertyServiceClient().GetProperty(
                New PropertyService.GetPropertyRequest With {.AuthenticationToken = SASC.CurrentUser.AuthenticationToken, .PropertyId = PropertyID})
            If oResponse IsNot Nothing AndAlso oResponse.IsSuccess AndAlso oResponse.[Property] IsNot Nothing Then Return oResponse.[Property].CodeName
        Catch ex As Exception
            _log.Error(String.Format("Error retrieving the name of API property {0}. ", PropertyID), ex)
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' The area AreaID with its total and occupied spaces, or Nothing when it has no spots.
    ''' </summary>
    Private Function GetTotalSpacesAndOccupiedSpaces(ByVal AreaID As Integer, Optional ByVal ConnectionString As String = "") As Area
        Return New ParkingHandler.AreasDAL().RetrieveAreaOccupancy(AreaID, ConnectionString)
    End Function

    Private Sub SkidataManualEntry(ByVal Ticket As TicketInformation)
        SkidataManualMovement(Ticket, "manualentry", If(Ticket Is Nothing, Now, Ticket.ParkedDateTime))
    End Sub

    Private Sub SkidataManualExit(ByVal Ticket As TicketInformation)
        SkidataManualMovement(Ticket, "manualexit", If(Ticket Is Nothing, Now, Ticket.GarageExitDateTime))
    End Sub

    ''' <summary>
    ''' Tells SkiData (at SkiDataAPIUrl) that the valet moved the ticket's car into or out of the car park by hand:
    ''' POST /valet/{ticket}/{Endpoint} with its plate and time, after the health check RetrieveOutstandingAmountSkiData
    ''' also makes. Nothing is sent when no URL is set; errors are logged.
    ''' </summary>
    Private Sub SkidataManualMovement(ByVal Ticket As TicketInformation, ByVal Endpoint As String, ByVal MovementDateTime As DateTime)
        If Ticket Is Nothing OrElse String.IsNullOrEmpty(_SkiDataAPIUrl) Then Return
        Try
            Dim oStatus As SkiDataHandler.Status = UtilsHandler.CallRestJsonService(Of SkiDataHandler.Status)($"{_SkiDataAPIUrl}/valet/healthcheck", Nothing, "GET", "", "")
            If oStatus IsNot Nothing AndAlso oStatus.success Then
                oStatus = UtilsHandler.CallRestJsonService(Of SkiDataHandler.Status)($"{_SkiDataAPIUrl}/valet/{Ticket.TicketNumber}/{Endpoint}",
                    New Dictionary(Of String, String) From {{"license_plate", Ticket.License}, {"date_time", MovementDateTime.ToString("s")}}, "POST", "", "")
            End If
            _log.Info($"Skidata {Endpoint} of ticket {Ticket.TicketNumber}: {If(oStatus Is Nothing, "no answer", If(oStatus.success, "done", oStatus.error))}")
        Catch ex As Exception
            _log.Error($"Error sending the Skidata {Endpoint} of ticket {Ticket.TicketNumber}. ", ex)
        End Try
    End Sub

#End Region

#Region "Payments: Smarking, hotel interface, receipts"

    ''' <summary>
    ''' Sends a payment of the ticket to Smarking (SendTransactionToSmarking) when integrapark_enabled reads TRUE, as
    ''' VoidSmarking does for voids. Errors are logged and never reach the caller.
    ''' </summary>
    Private Sub SendTransactionToSmarkingLocal(ByVal Ticket As TicketInformation, ByVal Discounts As List(Of TicketDiscountInformation), ByVal IsPrepaid As Boolean,
                                               Optional ByVal CashTransaction As CashTransaction = Nothing, Optional ByVal CreditCardTransaction As CreditCardTransaction = Nothing,
                                               Optional ByVal PlayerCardTransaction As PlayerCardTransaction = Nothing, Optional ByVal CompTransaction As CompTransaction = Nothing)
        Try
            Dim ocsi As ConfigSystemItem = New SystemHandler.ConfigSystemItemsDAL().GetConfigByKey("integrapark_enabled", "False", -1, Nothing, "")
            If ocsi Is Nothing OrElse Not ocsi.ConfigValue.ToUpper.Equals("TRUE") Then Exit Sub
            Dim sendRequest As New CVPSRequest With {.Method = "SendTransactionToSmarking"}
            sendRequest.Parameters.Add("Ticket", Ticket)
            sendRequest.Parameters.Add("IsPrepaid", IsPrepaid)
            If Discounts IsNot Nothing Then sendRequest.Parameters.Add("Discounts", Discounts)
            If CashTransaction IsNot Nothing Then sendRequest.Parameters.Add("CashTransaction", CashTransaction)
            If CreditCardTransaction IsNot Nothing Then sendRequest.Parameters.Add("CreditCardTransaction", CreditCardTransaction)
            If PlayerCardTransaction IsNot Nothing Then sendRequest.Parameters.Add("PlayerCardTransaction", PlayerCardTransaction)
            If CompTransaction IsNot Nothing Then sendRequest.Parameters.Add("CompTransaction", CompTransaction)
            Dim sendResponse As CVPSResponse = SendTransactionToSmarking(sendRequest)
            If sendResponse.ResultError <> 0 Then _log.Error(String.Format("Error sending transaction to Smarking. {0}", sendResponse.Message))
        Catch ex As Exception
            _log.Error("Error sending transaction to Smarking. ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The hotel with the id HotelID, or an empty hotel (no interface address) when there is none.
    ''' </summary>
    Private Function LoadHotel(ByVal HotelID As Integer) As Hotel
        Dim lHotels As List(Of Hotel) = New ParkingHandler.HotelsDAL().RetrieveHotels(HotelID)
        If lHotels Is Nothing OrElse lHotels.Count = 0 Then Return New Hotel
        Return lHotels(0)
    End Function

    ''' <summary>
    ''' Waits for the hotel interface's answer to the room charge just sent and records the outcome on Posting (the
    ''' ticket's charge of Fee.TotalFee to its room, posted by the hotel interface "R"): Posted 1 with the answer's
    ''' APPM as ReferenceNumber when SUCC is Y, Posted 4 with APPM as the reason when not, Posted 5 "No response"
    ''' after 45 seconds. Returns whether the charge was accepted.
    ''' </summary>
    Private Function m_oPostingProcessTimer(ByVal Stream As NetworkStream, ByVal Ticket As TicketInformation, ByVal Fee As ParkingFee, ByVal BatchMode As Boolean,
                                            ByRef BatchTransactions As List(Of HotelInterfaceBatchTransaction), ByVal GuestName As String, ByVal RegistrationNumber As String,
                                            ByVal EmployeeID As Integer, ByVal LocationID As Integer, ByVal UserName As String, ByVal Posting As Posting,
                                            ByRef ReferenceNumber As String) As Boolean
        Dim sReply As String = WaitForInterfaceReply(Stream, BatchMode, Ticket.HotelID, Trim(RegistrationNumber), BatchTransactions)
        With Posting
            .TicketNumber = Ticket.TicketNumber
            .OriginalTicketNumber = Ticket.OriginalTicketNumber
            .ParkingTransID = Ticket.ParkingTransID
            .PostingAmount = Fee.TotalFee
            .GuestName = GuestName
            .RoomNumber = Ticket.HotelRoomNumber
            .RegistrationNumber = RegistrationNumber
            .RateID = Ticket.RateID
            .PostedEmployeeID = EmployeeID
            .LocationID = LocationID
            .PostedBy = UserName
            .PostedMethod = "R"
            .PostedDateTime = New SystemHandler.ApplicationsDAL().GetServerDateTime(Nothing, "")
            If sReply Is Nothing Then
                .Posted = 5
                .FailedPostReason = "No response"
            ElseIf InterfaceHandler.ParseInterfaceResponse(sReply, "SUCC|") = "Y" Then
                .Posted = 1
                ReferenceNumber = InterfaceHandler.ParseInterfaceResponse(sReply, "APPM|")
                .ReferenceNumber = ReferenceNumber
            Else
                .Posted = 4
                .FailedPostReason = InterfaceHandler.ParseInterfaceResponse(sReply, "APPM|")
            End If
        End With
        Return Posting.Posted = 1
    End Function

    ''' <summary>
    ''' The hotel interface's answer (a text holding "TYPE") to the message just sent: read from Stream, or in batch
    ''' mode the Response of the newest queued message of the hotel HotelID that holds Match (BatchTransactions gets
    ''' the hotel's queue). Nothing after 45 seconds.
    ''' </summary>
    Private Function WaitForInterfaceReply(ByVal Stream As NetworkStream, ByVal BatchMode As Boolean, ByVal HotelID As Integer, ByVal Match As String,
                                           ByRef BatchTransactions As List(Of HotelInterfaceBatchTransaction)) As String
        For iWaited As Integer = 0 To 45000 Step 500
            If BatchMode Then
                BatchTransactions = New ParkingHandler.HotelInterfaceDAL().RetrieveHotelInterfaceBatchTransactions(Enums.HotelInterfaceBatchRetrievalType.All, HotelID, 0, "")
                Dim oSent As HotelInterfaceBatchTransaction = BatchTransactions.LastOrDefault(Function(t) t.Message IsNot Nothing AndAlso t.Message.Contains(Match))
                If oSent IsNot Nothing AndAlso oSent.Response IsNot Nothing AndAlso oSent.Response.Contains("TYPE") Then Return oSent.Response
            ElseIf Stream IsNot Nothing AndAlso Stream.DataAvailable Then
                Dim aBuffer(4095) As Byte
                Dim sReply As String = Encoding.ASCII.GetString(aBuffer, 0, Stream.Read(aBuffer, 0, aBuffer.Length)).Trim()
                If sReply.Contains("TYPE") Then Return sReply
            End If
            Threading.Thread.Sleep(500)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Posts a cash, card or EFTPOS payment of the ticket (a void passes it negated) to the guest's room on the hotel
    ''' interface, in the room-charge message of ProcessPostToHotelInterfacePaymentAndRequest (the payment as the
    ''' charge, its tip as the tip), over TCP or queued in batch mode. Returns whether the interface accepted it; a
    ''' ticket without a room posts nothing. Errors are logged.
    ''' </summary>
    Private Function PostAccountingTransaction(ByVal Ticket As TicketInformation, Optional ByVal CashTransaction As CashTransaction = Nothing,
                                               Optional ByVal CreditCardTransaction As CreditCardTransaction = Nothing, Optional ByVal EftposTransaction As EftposTransaction = Nothing) As Boolean
        Dim decAmount As Decimal = 0
        Dim decTip As Decimal = 0
        If CashTransaction IsNot Nothing Then
            decAmount = CashTransaction.Amount : decTip = CashTransaction.TipAmount
        ElseIf CreditCardTransaction IsNot Nothing Then
            decAmount = CreditCardTransaction.Amount : decTip = CreditCardTransaction.TipAmount
        ElseIf EftposTransaction IsNot Nothing Then
            decAmount = EftposTransaction.Amount : decTip = EftposTransaction.TipAmount
        End If
        If Ticket Is Nothing OrElse String.IsNullOrEmpty(Ticket.HotelRoomNumber) Then Return False
        Dim oTcpClient As TcpClient = Nothing
        Try
            Dim oConfig As New SystemHandler.ConfigSystemItemsDAL
            Dim bBatchMode As Boolean = oConfig.GetConfigByKey("hotelinterface_batchmode", "False", -1, Nothing, "").ConfigValue.ToUpper = "TRUE"
            Dim sComment As String = Replace(Replace(oConfig.GetConfigByKey("hotelinterface_comment", "%t %n", -1, Nothing, "").ConfigValue, "%t", Ticket.TicketNumber), "%n", Ticket.GuestLastName)
            Dim sRegistration As String = Trim(Ticket.HotelRegistrationNumber)
            Dim sMessage As String = "NPR" & Trim(Mid(Ticket.PostingGuestName, 1, 40)).PadRight(40) & Trim(Mid(Ticket.HotelRoomNumber, 1, 8)).PadRight(8) & sRegistration.PadRight(12) &
                InterfaceAmount(decAmount) & "0000000001" & Mid(sComment & Space(18), 1, 18) & Space(16) &
                CInt(oConfig.GetConfigByKey("hotelinterface_salesoutlet", "1", -1, Nothing, "").ConfigValue).ToString.PadLeft(10, "0"c) & InterfaceAmount(0) & InterfaceAmount(decTip) & "<EOF>"
            Dim oStream As NetworkStream = Nothing
            If bBatchMode Then
                Call New ParkingHandler.HotelInterfaceDAL().AddUpdateOrDeleteHotelInterfaceBatchTransaction(New HotelInterfaceBatchTransaction With {.Message = sMessage, .HotelID = Ticket.HotelID}, Enums.Actions.Insert, Nothing)
            Else
                Dim sAddress As String = oConfig.GetConfigByKey("hotelinterface_interfaceIPaddress", "", -1, Nothing, "").ConfigValue
                Dim iPort As Integer = CInt(Val(oConfig.GetConfigByKey("hotelinterface_interfaceport", "0", -1, Nothing, "").ConfigValue))
                If Ticket.HotelID > 0 Then
                    Dim oHotel As Hotel = LoadHotel(Ticket.HotelID)
                    sAddress = oHotel.InterfaceIPAddress
                    iPort = oHotel.InterfacePort
                End If
                If String.IsNullOrEmpty(sAddress) Or iPort = 0 Then
                    _log.Info("Hotel interface not set up for the accounting transaction.")
                    Return False
                End If
                oTcpClient = New TcpClient(sAddress, iPort)
                oStream = oTcpClient.GetStream()
                Dim aMessage As Byte() = Encoding.ASCII.GetBytes(sMessage)
                oStream.Write(aMessage, 0, aMessage.Length)
            End If
            Dim sReply As String = WaitForInterfaceReply(oStream, bBatchMode, Ticket.HotelID, sRegistration, Nothing)
            Dim bPosted As Boolean = sReply IsNot Nothing AndAlso InterfaceHandler.ParseInterfaceResponse(sReply, "SUCC|") = "Y"
            _log.Info($"Accounting transaction {decAmount} of ticket {Ticket.TicketNumber} to room {Ticket.HotelRoomNumber}: {If(sReply Is Nothing, "no response", If(bPosted, "posted", InterfaceHandler.ParseInterfaceResponse(sReply, "APPM|")))}")
            Return bPosted
        Catch ex As Exception
            _log.Error("Error posting the accounting transaction to the hotel interface. ", ex)
            Return False
        Finally
            If oTcpClient IsNot Nothing Then oTcpClient.Close()
        End Try
    End Function

    ''' <summary>
    ''' An amount in the hotel interface's 10-character cents field, for example 12.50 as "0000001250" and -12.50 as
    ''' "-000001250".
    ''' </summary>
    Private Shared Function InterfaceAmount(ByVal Amount As Decimal) As String
        Dim iCents As Integer = Convert.ToInt32(Amount * 100)
        Return If(iCents < 0, iCents.ToString("D9"), iCents.ToString("D10"))
    End Function

    ''' <summary>
    ''' E-mails a receipt (the HTML of CreateReceipt) to EmailAddress from the MailFrom address (SendMail, which sends a
    ''' body as HTML when it holds "<table>": the receipt goes in one); a failure is logged.
    ''' </summary>
    Private Sub SendReceipt(ByVal EmailAddress As String, ByVal Subject As String, ByVal Receipt As String)
        If String.IsNullOrEmpty(EmailAddress) OrElse String.IsNullOrEmpty(Receipt) Then Return
        Dim Body As String = "<table><tr><td>" & Receipt & "</td></tr></table>"
        If Not SendMail(ConfigHandler.GetConfigValue(Of String)("MailFrom", "noreply@mailer.example"), New List(Of String) From {EmailAddress}, String.Empty, Subject, Body, Nothing) Then
            _log.Info(String.Format("The receipt to {0} was not sent.", EmailAddress))
        End If
    End Sub

#End Region

End Class

Namespace RequestService

    ''' <summary>
    ''' The ticket a resolved hash stands for (ResolveRequestHash), beside HashValue (RequestService/Reference.12.vb).
    ''' </summary>
    Partial Public Class RequestHashContract

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property TicketNumber As String

    End Class

End Namespace

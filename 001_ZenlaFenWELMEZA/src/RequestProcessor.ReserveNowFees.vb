' Works out parking fees for tickets tied to a prepaid or pay-later reservation. It also applies
' ticket discounts and hosted-party amounts to a fee, and can fetch an outstanding balance from an
' external REST parking API. CalculateReserveNowParkingFee checks the request and reads three
' reservation settings. It builds a reservation discount and swaps it into the request's
' "Discounts" parameter before calling CalculateTicketParkingFee. It then strips that discount
' from the result. ApplyDiscounts depends on the shared _RateCalc_* fields, which must already
' hold the current ticket's park start, end, duration and schedule state. It rewrites those fields
' while it loops over complimentary-hours discounts.
Imports ZenlaFen.CVPS_Objects
Imports ZenlaFen.CVPS_DAL.ParkingHandler
Imports CommonUtilities
Imports ZenlaFen.ElriRia
Imports ZenlaFen.CVPS_DAL.SystemHandler
Partial Public Class RequestProcessor
    ''' <summary>
    ''' Ticket whose check-in, request and paid times are read when a complimentary-hours discount
    ''' recomputes the stay.
    ''' </summary>
    Private _RateCalc_Ticket As CVPS_Objects.TicketInformation
    ''' <summary>
    ''' Running total of complimentary hours applied so far. Each later hours discount subtracts
    ''' this total as well as its own hours from the end time, so discounts stack.
    ''' </summary>
    Private _RateCalc_HoursOff As Decimal
    ''' <summary>
    ''' Days treated as free. It is raised by each hours discount and reset to 0 when a discount is
    ''' voided by its valid-hours limit.
    ''' </summary>
    Private _RateCalc_FreeDays As Integer
    ''' <summary>
    ''' Paid-day count of the full stay. Free days are measured against it.
    ''' </summary>
    Private _RateCalc_BasePaidDays As Integer
    ''' <summary>
    ''' When set, park start and end are cut to whole minutes before the duration is taken.
    ''' </summary>
    Private _RateCalc_RemoveSecondsInTimesForFeeCalculation As Boolean

    ''' <summary>
    ''' Sets each discount's ActualAmount and builds oParkingFee.TotalDiscounts, and reduces
    ''' TotalBilled when asked. Flat fee takes priority over percentage, which takes priority over
    ''' complimentary hours. Each amount is then capped so the running sum never exceeds the payable
    ''' total.
    ''' </summary>
    Private Sub ApplyDiscounts(ByRef oParkingFee As CVPS_Objects.ParkingFee, ByRef oDiscounts As List(Of CVPS_Objects.TicketDiscountInformation), ByVal decParkingFee As Decimal, ByVal decPrepaidTaxes As Decimal, ByVal bGetBilledAmount As Boolean, ByVal bCalculateFromRequestDateTime As Boolean, ByVal bFullDiscountWithEnoughValidations As Boolean, Optional ByVal ConnectionString As String = "", Optional ByVal conn As SqlClient.SqlConnection = Nothing)
        oParkingFee.TotalDiscounts = 0
        oParkingFee.TotalDiscountsCount = oDiscounts.Count
        Dim i As Integer
        Dim decDiscountAmount As Decimal
        Dim decBilledDiscount As Decimal
        ' Holds the schedule count from before the loop, because the hours branch overwrites
        ' _RateCalc_NumSchedules. The full-discount test further down relies on the original
        ' value.
        Dim iNumSchedules As Integer = _RateCalc_NumSchedules

        For i = 0 To oDiscounts.Count - 1
            ' A discount already tied to any payment transaction skips recalculation. Its existing
            ' ActualAmount stays and still counts in the total if UseInCalculation is set.
            If oDiscounts(i).Cash_TransactionID <= 0 And oDiscounts(i).CreditCard_TransactionID <= 0 And oDiscounts(i).MobilePayment_TransactionID <= 0 And oDiscounts(i).PlayerCard_TransactionID <= 0 And oDiscounts(i).Posting_TransactionID <= 0 And oDiscounts(i).Eftpos_TransactionID <= 0 And oDiscounts(i).Comp_TransactionID <= 0 Then
                decDiscountAmount = 0
                If CDbl(oDiscounts(i).ConfigFlatFee) > 0 Then
                    decDiscountAmount = oDiscounts(i).ConfigAmount
                ElseIf CDbl(oDiscounts(i).ConfigPercentage) > 0 Then
                    ' Example: ConfigPercentage 10 on a decParkingFee of 50 gives 0.1 × 50 = 5.
                    decDiscountAmount = oDiscounts(i).ConfigPercentage / 100 * decParkingFee
                ElseIf CDbl(oDiscounts(i).ConfigComplimentaryHours) > 0 Then
                    ' If the free hours cover the whole stay, the full fee is discounted. Example:
                    ' 24 hours / 24 = 1 day is at least a park time of 0.8 days.
                    If CDbl(oDiscounts(i).ConfigComplimentaryHours) / 24 >= _RateCalc_ParkTime.TotalDays Then
                        decDiscountAmount = decParkingFee
                        decBilledDiscount = oParkingFee.TotalBilled
                        _RateCalc_FreeDays = _RateCalc_BasePaidDays
                    Else
                        ' Otherwise the stay is shortened by moving its end back by these hours
                        ' plus any hours already given. The fee is then recalculated, and the
                        ' discount is the difference.
                        _RateCalc_ParkStart = _RateCalc_Ticket.CheckInDateTime
                        If _RateCalc_RemoveSecondsInTimesForFeeCalculation Then
                            _RateCalc_ParkStart = New DateTime(_RateCalc_ParkStart.Year, _RateCalc_ParkStart.Month, _RateCalc_ParkStart.Day, _RateCalc_ParkStart.Hour, _RateCalc_ParkStart.Minute, 0)
                        End If
                        If bCalculateFromRequestDateTime Then
                            _RateCalc_ParkEnd = _RateCalc_Ticket.RequestDateTime.AddHours(CDbl(-(oDiscounts(i).ConfigComplimentaryHours + _RateCalc_HoursOff)))
                        Else
                            _RateCalc_ParkEnd = _RateCalc_Ticket.PaidDateTime.AddHours(CDbl(-(oDiscounts(i).ConfigComplimentaryHours + _RateCalc_HoursOff)))
                        End If
                        If _RateCalc_RemoveSecondsInTimesForFeeCalculation Then
                            _RateCalc_ParkEnd = New DateTime(_RateCalc_ParkEnd.Year, _RateCalc_ParkEnd.Month, _RateCalc_ParkEnd.Day, _RateCalc_ParkEnd.Hour, _RateCalc_ParkEnd.Minute, 0)
                        End If
                        _RateCalc_ParkTime = _RateCalc_ParkEnd - _RateCalc_ParkStart
                        ' Whole days plus one. Example: 1.4 days truncates to 1, so there are 2
                        ' schedules.
                        _RateCalc_NumSchedules = CInt(Decimal.Truncate(CDec(_RateCalc_ParkTime.TotalDays)) + 1)
                        _RateCalc_PaidDays = 0
                        Dim iMaxMinutes As Integer = _RateCalc_MaxMinutes
                        ' Example: fee 40, no earlier discounts, recalculated fee 25 gives a
                        ' discount of 15. Earlier discounts are subtracted so the same amount is
                        ' not granted twice.
                        decDiscountAmount = decParkingFee - oParkingFee.TotalDiscounts - CalculateFeeFromRate(False, ConnectionString, conn)
                        If bGetBilledAmount Then
                            decBilledDiscount = oParkingFee.TotalBilled - CalculateFeeFromRate(True, ConnectionString, conn)
                        End If
                        ' Puts back the value saved before the rate calls, so whatever
                        ' CalculateFeeFromRate left in _RateCalc_MaxMinutes is discarded.
                        _RateCalc_MaxMinutes = iMaxMinutes
                        _RateCalc_HoursOff += oDiscounts(i).ConfigComplimentaryHours
                        _RateCalc_FreeDays += _RateCalc_BasePaidDays - _RateCalc_PaidDays
                        ' With enough validations, a single-schedule stay whose accumulated free
                        ' minutes exceed the maximum minutes gets fully discounted. Example: 3
                        ' hours × 60 = 180, which is more than 120.
                        If bFullDiscountWithEnoughValidations AndAlso (iNumSchedules = 1 And _RateCalc_MaxMinutes > 0 And _RateCalc_HoursOff * 60 > _RateCalc_MaxMinutes) Then
                            decDiscountAmount = decParkingFee
                            decBilledDiscount = oParkingFee.TotalBilled
                        End If
                    End If
                End If
                ' A recalculated fee above the original would give a negative discount, so it is
                ' floored at 0.
                If decDiscountAmount < 0 Then
                    decDiscountAmount = 0
                End If
                ' If the stay, possibly already shortened by earlier hours discounts, is longer
                ' than the discount's valid hours, the discount is voided and free days are
                ' cleared.
                If oDiscounts(i).ConfigValidHours > 0 AndAlso _RateCalc_ParkTime > New TimeSpan(oDiscounts(i).ConfigValidHours, 0, 0) Then
                    oDiscounts(i).ActualAmount = 0
                    decDiscountAmount = 0
                    _RateCalc_FreeDays = 0
                End If
                oDiscounts(i).ActualAmount = Math.Round(decDiscountAmount, 2, MidpointRounding.AwayFromZero)
                decBilledDiscount = Math.Round(decBilledDiscount, 2, MidpointRounding.AwayFromZero)
                ' The first discount is capped at fee + tax + services − hosted party − room
                ' charges + prepaid taxes. Example: 20 + 2 + 0 − 5 − 0 + 0 caps it at 17.
                If i = 0 Then
                    If oDiscounts(0).ActualAmount > oParkingFee.ParkingFee + oParkingFee.TotalTax + oParkingFee.TotalServices - oParkingFee.HostedPartyAmount - oParkingFee.TotalRoomCharges + decPrepaidTaxes Then
                        oDiscounts(0).ActualAmount = oParkingFee.ParkingFee + oParkingFee.TotalTax + oParkingFee.TotalServices - oParkingFee.HostedPartyAmount - oParkingFee.TotalRoomCharges + decPrepaidTaxes
                    End If
                    ' The billed amount is set to 0 instead of going negative.
                    If bGetBilledAmount AndAlso decBilledDiscount > oParkingFee.TotalBilled Then
                        oParkingFee.TotalBilled = 0
                    Else
                        oParkingFee.TotalBilled = oParkingFee.TotalBilled - decBilledDiscount
                    End If
                Else
                    ' Later discounts are measured against the sum of the ActualAmounts already
                    ' set before them.
                    Dim decPreviousDiscounts As Decimal = 0
                    For j As Integer = 0 To i - 1
                        decPreviousDiscounts += oDiscounts(j).ActualAmount
                    Next
                    ' When earlier discounts exactly match fee + tax + services, this discount
                    ' gets nothing.
                    If decPreviousDiscounts = oParkingFee.ParkingFee + oParkingFee.TotalTax + oParkingFee.TotalServices Then
                        oDiscounts(i).ActualAmount = 0
                        If bGetBilledAmount Then
                            oParkingFee.TotalBilled = 0
                        End If
                    ElseIf decPreviousDiscounts + oDiscounts(i).ActualAmount > oParkingFee.ParkingFee + oParkingFee.TotalTax + oParkingFee.TotalServices - oParkingFee.HostedPartyAmount - oParkingFee.TotalRoomCharges + decPrepaidTaxes Then
                        oDiscounts(i).ActualAmount = oParkingFee.ParkingFee + oParkingFee.TotalTax + oParkingFee.TotalServices - oParkingFee.HostedPartyAmount - oParkingFee.TotalRoomCharges + decPrepaidTaxes - decPreviousDiscounts
                        If oDiscounts(i).ActualAmount < 0 Then
                            oDiscounts(i).ActualAmount = 0
                        End If
                        If bGetBilledAmount Then
                            oParkingFee.TotalBilled = 0
                        End If
                    End If
                End If
            End If
            ' Discounts not used in the calculation keep no amount, whether or not they were
            ' recalculated.
            If oDiscounts(i).UseInCalculation Then
                oParkingFee.TotalDiscounts += oDiscounts(i).ActualAmount
            Else
                oDiscounts(i).ActualAmount = 0
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets HostedPartyAmount from the party record, capped at fee + tax + services. Example:
    ''' hosted 30 against a total of 22 gives 22. If no party is found the field is left unchanged,
    ''' and lookup errors are only logged.
    ''' </summary>
    Private Sub ApplyParty(ByRef oParkingFee As CVPS_Objects.ParkingFee, ByVal iPartyID As Integer, Optional ByVal ConnectionString As String = "", Optional ByVal conn As SqlClient.SqlConnection = Nothing)
        Dim oParty As CVPS_Objects.Party
        Dim oPartyDal As New PartiesDAL
        Try
            oParty = oPartyDal.RetrieveParty(iPartyID, ConnectionString, conn)
            If Not oParty Is Nothing Then
                If oParty.HostedAmount > oParkingFee.ParkingFee + oParkingFee.TotalTax + oParkingFee.TotalServices Then
                    oParkingFee.HostedPartyAmount = oParkingFee.ParkingFee + oParkingFee.TotalTax + oParkingFee.TotalServices
                Else
                    oParkingFee.HostedPartyAmount = oParty.HostedAmount
                End If
            End If
        Catch ex As Exception
            _log.Error("Error retrieving hosted party amount.", ex)
        Finally
            oParty = Nothing
            oPartyDal = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first non-zero ConfigRateID in list order, or 0 for an empty list or when none
    ''' is set.
    ''' </summary>
    Private Function CheckSwitchRateDiscount(ByRef oDiscounts As List(Of ZenlaFen.CVPS_Objects.TicketDiscountInformation)) As Integer
        For i As Integer = 0 To oDiscounts.Count - 1
            If oDiscounts(i).ConfigRateID <> 0 Then
                Return oDiscounts(i).ConfigRateID
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Returns the amount due in currency units, or 0 when the health check fails, the payment call
    ''' returns nothing or an error, or an exception occurs. The health endpoint is checked before
    ''' the payment endpoint is called.
    ''' </summary>
    Private Function RetrieveOutstandingAmountSkiData(ParscTicketNumber As String) As Decimal
        Dim outstandingAmount As Decimal = 0
        Dim apiStatus As New ZenlaFen.CVPS_Objects.SkiDataHandler.Status
        Dim apiPayment As New ZenlaFen.CVPS_Objects.SkiDataHandler.Payment
        Dim endpointPaymentTransacion As String = $"/valet/{ParscTicketNumber}/paymenttransaction"
        If Not String.IsNullOrEmpty(ParscTicketNumber) AndAlso ParcsTicketNumber.Length > 23 Then
            endpointPaymentTransacion = $"/valet/{IIf(ParcsTicketNumber.Length > 23, ParcsTicketNumber.Substring(ParcsTicketNumber.Length - 23, 23), ParcsTicketNumber)}/paymenttransaction"
        End If

        Dim endpointHealthCheck As String = $"/valet/healthcheck"
        _log.Info($"Entering.... {System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName} - {System.Reflection.MethodBase.GetCurrentMethod().Name}")
        Try


            _log.Info($"Skidata Healthcheck url: {_SkiDataAPIUrl}{endpointHealthCheck}")
            apiStatus = UtilsHandler.CallRestJsonService(Of ZenlaFen.CVPS_Objects.SkiDataHandler.Status)($"{_SkiDataAPIUrl}{endpointHealthCheck}", Nothing, "GET", "", "")
            If Not apiStatus Is Nothing Then
                If apiStatus.success Then

                    apiPayment = UtilsHandler.CallRestJsonService(Of ZenlaFen.CVPS_Objects.SkiDataHandler.Payment)($"{_SkiDataAPIUrl}{endpointPaymentTransacion}", Nothing, "GET", "", "")
                    _log.Info($"Skidata EndPointPaymentTransacion url: {_SkiDataAPIUrl}{endpointPaymentTransacion}")

                    If Not apiPayment Is Nothing Then
                        If String.IsNullOrEmpty(apiPayment.error) Then
                            'If we have a result
                            outstandingAmount = apiPayment.amount_due_in_cents / 100
                            _log.Info($"APIPayment.amount_due_in_cents : {apiPayment.amount_due_in_cents}")
                        End If
                    Else
                        _log.Info($"APIPayment is nothing")
                    End If

                Else
                    _log.Info($"API Service is down : Not able to connect.")
                End If
            Else
                _log.Info($"APIStatus is nothing. Not Able to access ")
            End If
        Catch ex As Exception
            outstandingAmount = 0
            _log.Error($"An error ocurred {System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName} - {System.Reflection.MethodBase.GetCurrentMethod().Name}", ex)
        Finally
            apiStatus = Nothing
            apiPayment = Nothing
            endpointPaymentTransacion = Nothing
            endpointHealthCheck = Nothing
            ' The shared ticket number is cleared on every exit, whatever the outcome.
            _ParcsTicketNumber = String.Empty
        End Try
        Return outstandingAmount
    End Function

    ''' <summary>
    ''' Public entry point with no open connection, so the connection string from the request is
    ''' used when one is supplied.
    ''' </summary>
    Public Function CalculateReserveNowParkingFee(ByVal Request As CVPS_Objects.CVPSRequest) As CVPS_Objects.CVPSResponse
        Return CalculateReserveNowParkingFee(Request, Nothing)
    End Function

    ''' <summary>
    ''' Error -2 means a missing input, and -1 means a missing setting or an exception. This method
    ''' changes the caller's Request by replacing its "Discounts" parameter before each fee
    ''' calculation.
    ''' </summary>
    Private Function CalculateReserveNowParkingFee(ByVal Request As CVPS_Objects.CVPSRequest, Optional ByVal conn As SqlClient.SqlConnection = Nothing) As CVPS_Objects.CVPSResponse
        Dim response As New CVPS_Objects.CVPSResponse

        'Validate request to get parameters
        Dim oTicket As New CVPS_Objects.TicketInformation
        Dim oReservation As CVPS_Objects.Reservation
        Dim oDiscounts As List(Of CVPS_Objects.TicketDiscountInformation) = Nothing
        Dim oTmpDiscounts As New List(Of CVPS_Objects.TicketDiscountInformation)
        Dim oConfigDal As New CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
        Dim oItem As CVPS_Objects.ConfigSystemItem
        Dim oDiscDal As New CVPS_DAL.RatesHandler.DiscountsDAL
        Dim sConnectionString As String = ""
        Dim iReservationDiscount As Integer = 0
        Dim iPreArrivalGracePeriod As Integer = 0
        Dim iPostRequestGracePeriod As Integer = 0
        Dim rDiscount As New CVPS_Objects.TicketDiscountInformation

        Try
            oTicket = CommonUtilities.SerializationHelper.SerializationHelpers.Deserialize(Of CVPS_Objects.TicketInformation)(Request.Parameters("Ticket"))
            oReservation = CommonUtilities.SerializationHelper.SerializationHelpers.Deserialize(Of CVPS_Objects.Reservation)(Request.Parameters("Reservation"))
            If Request.Parameters.ContainsKey("Discounts") Then
                oDiscounts = CommonUtilities.SerializationHelper.SerializationHelpers.Deserialize(Of List(Of CVPS_Objects.TicketDiscountInformation))(Request.Parameters("Discounts"))
            End If
            ' Discounts must be present, even as an empty list, or no fee is calculated.
            If oDiscounts Is Nothing Then
                response.Parameters.Clear()
                response.Results = Nothing
                response.MethodProcessed = Request.Method
                response.Message = "TicketDiscountInformation not supplied."
                response.ResultError = -2
                Return response
            End If
            If CommonUtilities.DBHelper.IsEmptyDotNetDateTime(oTicket.CheckInDateTime) Then
                response.Parameters.Clear()
                response.Results = Nothing
                response.MethodProcessed = Request.Method
                response.Message = "Empty check in date/time.2"
                response.ResultError = -2
                Return response
            End If
            If CommonUtilities.DBHelper.IsEmptyDotNetDateTime(oTicket.PaidDateTime) Then
                response.Parameters.Clear()
                response.Results = Nothing
                response.MethodProcessed = Request.Method
                response.Message = "Empty paid date/time."
                response.ResultError = -2
                Return response
            End If
            If oTicket.RateID <= 0 Then
                response.Parameters.Clear()
                response.Results = Nothing
                response.MethodProcessed = Request.Method
                response.Message = "No rate."
                response.ResultError = -2
                Return response
            End If
            ' The connection string is only taken when no connection is passed in.
            If Request.Parameters.ContainsKey("ConnectionString") AndAlso conn Is Nothing Then
                sConnectionString = CommonUtilities.SerializationHelper.SerializationHelpers.Deserialize(Of String)(Request.Parameters("ConnectionString"))
            End If

            ' Each of the three settings stays 0 when missing or not numeric. A zero reservation
            ' discount ID ends the call, while zero grace periods leave the window at the exact
            ' reservation times.
            oItem = oConfigDal.GetConfigByKey("reservation_discount", String.Empty, -1, conn, "")
            If Not oItem Is Nothing Then
                If IsNumeric(oItem.ConfigValue) Then
                    iReservationDiscount = CInt(oItem.ConfigValue)
                End If
            End If
            oItem = oConfigDal.GetConfigByKey("reservation_arrival_grace_period_minutes", String.Empty, -1, conn, "")
            If Not oItem Is Nothing Then
                If IsNumeric(oItem.ConfigValue) Then
                    iPreArrivalGracePeriod = CInt(oItem.ConfigValue)
                End If
            End If
            oItem = oConfigDal.GetConfigByKey("reservation_request_grace_period_minutes", String.Empty, -1, conn, "")
            If Not oItem Is Nothing Then
                If IsNumeric(oItem.ConfigValue) Then
                    iPostRequestGracePeriod = CInt(oItem.ConfigValue)
                End If
            End If
            If iReservationDiscount = 0 Then
                response.Parameters.Clear()
                response.Results = Nothing
                response.MethodProcessed = Request.Method
                response.Message = "No reservation discount set."
                response.ResultError = -1
                Return response
            End If

            Dim oParkingFee As CVPS_Objects.ParkingFee
            ' Takes out the first discount matching the reservation discount ID, so the
            ' reservation discount built below is not applied twice.
            If oDiscounts.Where(Function(od) (od.DiscountID = iReservationDiscount)).Count > 0 Then
                Dim oTmp As CVPS_Objects.TicketDiscountInformation = oDiscounts.Where(Function(od) (od.DiscountID = iReservationDiscount)).ElementAtOrDefault(0)
                oDiscounts.Remove(oTmp)
            End If

            Dim dtEntry As DateTime
            Dim dtExit As DateTime
            ' The reservation discount is built from the stored discount definition and always
            ' counts in the calculation.
            Dim oDiscount As CVPS_Objects.Discount = oDiscDal.RetrieveDiscount(iReservationDiscount, conn, "")
            rDiscount.DiscountID = oDiscount.DiscountID
            rDiscount.DiscountDesc = oDiscount.DiscountDesc
            rDiscount.DiscountGroupID = oDiscount.DiscountGroupID
            rDiscount.DiscountGroupDesc = oDiscount.DiscountGroupDesc
            rDiscount.DiscountNumber = oDiscount.ScanNumber
            rDiscount.ConfigRateID = oDiscount.DiscountRateID
            rDiscount.Notes = oDiscount.Notes
            rDiscount.IsOverride = False
            rDiscount.UseInCalculation = True
            ' Both ends must fall inside the window for the reservation to cover the whole ticket.
            ' Example: arrival 10:00 with a 30-minute grace allows check-in from 9:30, and return
            ' 18:00 with a 15-minute grace allows payment until 18:15.
            If oTicket.CheckInDateTime >= oReservation.ArrivalDateTime.AddMinutes(-iPreArrivalGracePeriod) _
                    And oTicket.PaidDateTime <= oReservation.ReturnDate.AddMinutes(iPostRequestGracePeriod) Then 'If the ticket has a check in time within the grace period, then apply the reservation discount as it applies to the entire ticket
                If oReservation.IsPrePaid Then
                    ' A prepaid reservation clears the whole fee.
                    rDiscount.ConfigPercentage = 100
                Else
                    ' The fee is first calculated with no discounts at all, to get the
                    ' undiscounted total.
                    Request.Parameters.Remove("Discounts")
                    Request.Parameters.Add("Discounts", CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(Of List(Of TicketDiscountInformation))(New List(Of TicketDiscountInformation)))
                    _log.Info("Calling CalculateTicketParkingFee 3.")
                    response = CalculateTicketParkingFee(Request, conn)
                    If response.ResultError = 0 Then
                        oParkingFee = DirectCast(response.ResultsObject, CVPS_Objects.ParkingFee)
                        ' The flat discount brings the charge down to the prepaid reservation
                        ' amount. Example: total 60, discounts 0, reservation 45 gives a flat
                        ' discount of 15. If the total is below the reservation amount, nothing is
                        ' set.
                        If oParkingFee.TotalFee - oParkingFee.TotalDiscounts >= oReservation.PrePaidAmount Then
                            rDiscount.ConfigAmount = oParkingFee.TotalFee - oParkingFee.TotalDiscounts - oReservation.PrePaidAmount
                            rDiscount.ConfigFlatFee = oParkingFee.TotalFee - oParkingFee.TotalDiscounts - oReservation.PrePaidAmount
                        End If
                    End If
                End If
                ' A reservation discount with no amount is left out, so only the other discounts
                ' apply.
                If rDiscount.ConfigAmount > 0 Or rDiscount.ConfigPercentage > 0 Then
                    oTmpDiscounts.Add(rDiscount)
                End If
                ' The reservation discount goes first, so under ApplyDiscounts it is capped before
                ' the others.
                For Each oDisc As CVPS_Objects.TicketDiscountInformation In oDiscounts 'Loop through other discounts
                    oTmpDiscounts.Add(oDisc)
                Next
                Request.Parameters.Remove("Discounts")
                Request.Parameters.Add("Discounts", CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(Of List(Of TicketDiscountInformation))(oTmpDiscounts))
                response = New CVPS_Objects.CVPSResponse
                _log.Info("Calling CalculateTicketParkingFee 4.")
                response = CalculateTicketParkingFee(Request, conn)
            Else
                ' Outside the window, only the overlap between the stay and the grace-widened
                ' reservation is made free. Entry is clamped to the earliest allowed time and exit
                ' to the latest.
                If oTicket.CheckInDateTime < oReservation.ArrivalDateTime.AddMinutes(-iPreArrivalGracePeriod) Then
                    dtEntry = oReservation.ArrivalDateTime.AddMinutes(-iPreArrivalGracePeriod)
                Else
                    dtEntry = oTicket.CheckInDateTime
                End If
                If oTicket.PaidDateTime > oReservation.ReturnDate.AddMinutes(iPostRequestGracePeriod) Then
                    dtExit = oReservation.ReturnDate.AddMinutes(iPostRequestGracePeriod)
                Else
                    dtExit = oTicket.PaidDateTime
                End If
                ' Example: entry 9:30 and exit 18:15 give 525 minutes / 60 = 8.75 complimentary
                ' hours.
                rDiscount.ConfigComplimentaryHours = DateDiff(DateInterval.Minute, dtEntry, dtExit) / 60
                oTmpDiscounts.Add(rDiscount)
                For Each oDisc As CVPS_Objects.TicketDiscountInformation In oDiscounts 'Loop through other discounts
                    oTmpDiscounts.Add(oDisc)
                Next
                Request.Parameters.Remove("Discounts")
                Request.Parameters.Add("Discounts", CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(Of List(Of TicketDiscountInformation))(oTmpDiscounts))
                _log.Info("Calling CalculateTicketParkingFee 5.")
                response = CalculateTicketParkingFee(Request, conn)
                If Not response Is Nothing Then
                    If response.ResultError = 0 Then
                        ' For pay-later reservations, the reservation amount is added back to the
                        ' fee. A failure here is logged and the fee is returned without it.
                        If Not oReservation.IsPrePaid Then 'Pre-paid reservations will be included in the discount so don't need to add to the parking fee
                            oParkingFee = DirectCast(response.ResultsObject, CVPS_Objects.ParkingFee)
                            Try
                                AddReserveNowReservationAmountToFee(oParkingFee, oTicket.RateID, oReservation.PrePaidAmount, iReservationDiscount, sConnectionString, conn)
                            Catch ex As Exception
                                _log.Error("Error adding prepaid reservation amount to parking fee.", ex)
                            End Try
                            response.ResultsObject = oParkingFee
                        End If
                    End If
                End If
            End If
            'Don't want to expose the discount amount in the response
            If Not response Is Nothing Then
                If response.ResultError = 0 Then
                    oParkingFee = DirectCast(response.ResultsObject, CVPS_Objects.ParkingFee)
                    Try
                        ' Applies to both branches. A failure is logged and the fee is still
                        ' returned.
                        RemoveReservationDiscount(oParkingFee, iReservationDiscount)
                    Catch ex As Exception
                        _log.Error("Error removing reservation discount.", ex)
                    End Try
                    response.ResultsObject = oParkingFee
                End If
            End If
        Catch ex As Exception
            ' Any exception, including a missing parameter or a failed deserialization, ends here
            ' with error -1.
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor. Message: {1}", "CalculateReserveNowParkingFee", ex.Message), ex)
            response.Results = Nothing
            response.MethodProcessed = Request.Method
            response.Message = String.Format("An error ocurred on method {0}, RatesProcessor.  Message: {1}", "CalculateReserveNowParkingFee", ex.Message)
            response.ResultError = -1
        End Try
        Return response
    End Function

    ''' <summary>
    ''' Public entry point that hands the request to CalculateReservationParkingFee with no open
    ''' connection.
    ''' </summary>
    Public Function CalculateSpotHeroParkWhizParkMobileParkingFee(Request As ZenlaFen.CVPS_Objects.CVPSRequest) As ZenlaFen.CVPS_Objects.CVPSResponse
        Return CalculateReservationParkingFee(Request, Nothing)
    End Function

End Class

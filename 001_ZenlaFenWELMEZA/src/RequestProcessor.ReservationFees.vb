Imports ZenlaFen.CVPS_DAL
Imports ZenlaFen.CVPS_Objects
Imports CommonUtilities
Imports CommonUtilities.SerializationHelper.SerializationHelpers

Partial Public Class RequestProcessor

    ''' <summary>
    ''' Works out the fee for a ticket tied to a reservation by calling CalculateTicketParkingFee up
    ''' to three times. The first call includes the reservation discount, the second leaves it out
    ''' and adds a surcharge, and the third puts it back. The caller's request is changed in place:
    ''' Discounts is replaced each time and a Surcharge entry is added. Validation failures return
    ''' -2. A missing reservation discount setting, an empty first response or an exception returns
    ''' -1.
    ''' </summary>
    Public Function _
        CalculateReservationParkingFee(
            ByVal Request As CVPSRequest, Optional conn As SqlClient.SqlConnection = Nothing) As CVPSResponse
        Dim Response As New CVPSResponse
        Dim vTicket As New TicketInformation
        Dim vReservation As Reservation
        Dim vTicketDiscounts As List(Of TicketDiscountInformation) = Nothing
        Dim vUpdatedTicketDiscounts As New List(Of TicketDiscountInformation)
        Dim configh As New SystemHandler.ConfigSystemItemsDAL
        Dim rDiscountsDal As New RatesHandler.DiscountsDAL
        Dim rDiscount As Discount
        Dim i_disc_id As Integer = 0
        Dim i_arrival_grace_minutes As Integer = 0
        Dim i_request_grace_minutes As Integer = 0
        Dim rReservationDiscountInfo As New TicketDiscountInformation
        Dim pFeeBefore As ParkingFee = Nothing
        Dim pFeeReduced As ParkingFee = Nothing
        Dim pFeeAfter As ParkingFee = Nothing
        Dim u_reservation_user As String = ""
        _log.Info("Calculating reservation.")
        Try
            vTicket = Deserialize(Of TicketInformation)(Request.Parameters("Ticket"))
            vReservation = Deserialize(Of Reservation)(Request.Parameters("Reservation"))
            ' Without a Discounts entry the list stays Nothing and the request is rejected below.
            ' An empty list is accepted.
            If Request.Parameters.ContainsKey("Discounts") Then
                vTicketDiscounts = Deserialize(Of List(Of TicketDiscountInformation))(Request.Parameters("Discounts"))
            End If

            If vTicketDiscounts Is Nothing Then
                Response.Parameters.Clear()
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "TicketDiscountInformation not supplied."
                Response.ResultError = -2
                Return Response
            End If

            If DBHelper.IsEmptyDotNetDateTime(vTicket.CheckInDateTime) Then
                Response.Parameters.Clear()
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "Empty check in date/time."
                Response.ResultError = -2
                Return Response
            End If

            If DBHelper.IsEmptyDotNetDateTime(vTicket.PaidDateTime) Then
                Response.Parameters.Clear()
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "Empty paid date/time.3"
                Response.ResultError = -2
                Return Response
            End If

            If vTicket.RateID <= 0 Then
                Response.Parameters.Clear()
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "No rate."
                Response.ResultError = -2
                Return Response
            End If

            Dim l_config As ConfigSystemItem

            Dim connStr As String = ""

            ' Any failure while reading the connection string is ignored and leaves connStr empty.
            ' It is read even when a connection was passed in, but it is only used when none was.
            Try
                If Request.Parameters.ContainsKey("ConnectionString") Then
                    connStr = Deserialize(Of String)(Request.Parameters("ConnectionString"))
                End If
            Catch ex As Exception

            End Try


            ' The same connection is then given to every lookup and fee calculation below, except
            ' the reservation type lookup.
            If conn Is Nothing Then
                conn = New SqlClient.SqlConnection(connStr)
            End If

            ' A missing or non-numeric setting leaves its value at 0, and the string is converted
            ' implicitly on assignment. A zero discount ID stops the calculation below, while a
            ' zero grace period just means no grace.
            l_config = configh.GetConfigByKey("reservation_discount", String.Empty, -1, conn, "")
            If l_config IsNot Nothing Then
                If IsNumeric(l_config.ConfigValue) Then
                    i_disc_id = l_config.ConfigValue
                End If
            End If

            l_config = configh.GetConfigByKey("reservation_arrival_grace_period_minutes", String.Empty, -1, conn, "")
            If l_config IsNot Nothing Then
                If IsNumeric(l_config.ConfigValue) Then
                    i_arrival_grace_minutes = l_config.ConfigValue
                End If
            End If

            l_config = configh.GetConfigByKey("reservation_request_grace_period_minutes", String.Empty, -1, conn, "")
            If l_config IsNot Nothing Then
                If IsNumeric(l_config.ConfigValue) Then
                    i_request_grace_minutes = l_config.ConfigValue
                End If
            End If

            ' If this setting is missing, the user name stays empty. The user lookup further down
            ' may then find no user, and no payment is inserted.
            l_config = configh.GetConfigByKey("reservation_paymentuser", "CVPSAPIPayments", -1, conn, "")
            If l_config IsNot Nothing Then
                u_reservation_user = l_config.ConfigValue
            End If

            If i_disc_id = 0 Then
                Response.Parameters.Clear()
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "No reservation discount set."
                Response.ResultError = -1
                Return Response
            End If

            ' Every mobile payment transaction already stored for this ticket number is deleted.
            ' This includes one inserted by an earlier run of this method, since the insert
            ' further down uses the same ticket number. Errors here are logged and the calculation
            ' goes on.
            Try
                Dim mpth As New ParkingHandler.MobilePaymentTransactionDAL
                Dim payments As List(Of MobilePaymentTransaction) = _
                     mpth.RetrieveMobilePaymentTransactionByTicketNumber(vTicket.TicketNumber, String.Empty, conn)
                Dim pmt As MobilePaymentTransaction = Nothing
                If payments IsNot Nothing AndAlso payments.Count > 0 Then
                    For Each pmt In payments
                        mpth.AddUpdateOrDeleteMobilePaymentTransaction(pmt, CommonUtilities.Enums.Actions.Delete, New AuthenticatedUserInformation(), conn, "")
                    Next
                End If
            Catch ex As Exception
                _log.Error("Error removing mobile payment transaction for reservation. ", ex)
            End Try

            ' Takes the reservation discount out of the supplied list so it is not applied twice.
            ' Remove drops only the first match.
            If vTicketDiscounts.Where(Function(d) d.DiscountID = i_disc_id).Count > 0 Then
                Dim d As TicketDiscountInformation =
                        vTicketDiscounts.Where(Function(t) t.DiscountID = i_disc_id).ElementAtOrDefault(0)
                vTicketDiscounts.Remove(d)
            End If

            ' If no discount is returned, the property reads below throw, and the outer handler
            ' returns -1.
            rDiscount = rDiscountsDal.RetrieveDiscount(i_disc_id, conn, "")

            rReservationDiscountInfo.DiscountID = rDiscount.DiscountID
            rReservationDiscountInfo.DiscountDesc = rDiscount.DiscountDesc
            rReservationDiscountInfo.DiscountGroupID = rDiscount.DiscountGroupID
            rReservationDiscountInfo.DiscountGroupDesc = rDiscount.DiscountGroupDesc
            rReservationDiscountInfo.DiscountNumber = rDiscount.ScanNumber
            ' Copying DiscountRateID into ConfigRateID lets the reservation discount switch the
            ' rate. It is placed first in the list, so CheckSwitchRateDiscount returns its rate ID
            ' ahead of any other nonzero one.
            rReservationDiscountInfo.ConfigRateID = rDiscount.DiscountRateID
            rReservationDiscountInfo.Notes = rDiscount.Notes
            rReservationDiscountInfo.IsOverride = False
            rReservationDiscountInfo.UseInCalculation = True


            ' The whole stay counts as reserved when check-in is no earlier than arrival minus the
            ' arrival grace and payment is no later than return plus the request grace. Both
            ' bounds are inclusive.
            If vTicket.CheckInDateTime >= vReservation.ArrivalDateTime.AddMinutes(-1 * i_arrival_grace_minutes) And vTicket.PaidDateTime <= vReservation.ReturnDate.AddMinutes(i_request_grace_minutes) Then
                _log.Info("Inside timeframe.")
                rReservationDiscountInfo.ConfigPercentage = 100
                ' ConfigPercentage was just set to 100, so this test always passes and the
                ' reservation discount is always added here.
                If rReservationDiscountInfo.ConfigAmount > 0 Or rReservationDiscountInfo.ConfigPercentage > 0 Then
                    'everything has been validated so add reservation discount to the list of discounts
                    vUpdatedTicketDiscounts.Add(rReservationDiscountInfo)
                End If

                ' The supplied discounts follow the reservation discount. ApplyDiscounts works in
                ' list order and caps the first entry on its own, so the reservation discount is
                ' taken off first.
                For Each tdi As TicketDiscountInformation In vTicketDiscounts
                    vUpdatedTicketDiscounts.Add(tdi)
                Next

                ' Replacing the entry changes the caller's request object.
                ' CalculateTicketParkingFee reads the rebuilt list from it.
                Request.Parameters.Remove("Discounts")
                Request.Parameters.Add("Discounts", Serialize(vUpdatedTicketDiscounts))

                Response = New ZenlaFen.CVPS_Objects.CVPSResponse
                _log.Info("Calling CalculateTicketParkingFee 6.")
                Response = CalculateTicketParkingFee(Request, conn)

            Else
                _log.Info("Outside timeframe.")
                'outside so complimentary hours
                Dim dt_start As DateTime
                Dim dt_end As DateTime

                ' Only the overlap with the widened window is complimentary. For example, arrival
                ' 08:00 with 20 minutes grace gives a window start of 07:40, so check-in at 08:10
                ' starts at 08:10. Return 12:00 with 10 minutes grace ends the window at 12:10, so
                ' payment at 13:00 is cut to 12:10. That gives 240 minutes, or 4 hours.
                If vTicket.CheckInDateTime < vReservation.ArrivalDateTime.AddMinutes(-1 * i_arrival_grace_minutes) Then
                    dt_start = vReservation.ArrivalDateTime.AddMinutes(-1 * i_arrival_grace_minutes)
                Else
                    dt_start = vTicket.CheckInDateTime
                End If

                If vTicket.PaidDateTime > vReservation.ReturnDate.AddMinutes(i_request_grace_minutes) Then
                    dt_end = vReservation.ReturnDate.AddMinutes(i_request_grace_minutes)
                Else
                    dt_end = vTicket.PaidDateTime
                End If

                ' DateDiff counts whole minute boundaries, and dividing by 60 keeps the fraction,
                ' so 90 minutes gives 1.5 hours.
                rReservationDiscountInfo.ConfigComplimentaryHours = _
                    DateDiff(DateInterval.Minute, dt_start, dt_end) / 60

                ' The span is negative when the stay lies entirely outside the window, for example
                ' check-in after return plus grace. It is clamped to zero, but the discount is
                ' still added with zero hours, so ApplyDiscounts gives it no amount.
                If rReservationDiscountInfo.ConfigComplimentaryHours < 0 Then
                    rReservationDiscountInfo.ConfigComplimentaryHours = 0
                End If
                _log.Info(String.Format("Hours inside = {0}", rReservationDiscountInfo.ConfigComplimentaryHours.ToString))
                'everything has been validated so add reservation discount to the list of discounts
                vUpdatedTicketDiscounts.Add(rReservationDiscountInfo)
                For Each tdi As TicketDiscountInformation In vTicketDiscounts
                    vUpdatedTicketDiscounts.Add(tdi)
                Next

                Request.Parameters.Remove("Discounts")
                Request.Parameters.Add("Discounts", Serialize(vUpdatedTicketDiscounts))
                _log.Info("Calling CalculateTicketParkingFee 7.")
                Response = CalculateTicketParkingFee(Request, conn)
            End If

            ' Only a successful first result is kept as pFeeBefore. A failing response is returned
            ' as it is, and no response becomes a -1 error. Response remains this first response,
            ' so its result and message carry through unless ResultsObject is replaced later.
            If Response IsNot Nothing Then
                If Response.ResultError = 0 Then
                    pFeeBefore = Response.ResultsObject
                Else
                    Return Response
                End If
            Else
                Response = New CVPSResponse
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "No response from fee calculation."
                Response.ResultError = -1
                Return Response
            End If

            Dim dec_surcharge As Decimal
            dec_surcharge = 0
            ' The surcharge is the prepaid amount minus what the reservation discount actually
            ' took off in the first result. For example, 25.00 prepaid and 18.00 taken off gives
            ' 7.00, while 10.00 prepaid gives -8.00. It stays 0 when the discount is absent or
            ' took off nothing.
            If pFeeBefore.Discounts.Where(Function(t) t.DiscountID = i_disc_id).Count > 0 Then
                Dim cpmd As TicketDiscountInformation =
                        pFeeBefore.Discounts.Where(Function(t) t.DiscountID = i_disc_id).ElementAtOrDefault(0)
                If cpmd.ActualAmount > 0 Then
                    dec_surcharge = vReservation.PrePaidAmount - cpmd.ActualAmount
                End If
            End If

            ' This second calculation uses only the supplied discounts plus the surcharge, giving
            ' pFeeAfter. A failure here leaves pFeeAfter as Nothing and does not stop the method.
            Request.Parameters.Remove("Discounts")
            Request.Parameters.Add("Discounts", Serialize(vTicketDiscounts))
            Request.Parameters.Add("Surcharge", Serialize(dec_surcharge))
            _log.Info("Calling CalculateTicketParkingFee 8.")

            Dim rRes As ZenlaFen.CVPS_Objects.CVPSResponse = CalculateTicketParkingFee(Request, conn)
            If rRes IsNot Nothing Then
                If rRes.ResultError = 0 Then
                    pFeeAfter = rRes.ResultsObject
                End If
            End If

            ' The list with the reservation discount is restored for the third calculation. The
            ' Surcharge entry is not removed, so pFeeReduced is computed with both.
            Request.Parameters.Remove("Discounts")
            Request.Parameters.Add("Discounts", Serialize(vUpdatedTicketDiscounts))
            _log.Info("Calling CalculateTicketParkingFee 9.")
            Dim rRes2 As ZenlaFen.CVPS_Objects.CVPSResponse = CalculateTicketParkingFee(Request, conn)
            If rRes2 IsNot Nothing Then
                If rRes2.ResultError = 0 Then
                    pFeeReduced = rRes2.ResultsObject
                End If
            End If

            ' The result is chosen as follows. Without pFeeAfter, pFeeReduced is used, even if it
            ' is Nothing. Without pFeeReduced, pFeeAfter is used. With nothing prepaid, pFeeAfter
            ' is used. Otherwise a payment for the prepaid amount may be recorded and pFeeAfter
            ' adjusted.
            If pFeeAfter Is Nothing Then
                Response.ResultsObject = pFeeReduced
            Else
                If pFeeReduced Is Nothing Then
                    Response.ResultsObject = pFeeAfter
                Else
                    If vReservation.PrePaidAmount = 0 Then
                        Response.ResultsObject = pFeeAfter
                    Else
                        Dim mp_reservation As New MobilePaymentTransaction
                        Dim uh As New SystemHandler.UserDAL
                        Dim pmtUser As User = Nothing
                        ' This lookup is given Nothing instead of the shared connection. When no
                        ' type is found, the fixed payment type below is used.
                        Dim rt As ReservationType = _
                            New ValetHandler.ReservationTypeDAL().RetrieveReservationTypeByTypeID(vReservation.ReservationTypeID, Nothing, "")
                        pmtUser = uh.RetrieveUserByUsername(u_reservation_user, String.Empty, conn)
                        If rt IsNot Nothing Then
                            mp_reservation.MobilePaymentTypeID = rt.MobilePaymentTypeID
                        Else
                            mp_reservation.MobilePaymentTypeID = 107
                        End If
                        Dim ah As New SystemHandler.ApplicationsDAL
                        Dim mph As New ParkingHandler.MobilePaymentTransactionDAL
                        ' When the payment user is missing or the reservation is multi-use,
                        ' nothing is inserted. ResultsObject is then not replaced, so the response
                        ' still carries pFeeBefore.
                        If Not pmtUser Is Nothing And vReservation.IsMultiUse = False Then
                            Dim i_locationid As Integer = 0
                            ' A missing or non-numeric location setting leaves the location ID at
                            ' 0.
                            l_config = configh.GetConfigByKey("app_locationid", 0, -1, conn, "")
                            If l_config IsNot Nothing Then
                                If IsNumeric(l_config.ConfigValue) Then
                                    i_locationid = l_config.ConfigValue
                                End If
                            End If

                            mp_reservation.UserID = pmtUser.UserID
                            mp_reservation.TransactionType = "1"
                            mp_reservation.Amount = vReservation.PrePaidAmount
                            mp_reservation.StatusCode = "A"
                            mp_reservation.TransactionDateTime = vTicket.PaidDateTime
                            mp_reservation.ParkingTransID = vTicket.ParkingTransID
                            mp_reservation.CustomerName = Trim(Trim(vReservation.CustomerFirstName) & " " & Trim(vReservation.CustomerLastName))
                            mp_reservation.TicketNumber = vTicket.TicketNumber
                            mp_reservation.LocationID = i_locationid

                            ' Records the prepaid amount as a mobile payment against this ticket
                            ' and parking transaction. The taxes below are attached to it through
                            ' its TransactionID.
                            mph.AddUpdateOrDeleteMobilePaymentTransaction(mp_reservation, CommonUtilities.Enums.Actions.Insert, New AuthenticatedUserInformation(), conn, "")

                            ' Each tax in pFeeAfter is split in two. The reservation share is the
                            ' pFeeAfter amount less the pFeeReduced amount for the same TaxID, and
                            ' the rest stays with the ticket. For example, 5.00 after and 2.00
                            ' reduced give 3.00 and 2.00. A tax missing from pFeeReduced goes
                            ' wholly to the reservation.
                            Dim reservationTaxes As New List(Of TicketTaxesInformation)
                            Dim postPartyTaxes As New List(Of TicketTaxesInformation)
                            If Not pFeeAfter.Taxes Is Nothing AndAlso pFeeAfter.Taxes.Count > 0 Then
                                For Each tax As TicketTaxesInformation In pFeeAfter.Taxes
                                    Dim afterTaxID As Integer = tax.TaxID
                                    Dim reservationTax As New TicketTaxesInformation()
                                    reservationTax.TaxID = tax.TaxID
                                    reservationTax.ApplyOrder = tax.ApplyOrder
                                    reservationTax.TaxDesc = tax.TaxDesc
                                    reservationTax.Amount = tax.Amount

                                    If Not pFeeReduced.Taxes Is Nothing AndAlso pFeeReduced.Taxes.Count > 0 AndAlso pFeeReduced.Taxes.Where(Function(t) t.TaxID = afterTaxID).Count > 0 Then
                                        Dim preFeeTax As TicketTaxesInformation = pFeeReduced.Taxes.Where(Function(t) t.TaxID = afterTaxID).ElementAtOrDefault(0)
                                        reservationTax.Amount -= preFeeTax.Amount
                                    End If
                                    reservationTaxes.Add(reservationTax)

                                    Dim postPartyTax As New TicketTaxesInformation()
                                    postPartyTax.TaxID = tax.TaxID
                                    postPartyTax.ApplyOrder = tax.ApplyOrder
                                    postPartyTax.TaxDesc = tax.TaxDesc
                                    postPartyTax.Amount = tax.Amount - reservationTax.Amount
                                    postPartyTaxes.Add(postPartyTax)
                                Next
                            End If

                            If reservationTaxes.Count > 0 Then
                                ' Taxes are stored against the payment only when pFeeAfter carried
                                ' at least one tax.
                                mph.UpdateMobilePaymentTaxes(mp_reservation.TransactionID, reservationTaxes, String.Empty, conn)
                            End If

                            ' This must run before TotalFee is overwritten below, because it reads
                            ' the old TotalFee. For example, a TotalFee of 40.00, a reduced
                            ' TotalFee of 15.00 and 25.00 prepaid leave ParkingFee unchanged (25 -
                            ' 25). TotalPrepaid then grows by 25.00, and TotalFee becomes 15.00.
                            pFeeAfter.ParkingFee += mp_reservation.Amount - (pFeeAfter.TotalFee - pFeeReduced.TotalFee)
                            pFeeAfter.TotalPrepaid += mp_reservation.Amount
                            pFeeAfter.TotalFee = pFeeReduced.TotalFee
                            pFeeAfter.TransactionTaxes = postPartyTaxes
                            Response.ResultsObject = pFeeAfter
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            ' Unlike the validation returns, this path does not clear Response.Parameters.
            ' Response may also already hold a result from an earlier fee calculation.
            _log.Error(
                String.Format(
                    "An error ocurred on method {0}, RatesProcessor. Message: {1}", "CalculateReservationParkingFee",
                    ex.Message), ex)
            Response.Results = Nothing
            Response.MethodProcessed = Request.Method
            Response.Message =
                String.Format(
                    "An error ocurred on method CalculateReservationParkingFee, RatesProcessor.  Message: {0}",
                    ex.Message)
            Response.ResultError = -1
        End Try
        Return Response
    End Function

    ''' <summary>
    ''' Forwards to the two-argument overload of the same name, with Nothing as its second argument.
    ''' </summary>
    Public Function CalculateParkonectParkingFee(
        ByVal Request As CVPSRequest) As CVPSResponse
        Return CalculateParkonectParkingFee(Request, Nothing)
    End Function
End Class

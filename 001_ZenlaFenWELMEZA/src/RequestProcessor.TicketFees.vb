Imports System.IO.Compression
Imports System.Security.Cryptography
Imports CommonUtilities
Imports ZenlaFen.CVPS_Objects.BRAMEVEXEnums
Imports System.ServiceModel
Imports ZenlaFen.CVPS_Objects.CashierStationHandler
Imports System.Net.WebRequestMethods
Imports System.Xml.Serialization
Imports ZenlaFen.CVPS_DAL.RowMappers
Imports System.Net.Json
Imports ZenlaFen.CVPS_Objects.AccessCardsHandler

Partial Public Class RequestProcessor
    ''' <summary>
    ''' Prices one ticket and returns the ParkingFee in ResultsObject. The steps run in a fixed
    ''' order: read the inputs, validate them, load the rate settings into the shared _RateCalc_
    ''' fields, find the base fee, then subtract paid parking and apply services, party, minimum
    ''' charge, discounts, day counts, taxes, totals and PaidUntil. CalculateFeeFromRate and
    ''' CalculateFeeFromCalendarRate get no rate or times as arguments, so the _RateCalc_ fields
    ''' must be set before each call. Validation failures return -2 and exceptions return
    ''' Failure_Unhandled.
    ''' </summary>
    Public Function CalculateTicketParkingFee(Request As CVPS_Objects.CVPSRequest, Optional conn As SqlClient.SqlConnection = Nothing) As CVPS_Objects.CVPSResponse
        _log.Info("Begin CalculateTicketParkingFee....")
        Dim Response As New CVPS_Objects.CVPSResponse
        Dim oTI As CVPS_Objects.TicketInformation = Nothing
        Dim lTDI As List(Of CVPS_Objects.TicketDiscountInformation) = Nothing
        Dim lTSI As List(Of CVPS_Objects.TicketServiceInformation) = Nothing
        Dim pF As New CVPS_Objects.ParkingFee
        Dim iCustomProviderID As Integer = 0
        Dim bUseCalendarRates As Boolean = False
        Dim bUseHybridRates As Boolean = False
        Dim bGetBilledAmount As Boolean = False
        Dim strCustomLocation As String = ""
        Dim bGetOneNightFee As Boolean = False
        Dim bCalculateFromRequestDateTime As Boolean = False
        Dim bFullDiscountWithEnoughValidations As Boolean = False
        Dim strConnectionString As String = ""
        Dim decPrepaid As Decimal = 0
        Dim decTaxPrepaid As Decimal = 0
        Dim decSurcharge As Decimal = 0D
        Dim oRes As CVPS_Objects.Reservation = Nothing
        Dim oParkonectFee As CVPS_Objects.ParkonectFee = Nothing
        Dim oConfig As New CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
        Dim oItem As CVPS_Objects.ConfigSystemItem
        Dim strReservationSystem As String = ""
        Dim iOriginalRateID As Integer = 0
        Dim dtRateSplitDateTime As DateTime = Nothing
        Dim dtOriginalCheckInDateTime As DateTime = Nothing
        Dim dtOriginalPaidDateTime As DateTime = Nothing
        Dim discCurrentlyPaidParking As Decimal = 0D
        Try
            _log.Info("Getting Variables.")
            ' Each value is deserialized only when its key is present, and absent keys keep the
            ' defaults declared above. A value that cannot be deserialized throws and ends in the
            ' outer Catch as Failure_Unhandled.
            If Request.Parameters.ContainsKey("Ticket") Then oTI = SerializationHelper.SerializationHelpers.Deserialize(Of CVPS_Objects.TicketInformation)(Request.Parameters("Ticket"))
            If Request.Parameters.ContainsKey("Discounts") Then lTDI = SerializationHelper.SerializationHelpers.Deserialize(Of List(Of CVPS_Objects.TicketDiscountInformation))(Request.Parameters("Discounts"))
            If Request.Parameters.ContainsKey("Services") Then lTSI = SerializationHelper.SerializationHelpers.Deserialize(Of List(Of CVPS_Objects.TicketServiceInformation))(Request.Parameters("Services"))
            If Request.Parameters.ContainsKey("CustomProvider") Then iCustomProviderID = SerializationHelper.SerializationHelpers.Deserialize(Of Integer)(Request.Parameters("CustomProvider"))
            If Request.Parameters.ContainsKey("UseCalendarRates") Then bUseCalendarRates = SerializationHelper.SerializationHelpers.Deserialize(Of Boolean)(Request.Parameters("UseCalendarRates"))
            If Request.Parameters.ContainsKey("UseHybridRates") Then bUseHybridRates = SerializationHelper.SerializationHelpers.Deserialize(Of Boolean)(Request.Parameters("UseHybridRates"))
            If Request.Parameters.ContainsKey("GetBilledAmount") Then bGetBilledAmount = SerializationHelper.SerializationHelpers.Deserialize(Of Boolean)(Request.Parameters("GetBilledAmount"))
            If Request.Parameters.ContainsKey("CustomLocation") Then strCustomLocation = SerializationHelper.SerializationHelpers.Deserialize(Of String)(Request.Parameters("CustomLocation"))
            If Request.Parameters.ContainsKey("GetOneNightFee") Then bGetOneNightFee = SerializationHelper.SerializationHelpers.Deserialize(Of Boolean)(Request.Parameters("GetOneNightFee"))
            If Request.Parameters.ContainsKey("CalculateFromRequestDateTime") Then bCalculateFromRequestDateTime = SerializationHelper.SerializationHelpers.Deserialize(Of Boolean)(Request.Parameters("CalculateFromRequestDateTime"))
            If Request.Parameters.ContainsKey("FullDiscountWithEnoughValidations") Then bFullDiscountWithEnoughValidations = SerializationHelper.SerializationHelpers.Deserialize(Of Boolean)(Request.Parameters("FullDiscountWithEnoughValidations"))
            If Request.Parameters.ContainsKey("ConnectionString") Then
                ' The ConnectionString parameter is read only when no conn was passed. With a
                ' conn, strConnectionString stays empty and every DAL call below gets both values.
                If conn Is Nothing Then strConnectionString = SerializationHelper.SerializationHelpers.Deserialize(Of String)(Request.Parameters("ConnectionString"))
            End If
            If Request.Parameters.ContainsKey("Surcharge") Then decSurcharge = SerializationHelper.SerializationHelpers.Deserialize(Of Decimal)(Request.Parameters("Surcharge"))
            If Request.Parameters.ContainsKey("Reservation") Then oRes = SerializationHelper.SerializationHelpers.Deserialize(Of CVPS_Objects.Reservation)(Request.Parameters("Reservation"))
            If Request.Parameters.ContainsKey("ParkonectFee") Then oParkonectFee = SerializationHelper.SerializationHelpers.Deserialize(Of CVPS_Objects.ParkonectFee)(Request.Parameters("ParkonectFee"))
            If Request.Parameters.ContainsKey("OriginalRateID") Then iOriginalRateID = SerializationHelper.SerializationHelpers.Deserialize(Of Integer)(Request.Parameters("OriginalRateID"))
            If Request.Parameters.ContainsKey("RateSplitDateTime") Then dtRateSplitDateTime = SerializationHelper.SerializationHelpers.Deserialize(Of DateTime)(Request.Parameters("RateSplitDateTime"))
            If Request.Parameters.ContainsKey("CurrentlyPaidParking") Then discCurrentlyPaidParking = SerializationHelper.SerializationHelpers.Deserialize(Of Decimal)(Request.Parameters("CurrentlyPaidParking"))
            ' Whether the PrepaidAmount key is present matters as much as its value. When present,
            ' it seeds decPrepaid and skips the room-charge lookup, the prepaid transaction sums,
            ' the prepaid tax and the transaction taxes below.
            If Request.Parameters.ContainsKey("PrepaidAmount") Then decPrepaid = SerializationHelper.SerializationHelpers.Deserialize(Of Decimal)(Request.Parameters("PrepaidAmount"))

            _log.Info("Checking is nothing.")
            ' The checks run in order: ticket, discounts, services, check-in time, paid time,
            ' rate. The first failure returns -2. Empty discount or service lists pass, and only
            ' Nothing is rejected.
            If oTI Is Nothing Then
                Response.Parameters.Clear()
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "TicketInformation not supplied."
                Response.ResultError = -2
                Return Response
            End If
            If lTDI Is Nothing Then
                Response.Parameters.Clear()
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "TicketDiscountInformation not supplied."
                Response.ResultError = -2
                Return Response
            End If
            If lTSI Is Nothing Then
                Response.Parameters.Clear()
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "TicketServiceInformation not supplied."
                Response.ResultError = -2
                Return Response
            End If
            If DBHelper.IsEmptyDotNetDateTime(oTI.CheckInDateTime) Then
                Response.Parameters.Clear()
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "Empty check in date/time."
                Response.ResultError = -2
                Return Response
            End If
            ' Paid time is required even when CalculateFromRequestDateTime later uses
            ' RequestDateTime as the end, and even in one-night mode, which overwrites it.
            If DBHelper.IsEmptyDotNetDateTime(oTI.PaidDateTime) Then
                Response.Parameters.Clear()
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "Empty paid date/time. 1"
                Response.ResultError = -2
                Return Response
            End If
            ' The rate is loaded by this ID further down, so a zero or negative ID is rejected
            ' before any data access.
            If oTI.RateID <= 0 Then
                Response.Parameters.Clear()
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "No rate."
                Response.ResultError = -2
                Return Response
            End If

            'get reservation_system
            _log.Info("Setting reservation_system.")
            ' A missing item leaves strReservationSystem empty, which never matches "PARKONECT",
            ' so the rate calculation is used.
            oItem = oConfig.GetConfigByKey("reservation_system", "", -1, conn, strConnectionString)
            If oItem IsNot Nothing Then
                strReservationSystem = oItem.ConfigValue
            End If

            'check whether tax brackets used for the custom provider.
            _log.Info("Setting request_usetaxbrackets.")
            ' Each of these flags is True only when the value equals "TRUE" ignoring case, such as
            ' "true" or "True". Values like "1" or "yes", or a missing item, give False. The
            ' fields are set again on every call.
            oItem = oConfig.GetConfigByKey("request_usetaxbrackets", "False", -1, conn, strConnectionString)
            If oItem IsNot Nothing Then
                If oItem.ConfigValue.ToUpper.Equals("TRUE") Then
                    _RateCalc_UseTaxBrackets = True
                Else
                    _RateCalc_UseTaxBrackets = False
                End If
            Else
                _RateCalc_UseTaxBrackets = False
            End If

            'check whether seconds are taken into account when calculating fees
            oItem = oConfig.GetConfigByKey("request_removesecondsintimesforfeecalculation", "False", -1, conn, strConnectionString)
            If oItem IsNot Nothing Then
                If oItem.ConfigValue.ToUpper.Equals("TRUE") Then
                    _RateCalc_RemoveSecondsInTimesForFeeCalculation = True
                Else
                    _RateCalc_RemoveSecondsInTimesForFeeCalculation = False
                End If
            Else
                _RateCalc_RemoveSecondsInTimesForFeeCalculation = False
            End If

            'check whether a start time for days is used when calculating the length of the days
            oItem = oConfig.GetConfigByKey("request_useratedaystarttime", "False", -1, conn, strConnectionString)
            If oItem IsNot Nothing Then
                If oItem.ConfigValue.ToUpper.Equals("TRUE") Then
                    _RateCalc_UseRateDayStartTime = True
                Else
                    _RateCalc_UseRateDayStartTime = False
                End If
            Else
                _RateCalc_UseRateDayStartTime = False
            End If

            'if used, get the time
            If _RateCalc_UseRateDayStartTime Then
                ' The value is parsed and stored as 24-hour "HH:mm", so "9:30 pm" becomes "21:30".
                ' An empty or unparseable value turns the day-start feature off instead of failing
                ' the call.
                oItem = oConfig.GetConfigByKey("request_ratedaystarttime", "12:00 AM", -1, conn, strConnectionString)
                If oItem IsNot Nothing AndAlso Not String.IsNullOrEmpty(oItem.ConfigValue) Then
                    Try
                        Dim dTmp As DateTime = DateTime.Parse(oItem.ConfigValue.ToUpper)
                        _RateCalc_RateDayStartTime = dTmp.ToString("HH:mm")
                    Catch ex As Exception
                        _RateCalc_UseRateDayStartTime = False
                    End Try
                Else
                    _RateCalc_UseRateDayStartTime = False
                End If
            End If

            If Not bGetOneNightFee Then
                _log.Info("Not bGetOneNightFe.")
                Dim oPostD As New CVPS_DAL.RatesHandler.PostingDAL
                If (Not Request.Parameters.ContainsKey("PrepaidAmount")) Then
                    ' Room charges come from hotel postings for the original ticket up to the paid
                    ' time. When the caller supplies PrepaidAmount, no room charges are deducted.
                    pF.TotalRoomCharges = oPostD.GetHotelPostingAmount(oTI.OriginalTicketNumber, oTI.PaidDateTime, strConnectionString, conn)
                Else
                    pF.TotalRoomCharges = 0D
                End If
                oPostD = Nothing
            Else
                _log.Info("Else Not bGetOneNightFe.")
                ' In one-night mode the ticket is forced to room-charge payment, room charges are
                ' zero, and the paid time becomes one minute after check-in, so a 10:00 check-in
                ' is priced to 10:01. The ticket object itself is changed and is the same one used
                ' as _RateCalc_Ticket below.
                oTI.PaymentMethodID = Enums.PaymentMethods.RoomCharge
                pF.TotalRoomCharges = 0
                oTI.PaidDateTime = oTI.CheckInDateTime.AddMinutes(1)
            End If

            If (Not Request.Parameters.ContainsKey("PrepaidAmount")) Then
                'get all prepaid items
                _log.Info("PrepaidAmount")
                ' decPrepaid starts at 0 here and adds prepaid amounts of six payment kinds, each
                ' up to the paid time.
                Dim CashTrans As New CVPS_DAL.ParkingHandler.CashTransactionDAL
                Dim CCTrans As New CVPS_DAL.ParkingHandler.CreditCardTransactionDAL
                Dim PlayerTrans As New CVPS_DAL.ParkingHandler.PlayerCardTransactionDAL
                Dim MobileTrans As New CVPS_DAL.ParkingHandler.MobilePaymentTransactionDAL
                Dim EftposTrans As New CVPS_DAL.ParkingHandler.EftposTransactionDAL
                Dim CompTrans As New CVPS_DAL.ParkingHandler.CompTransactionDAL

                Try
                    ' If one lookup throws, the amounts already added are kept, the rest are
                    ' skipped, and the calculation continues with that partial sum.
                    decPrepaid += CashTrans.GetPrepaidCashAmount(oTI.OriginalTicketNumber, oTI.PaidDateTime, strConnectionString, conn)
                    decPrepaid += CCTrans.GetPrepaidCreditCardAmount(oTI.OriginalTicketNumber, oTI.PaidDateTime, strConnectionString, conn)
                    decPrepaid += PlayerTrans.GetPrepaidPlayerCardAmount(oTI.OriginalTicketNumber, oTI.PaidDateTime, strConnectionString, conn)
                    decPrepaid += MobileTrans.GetPrepaidMobilePaymentAmount(oTI.OriginalTicketNumber, oTI.PaidDateTime, strConnectionString, conn)
                    decPrepaid += EftposTrans.GetPrepaidEftposAmount(oTI.OriginalTicketNumber, oTI.PaidDateTime, strConnectionString, conn)
                    decPrepaid += CompTrans.GetPrepaidCompAmount(oTI.OriginalTicketNumber, oTI.PaidDateTime, strConnectionString, conn)
                Catch ex As Exception
                    _log.Error(String.Format("An error ocurred (getting prepaid amounts) on method {0}, RatesProcessor. Message: {1}", "CalculateTicketParkingFee", ex.ToString), ex)
                Finally
                    CashTrans = Nothing
                    CCTrans = Nothing
                    PlayerTrans = Nothing
                    MobileTrans = Nothing
                    EftposTrans = Nothing
                End Try
            End If

            'Get totals.
            _log.Info("1.......")
            ' TotalPrepaid is fixed here and is later subtracted in full from TotalFee.
            pF.TotalPrepaid = decPrepaid

            _RateCalc_DAL = New CVPS_DAL.RatesHandler.RatesDAL
            ' Index 0 takes the first rate returned, so an empty result throws and ends in the
            ' outer Catch.
            _RateCalc_Rate = _RateCalc_DAL.RetrieveRates(oTI.RateID, strConnectionString, "NORMAL", conn)(0)
            _RateCalc_Ticket = oTI
            _RateCalc_ParkStart = oTI.CheckInDateTime
            ' Trimming seconds turns 10:15:42 into 10:15:00. It is done for both start and end, so
            ' ParkTime is in whole minutes.
            If _RateCalc_RemoveSecondsInTimesForFeeCalculation Then _RateCalc_ParkStart = New DateTime(_RateCalc_ParkStart.Year, _RateCalc_ParkStart.Month, _RateCalc_ParkStart.Day, _RateCalc_ParkStart.Hour, _RateCalc_ParkStart.Minute, 0)
            If Not bCalculateFromRequestDateTime Then
                _RateCalc_ParkEnd = oTI.PaidDateTime
            Else
                _RateCalc_ParkEnd = oTI.RequestDateTime
            End If

            If _RateCalc_RemoveSecondsInTimesForFeeCalculation Then _RateCalc_ParkEnd = New DateTime(_RateCalc_ParkEnd.Year, _RateCalc_ParkEnd.Month, _RateCalc_ParkEnd.Day, _RateCalc_ParkEnd.Hour, _RateCalc_ParkEnd.Minute, 0)
            _RateCalc_ParkTime = _RateCalc_ParkEnd - _RateCalc_ParkStart
            ' These fields are reset so that no value from an earlier call on this instance
            ' carries into this one.
            _RateCalc_HoursOff = 0
            _RateCalc_NumSchedules = GetNumberOfSchedules(_RateCalc_ParkStart, _RateCalc_ParkEnd, iCustomProviderID, bUseCalendarRates, bUseHybridRates)
            _RateCalc_BasePaidDays = 0
            _RateCalc_PaidDays = 0
            _RateCalc_FreeDays = 0
            _RateCalc_DailyFeeAmount = 0
            _RateCalc_TaxesIncludedInFee = False
            _RateCalc_MaxMinutes = 0

            _log.Info("2.......")

            pF.RateID = _RateCalc_Ticket.RateID
            pF.ParkonectFee = Nothing

            ' For Parkonect with a supplied ParkonectFee, the fee is the sum of four parts with no
            ' rate calculation and no surcharge: 20 + 5 + 3 + 2 = 30. The "PARKONECT" match
            ' ignores case.
            If strReservationSystem.ToUpper = "PARKONECT" AndAlso oParkonectFee IsNot Nothing Then
                pF.ParkingFee = oParkonectFee.GrossTicketAmount + oParkonectFee.RebillValue + oParkonectFee.EarlyEntryFee + oParkonectFee.OverageFee
                pF.ParkonectFee = oParkonectFee
                _log.Info("3.......")
            Else
                _log.Info("4.......")
                ' Calendar or hybrid rates are priced with CalculateFeeFromCalendarRate, and all
                ' other cases with CalculateFeeFromRate. Both branches handle the rate split the
                ' same way.
                If bUseCalendarRates Or bUseHybridRates Then
                    ' Rate split: check-in to one second before the split is priced on the
                    ' original rate, and the split to the end on the current rate. For example,
                    ' check-in 08:00, split 12:00 and paid 15:00 give 08:00–11:59:59 and
                    ' 12:00–15:00. The surcharge is added once, to the first part.
                    If _RateCalc_Rate.UseOriginalRateBeforeSwitch And iOriginalRateID <> 0 And dtRateSplitDateTime > DateTime.MinValue Then
                        _RateCalc_Rate = _RateCalc_DAL.RetrieveRates(iOriginalRateID, strConnectionString, "NORMAL", conn)(0)
                        _RateCalc_ParkEnd = dtRateSplitDateTime.AddSeconds(-1)
                        If _RateCalc_RemoveSecondsInTimesForFeeCalculation Then _RateCalc_ParkEnd = New DateTime(_RateCalc_ParkEnd.Year, _RateCalc_ParkEnd.Month, _RateCalc_ParkEnd.Day, _RateCalc_ParkEnd.Hour, _RateCalc_ParkEnd.Minute, 0)
                        _RateCalc_ParkTime = _RateCalc_ParkEnd - _RateCalc_ParkStart
                        _RateCalc_NumSchedules = GetNumberOfSchedules(_RateCalc_ParkStart, _RateCalc_ParkEnd, iCustomProviderID, bUseCalendarRates, bUseHybridRates)
                        pF.ParkingFee = CalculateFeeFromCalendarRate(strConnectionString, conn) + decSurcharge
                        _RateCalc_Rate = _RateCalc_DAL.RetrieveRates(oTI.RateID, strConnectionString, "NORMAL", conn)(0)
                        _RateCalc_ParkStart = dtRateSplitDateTime
                        If _RateCalc_RemoveSecondsInTimesForFeeCalculation Then _RateCalc_ParkStart = New DateTime(_RateCalc_ParkStart.Year, _RateCalc_ParkStart.Month, _RateCalc_ParkStart.Day, _RateCalc_ParkStart.Hour, _RateCalc_ParkStart.Minute, 0)
                        If Not bCalculateFromRequestDateTime Then
                            _RateCalc_ParkEnd = oTI.PaidDateTime
                        Else
                            _RateCalc_ParkEnd = oTI.RequestDateTime
                        End If
                        If _RateCalc_RemoveSecondsInTimesForFeeCalculation Then _RateCalc_ParkEnd = New DateTime(_RateCalc_ParkEnd.Year, _RateCalc_ParkEnd.Month, _RateCalc_ParkEnd.Day, _RateCalc_ParkEnd.Hour, _RateCalc_ParkEnd.Minute, 0)
                        _RateCalc_ParkTime = _RateCalc_ParkEnd - _RateCalc_ParkStart
                        _RateCalc_NumSchedules = GetNumberOfSchedules(_RateCalc_ParkStart, _RateCalc_ParkEnd, iCustomProviderID, bUseCalendarRates, bUseHybridRates)
                        pF.ParkingFee +=
                            CalculateFeeFromCalendarRate(strConnectionString, conn)
                        ' After the second part, the start goes back to check-in while the end and
                        ' the current rate stay. ParkTime and NumSchedules then cover the whole
                        ' stay for the steps that follow.
                        _RateCalc_ParkStart = oTI.CheckInDateTime
                        If _RateCalc_RemoveSecondsInTimesForFeeCalculation Then _RateCalc_ParkStart = New DateTime(_RateCalc_ParkStart.Year, _RateCalc_ParkStart.Month, _RateCalc_ParkStart.Day, _RateCalc_ParkStart.Hour, _RateCalc_ParkStart.Minute, 0)
                        _RateCalc_ParkTime = _RateCalc_ParkEnd - _RateCalc_ParkStart
                        _RateCalc_NumSchedules = GetNumberOfSchedules(_RateCalc_ParkStart, _RateCalc_ParkEnd, iCustomProviderID, bUseCalendarRates, bUseHybridRates)
                    Else
                        pF.ParkingFee = CalculateFeeFromCalendarRate(strConnectionString, conn) + decSurcharge
                    End If
                    'check if special step rate
                    Try
                        ' A special fee applies only for custom provider 1, when CustomField6 has
                        ' "/" as its second or third character. If ParkingCustom is Nothing or the
                        ' date does not parse, the empty Catch keeps the calendar fee.
                        If iCustomProviderID = 1 AndAlso
                        Not String.IsNullOrEmpty(oTI.ParkingCustom.CustomField6) AndAlso
                        (Mid(oTI.ParkingCustom.CustomField6, 2, 1) = "/" Or Mid(oTI.ParkingCustom.CustomField6, 3, 1) = "/") Then 'casino_name;valid_thru_date;workflow (d/dd/yyyy or dd/dd/yyyy)
                            'check valid through date
                            Dim strDate As String = ""
                            If Mid(oTI.ParkingCustom.CustomField6, 2, 1) = "/" Then
                                ' A one-digit day gets a leading zero, so nine characters become
                                ' the ten that "dd/MM/yyyy" needs.
                                strDate = "0" & Mid(oTI.ParkingCustom.CustomField6, 1, 9)
                            Else
                                strDate = Mid(oTI.ParkingCustom.CustomField6, 1, 10)
                            End If
                            Dim oDT As DateTime = DateTime.ParseExact(strDate, "dd/MM/yyyy", Nothing)
                            ' If the valid-through date is on or after the end date and
                            ' CustomField0 is positive, CustomField0 replaces the whole fee,
                            ' surcharge included.
                            If oDT.Date >= _RateCalc_ParkEnd.Date Then
                                If oTI.ParkingCustom.CustomField0 > 0D Then
                                    pF.ParkingFee = oTI.ParkingCustom.CustomField0
                                End If
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                Else
                    _log.Info("5.......")
                    ' This is the same two-part split as the calendar branch above, priced with
                    ' CalculateFeeFromRate.
                    If _RateCalc_Rate.UseOriginalRateBeforeSwitch And iOriginalRateID <> 0 And dtRateSplitDateTime > DateTime.MinValue Then
                        _RateCalc_Rate = _RateCalc_DAL.RetrieveRates(iOriginalRateID, strConnectionString, "NORMAL", conn)(0)
                        _RateCalc_ParkEnd = dtRateSplitDateTime.AddSeconds(-1)
                        If _RateCalc_RemoveSecondsInTimesForFeeCalculation Then _RateCalc_ParkEnd = New DateTime(_RateCalc_ParkEnd.Year, _RateCalc_ParkEnd.Month, _RateCalc_ParkEnd.Day, _RateCalc_ParkEnd.Hour, _RateCalc_ParkEnd.Minute, 0)
                        _RateCalc_ParkTime = _RateCalc_ParkEnd - _RateCalc_ParkStart
                        _RateCalc_NumSchedules = GetNumberOfSchedules(_RateCalc_ParkStart, _RateCalc_ParkEnd, iCustomProviderID, bUseCalendarRates, bUseHybridRates)
                        pF.ParkingFee = CalculateFeeFromRate(, strConnectionString, conn) + decSurcharge
                        _RateCalc_Rate = _RateCalc_DAL.RetrieveRates(oTI.RateID, strConnectionString, "NORMAL", conn)(0)
                        _RateCalc_ParkStart = dtRateSplitDateTime
                        If _RateCalc_RemoveSecondsInTimesForFeeCalculation Then _RateCalc_ParkStart = New DateTime(_RateCalc_ParkStart.Year, _RateCalc_ParkStart.Month, _RateCalc_ParkStart.Day, _RateCalc_ParkStart.Hour, _RateCalc_ParkStart.Minute, 0)
                        If Not bCalculateFromRequestDateTime Then
                            _RateCalc_ParkEnd = oTI.PaidDateTime
                        Else
                            _RateCalc_ParkEnd = oTI.RequestDateTime
                        End If
                        If _RateCalc_RemoveSecondsInTimesForFeeCalculation Then _RateCalc_ParkEnd = New DateTime(_RateCalc_ParkEnd.Year, _RateCalc_ParkEnd.Month, _RateCalc_ParkEnd.Day, _RateCalc_ParkEnd.Hour, _RateCalc_ParkEnd.Minute, 0)
                        _RateCalc_ParkTime = _RateCalc_ParkEnd - _RateCalc_ParkStart
                        _RateCalc_NumSchedules = GetNumberOfSchedules(_RateCalc_ParkStart, _RateCalc_ParkEnd, iCustomProviderID, bUseCalendarRates, bUseHybridRates)
                        pF.ParkingFee += _
                            CalculateFeeFromRate(, strConnectionString, conn)
                        _RateCalc_ParkStart = oTI.CheckInDateTime
                        If _RateCalc_RemoveSecondsInTimesForFeeCalculation Then _RateCalc_ParkStart = New DateTime(_RateCalc_ParkStart.Year, _RateCalc_ParkStart.Month, _RateCalc_ParkStart.Day, _RateCalc_ParkStart.Hour, _RateCalc_ParkStart.Minute, 0)
                        _RateCalc_ParkTime = _RateCalc_ParkEnd - _RateCalc_ParkStart
                        _RateCalc_NumSchedules = GetNumberOfSchedules(_RateCalc_ParkStart, _RateCalc_ParkEnd, iCustomProviderID, bUseCalendarRates, bUseHybridRates)
                    Else
                        pF.ParkingFee = CalculateFeeFromRate(, strConnectionString, conn) + decSurcharge
                    End If
                    If bGetBilledAmount Then
                        ' The billed amount exists only on this regular-rate path. It uses the
                        ' _RateCalc_ state as it stands, which after a split covers the whole stay
                        ' on the current rate.
                        pF.TotalBilled = CalculateFeeFromRate(True, strConnectionString, conn) + decSurcharge
                    End If
                End If
            End If

            _log.Info("6.......")
            ' Parking already paid is subtracted with a floor of zero. A fee of 30 with 12 paid
            ' gives 18, and with 40 paid it gives 0.
            If discCurrentlyPaidParking <= pF.ParkingFee Then
                pF.ParkingFee -= discCurrentlyPaidParking
            Else
                pF.ParkingFee = 0D
            End If

            _log.Info("7.......")


            'base parking fee is amount before any discounts
            pF.BaseParkingFee = pF.ParkingFee

            ' This replaces the RateID set earlier with the rate loaded for the ticket, which
            ' after a split is again the current rate. BaseParkingFee was taken just before this,
            ' so it is the fee before services, party, minimum charge and discounts.
            pF.RateID = _RateCalc_Rate.RateID
            ApplyServices(pF, lTSI)
            pF.Services = lTSI
            ApplyParty(pF, oTI.PartyID, strConnectionString, conn)

            _log.Info("8.......")

            ' The minimum charge is applied after services and party but before discounts. A
            ' minimum of 10 lifts a fee of 6 to 10.
            If _RateCalc_Rate.MinimumCharge > 0 And pF.ParkingFee < _RateCalc_Rate.MinimumCharge Then pF.ParkingFee = _RateCalc_Rate.MinimumCharge

            If Not Request.Parameters.ContainsKey("PrepaidAmount") Then
                ' The prepaid tax is needed by ApplyDiscounts and by the PaidUntil arithmetic for
                ' day users below. It stays 0 when PrepaidAmount is supplied.
                decTaxPrepaid = GetPrepaidTaxAmount(pF, oTI, strConnectionString, conn)
            End If


            ' Paid days are saved before ApplyDiscounts, and whatever it leaves in
            ' _RateCalc_PaidDays is replaced by this value afterward.
            _RateCalc_BasePaidDays = _RateCalc_PaidDays

            _log.Info("9.......")

            ' Discounts work on the fee after the minimum charge. The discount list is stored on
            ' the result only after ApplyDiscounts has had it.
            ApplyDiscounts(pF, lTDI, pF.ParkingFee, decTaxPrepaid, bGetBilledAmount, bCalculateFromRequestDateTime, bFullDiscountWithEnoughValidations, strConnectionString, conn)
            pF.Discounts = lTDI

            _RateCalc_PaidDays = _RateCalc_BasePaidDays '30Jun2014

            ' Free days are capped at the paid days and then subtracted. With 5 paid and 2 free
            ' the result is 3 paid and 2 free. With 2 paid and 5 free it is 0 paid and 2 free.
            If _RateCalc_FreeDays >= _RateCalc_PaidDays Then
                _RateCalc_FreeDays = _RateCalc_PaidDays
                _RateCalc_PaidDays = 0
            Else
                _RateCalc_PaidDays -= _RateCalc_FreeDays
            End If

            'added 13Nov2011 - if all fees for stay are discounted - then not taxes should be charged for available parking days
            If pF.ParkingFee = 0D Then
                ' When the fee is fully discounted, all remaining paid days become free, so
                ' CalculateTaxes gets zero paid days.
                _RateCalc_FreeDays = _RateCalc_PaidDays
                _RateCalc_PaidDays = 0
            End If

            _log.Info("10.......")

            pF.TotalPlayerCardCharges = oTI.PlayerCardAmount

            'added Dec09
            If Not String.IsNullOrEmpty(_SkiDataAPIUrl) And Not String.IsNullOrEmpty(_ParcsTicketNumber) Then
                ' The outstanding amount is added only when both values are non-empty, and before
                ' CalculateTaxes, so the fee passed to it includes this amount.
                pF.ParkingFee += RetrieveOutstandingAmountSkiData(_ParcsTicketNumber)
            End If

            'default
            CalculateTaxes(pF, _RateCalc_Rate, pF.ParkingFee, lTDI, lTSI, _RateCalc_Ticket.PaymentMethodID, iCustomProviderID, strCustomLocation, _RateCalc_PaidDays, strConnectionString, conn)

            'default
            If Not bGetOneNightFee Then
                If (Not Request.Parameters.ContainsKey("PrepaidAmount")) Then
                    ' Transaction taxes are computed only in normal mode without PrepaidAmount. In
                    ' one-night mode each entry of pF.Taxes is added to TransactionTaxes instead.
                    CalculateTransactionTaxes(pF, oTI, strConnectionString, conn)
                End If
            Else
                If pF.Taxes IsNot Nothing Then
                    For Each oTax As CVPS_Objects.TicketTaxesInformation In pF.Taxes
                        pF.TransactionTaxes.Add(oTax)
                    Next
                End If
            End If

            _log.Info("11.......")

            ' As an example: 30 parking + 3 tax + 5 services − 10 discounts − 0 room − 0 hosted −
            ' 8 prepaid + 2 tip = 22.
            pF.TotalFee = pF.ParkingFee + pF.TotalTax + pF.TotalServices _
                - pF.TotalDiscounts - pF.TotalRoomCharges - pF.HostedPartyAmount _
                - pF.TotalPrepaid + oTI.TipAmount

            ' A negative total, for example from overpayment, is shown as zero.
            If pF.TotalFee < 0 Then pF.TotalFee = 0D

            pF.PaidDays = _RateCalc_PaidDays
            pF.FreeDays = _RateCalc_FreeDays

            _log.Info("12.......")
            If oTI.SystemGuestTypeID = CVPS_Objects.SystemGuestTypes.DayUser Then
                ''added 01Aug2009 - PaidUntil change
                If pF.TotalFee = 0D Then
                    ' For a day user with nothing left to pay, PaidUntil starts at
                    ' _RateCalc_PaidUntilDate. When some fee remains after discounts, the extra
                    ' prepaid days beyond PaidDays are added. With 50 prepaid, a daily amount of
                    ' 20 and taxes included, the result rounds away from zero from 2.5 to 3, which
                    ' is more than 2 paid days, so 1 day is added.
                    pF.PaidUntil = _RateCalc_PaidUntilDate
                    If pF.ParkingFee - pF.TotalDiscounts > 0 Then
                        If _RateCalc_DailyFeeAmount > 0D Then
                            If _RateCalc_TaxesIncludedInFee Then
                                If Math.Round(decPrepaid / _RateCalc_DailyFeeAmount, 0, MidpointRounding.AwayFromZero) > pF.PaidDays Then
                                    pF.PaidUntil = pF.PaidUntil.AddDays(Math.Round(decPrepaid / _RateCalc_DailyFeeAmount, 0, MidpointRounding.AwayFromZero) - pF.PaidDays)
                                End If
                            Else
                                ' When taxes are not included in the daily amount, the prepaid tax
                                ' is taken out of the prepaid amount before dividing.
                                If Math.Round((decPrepaid - decTaxPrepaid) / _RateCalc_DailyFeeAmount, 0, MidpointRounding.AwayFromZero) > pF.PaidDays Then
                                    pF.PaidUntil = pF.PaidUntil.AddDays(Math.Round((decPrepaid - decTaxPrepaid) / _RateCalc_DailyFeeAmount, 0, MidpointRounding.AwayFromZero) - pF.PaidDays)
                                End If
                            End If
                        Else
                            ' With no daily amount the day count cannot be derived, so the end of
                            ' the priced stay is used.
                            pF.PaidUntil = _RateCalc_ParkEnd
                        End If
                    End If
                Else
                    _log.Info(String.Format("Prepaid amount = {0}", decPrepaid.ToString))
                    ''added 01Aug2009 - PaidUntil change
                    If _RateCalc_DailyFeeAmount > 0D Then
                        If _RateCalc_TaxesIncludedInFee Then
                            ' When money is still owed, PaidUntil moves back by the unpaid days,
                            ' rounded up. With a fee of 45, 10 prepaid and 20 a day, ceiling of
                            ' 1.75 is 2, so it moves back 2 days.
                            pF.PaidUntil = _RateCalc_PaidUntilDate.AddDays(-1 * Math.Ceiling((pF.ParkingFee - decPrepaid) / _RateCalc_DailyFeeAmount))
                        Else
                            pF.PaidUntil = _RateCalc_PaidUntilDate.AddDays(-1 * Math.Ceiling((pF.ParkingFee - decPrepaid - decTaxPrepaid) / _RateCalc_DailyFeeAmount))
                        End If
                    Else
                        pF.PaidUntil = _RateCalc_ParkEnd
                    End If

                End If
            Else
                'added 11OCT2014
                If oTI.SystemGuestTypeID = CVPS_Objects.SystemGuestTypes.ContractParker Then
                    Try
                        Dim oDAL As New CVPS_DAL.ValetHandler.ContractParkerDAL
                        Dim oCParker As CVPS_Objects.ContractParker = _
                            oDAL.RetrieveContractParker(0, "", oTI.VIPNumber, strConnectionString, conn)
                        oDAL = Nothing
                        If oCParker IsNot Nothing Then
                            pF.PaidUntil = oCParker.ValidThroughDate
                        Else
                            pF.PaidUntil = _RateCalc_ParkEnd
                        End If
                    Catch ex As Exception
                        _log.Error("Error retrieving contract parker valid through date. ", ex)
                        pF.PaidUntil = _RateCalc_ParkEnd
                    End Try
                Else
                    pF.PaidUntil = _RateCalc_ParkEnd
                End If
            End If

            _log.Info("13.......")

            ' The result is always the ParkingFee object in ResultsObject, never serialized into
            ' Results.
            Response.ResultsObject = pF
            Response.MethodProcessed = Request.Method
            Response.Message = String.Empty
            Response.ResultError = CVPS_Objects.ErrorCodes.Success
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor. Message: {1}", "CalculateTicketParkingFee", ex.ToString), ex)
            Response.Results = Nothing
            Response.MethodProcessed = Request.Method
            ' The full exception text, stack trace included, goes into Message as well as the log.
            Response.Message = String.Format("An error ocurred on method CalculateTicketParkingFee, RatesProcessor.  Message: {0}", ex.ToString)
            Response.ResultError = CVPS_Objects.ErrorCodes.Failure_Unhandled
        End Try
        Return Response
    End Function
End Class

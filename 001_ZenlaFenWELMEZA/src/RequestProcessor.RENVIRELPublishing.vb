' Builds and sends a parking transaction to an external transaction publishing web service, and
' separately counts overnight days from rate schedules. PushTransactionToRENVIREL reads the
' service URL and property ID from system configuration and loads the cashier record for the
' transaction. It then maps that record and the ticket into the service's request contracts,
' publishes them, and writes the outcome back through PushDAL. The last argument of that
' write-back marks whether the push is settled or must be picked up again by a later sync.
' CalculateOvernightDays chooses weekday or weekend rate schedules by day of week and checks times
' against their overnight entry and exit limits. Both methods log exceptions and return a value
' instead of throwing.
Imports CommonUtilities
Imports CommonUtilities.Enums
Imports ZenlaFen.CVPS_DAL.EmployeesHandler
Imports ZenlaFen.CVPS_DAL.ICDataFlowHandler
Imports ZenlaFen.CVPS_DAL.RatesHandler
Imports ZenlaFen.CVPS_DAL.SystemHandler
Imports ZenlaFen.CVPS_Objects
Imports System.Reflection

Partial Public Class RequestProcessor

    ''' <summary>
    ''' Counts billable overnight days between dStart and dEnd. The base count is the number of
    ''' calendar-date changes. One more day is added when the stay starts before the schedule's
    ''' overnight entry time, and one more when it ends after the overnight exit time. Monday to
    ''' Friday schedule IDs come from oRate, and Saturday and Sunday IDs come from oRateWeekend.
    ''' </summary>
    Private Function CalculateOvernightDays(dStart As Date, dEnd As Date, oRate As Rate, oRateWeekend As Rate) As Integer

        Dim iOvernightDays = 0
        Dim rDao As New RatesDAL()

        Try
            ' All schedules are loaded once, and both lookups below search this same list.
            Dim rSch = rDao.RetrieveRateSchedules()
            Dim dr As Integer
            Dim matchEndDate As Date

            ' The day used for the first schedule is normally the day after dStart, one second
            ' before the 24-hour mark. Example: start Mon 20:00 and end Wed 09:00 gives Tue
            ' 19:59:59, so Tuesday's schedule is used. If the stay is shorter than 24 hours,
            ' dEnd's own day is used instead.
            If dStart.AddDays(1) > dEnd Then
                matchEndDate = dEnd
            Else
                matchEndDate = dStart.AddDays(1).AddSeconds(-1)
            End If

            Select Case matchEndDate.DayOfWeek
                Case DayOfWeek.Sunday : dr = oRateWeekend.SundayRateScheduleID
                Case DayOfWeek.Monday : dr = oRate.MondayRateScheduleID
                Case DayOfWeek.Tuesday : dr = oRate.TuesdayRateScheduleID
                Case DayOfWeek.Wednesday : dr = oRate.WednesdayRateScheduleID
                Case DayOfWeek.Thursday : dr = oRate.ThursdayRateScheduleID
                Case DayOfWeek.Friday : dr = oRate.FridayRateScheduleID
                Case DayOfWeek.Saturday : dr = oRateWeekend.SaturdayRateScheduleID
            End Select

            ' First throws when no schedule has this ID. The Catch then returns 0, because the
            ' count has not yet been set.
            Dim rs1 As RateSchedule = (From rs As RateSchedule In rSch Where rs.RateScheduleID.Equals(dr)).First()

            If dStart.Date <> dEnd.Date Then

                ' Counts date changes only, ignoring time of day, so Mon 20:00 to Wed 09:00 gives
                ' 2. If the second lookup below throws, this value is what gets returned.
                iOvernightDays = DateDiff(DateInterval.Day, dStart.Date, dEnd.Date)

                'Fix for CVPS-1422, Add an additional day when it run when is outside the Ovenight Entry/Exit
                'Saturday, September 10, 2016
                Dim rs2 As RateSchedule = Nothing

                Dim dr2 As Integer

                ' The exit check uses the schedule for dEnd's own weekday, which can differ from
                ' the schedule used for the entry check.
                Select Case dEnd.DayOfWeek
                    Case DayOfWeek.Sunday : dr2 = oRateWeekend.SundayRateScheduleID
                    Case DayOfWeek.Monday : dr2 = oRate.MondayRateScheduleID
                    Case DayOfWeek.Tuesday : dr2 = oRate.TuesdayRateScheduleID
                    Case DayOfWeek.Wednesday : dr2 = oRate.WednesdayRateScheduleID
                    Case DayOfWeek.Thursday : dr2 = oRate.ThursdayRateScheduleID
                    Case DayOfWeek.Friday : dr2 = oRate.FridayRateScheduleID
                    Case DayOfWeek.Saturday : dr2 = oRateWeekend.SaturdayRateScheduleID
                End Select

                ' The checks that follow compare "HH:mm" text of the start and end times with the
                ' schedule limits. Example with the stay above, an entry-after of 22:00 and an
                ' exit-before of 06:00: "20:00" is earlier than 22:00, which adds 1; "09:00" is
                ' later than 06:00, which adds another. The result is 4.
                rs2 = (From rs As RateSchedule In rSch Where rs.RateScheduleID.Equals(dr2)).First()

                'End of Fix for CVPS-1422

                If dStart.ToString("HH:mm") < rs1.OvernightEntryAfter Then iOvernightDays = iOvernightDays + 1
                'Used as NOT Inclusive actually
                If dEnd.ToString("HH:mm") > rs2.OvernightExitBefore Then iOvernightDays = iOvernightDays + 1
            Else
                ' A stay within one calendar date counts as 1 day. It becomes 2 only when it both
                ' starts before entry-after and ends after exit-before, both measured against the
                ' same schedule.
                iOvernightDays = 1
                If dStart.ToString("HH:mm") < rs1.OvernightEntryAfter And dEnd.ToString("HH:mm") > rs1.OvernightExitBefore Then iOvernightDays = iOvernightDays + 1
            End If

        Catch ex As Exception
            ' On any failure, the count reached so far is returned instead of an error, so callers
            ' cannot tell a failure from a short stay.
            _log.Error("Error calculating the overnight days (Chicago)", ex)
        Finally
            rDao = Nothing
        End Try

        Return iOvernightDays

    End Function

    ''' <summary>
    ''' Returns the service's IsSuccess, or True when no service URL is configured. It returns False
    ''' when the cashier record is missing or an exception occurs before the publish call.
    ''' ResultMessage is written only when the service reports a failure. conn is passed to every
    ''' data-access call, so all lookups and updates run on the caller's connection when one is
    ''' given.
    ''' </summary>
    Public Function PushTransactionToRENVIREL(ByVal ticket As TicketInformation, ByVal TransactionID As Long, PaymentMethodID As PaymentMethods, ByRef ResultMessage As String, Optional ByVal conn As SqlClient.SqlConnection = Nothing) As Boolean

        Dim tps = New TransactionPublishingService.TransactionPublishingService
        Dim TransactionRequest = New TransactionPublishingService.PublishTransactionRequest()
        Dim TransactionResponse = New TransactionPublishingService.PublishTransactionResponse()

        Dim locationArrival = New TransactionPublishingService.LocationContract()
        Dim locationRequest = New TransactionPublishingService.LocationContract()
        Dim employee = New TransactionPublishingService.EmployeeContract()
        Dim gtypeContract = New TransactionPublishingService.GuestTypeContract()
        Dim rateContract = New TransactionPublishingService.RateContract()

        Dim empdao = New EmployeesDAL()
        Dim employeeObj = New Employee
        Dim detList = New List(Of TransactionPublishingService.TransactionDetailContract)
        Dim cashierRecord As CashierReportRecord = Nothing
        Dim dao = New PushDAL()
        Dim rDao = New RatesDAL()
        Dim result As Boolean = False
        Dim syscfgdao = New ConfigSystemItemsDAL

        Dim sw As DateTime = DateTime.MinValue

        Dim swDBQuery As DateTime = DateTime.MinValue

        Try
            _log.Info($"Begining {MethodBase.GetCurrentMethod().ReflectedType.FullName} - {MethodBase.GetCurrentMethod().Name}")

            ' An empty URL means publishing is turned off. In that case the method reports success
            ' without querying or sending anything.
            tps.Url = syscfgdao.GetConfigByKey("icdataflow_TransactionPublishingService_url", String.Empty, -1, conn).ConfigValue

            If String.IsNullOrEmpty(tps.Url) Then
                _log.Info($"The icdataflow service url is empty. Skip the process.")
                result = True
                GoTo Finalize
            End If

            sw = Now
            cashierRecord = dao.RetrieveSingleTransactionToICDaflow(TransactionID, ticket.ParkingTransID, PaymentMethodID, conn)
            _log.Info($"Total Seconds RetrieveSingleTransactionToICDaflow: {DateDiff(DateInterval.Second, sw, Now)} secs")

            ' The configured value defaults to "0" when the key is absent. A negative value
            ' throws, and the outer Catch turns that into a False result.
            TransactionRequest.PropertyId = syscfgdao.GetConfigByKey("icdataflow_propertyid", "0", -1, conn).ConfigValue

            ' The service proxy sends a value-type member only when its matching Specified flag is
            ' True. Every such assignment below is therefore paired with its flag.
            TransactionRequest.PropertyIdSpecified = True
            _log.Info($"icdataflow_propertyid = {TransactionRequest.PropertyId}")

            If TransactionRequest.PropertyId < 0 Then
                Throw New Exception($"icdataflow_propertyid is not valid")
            End If

            If Not cashierRecord Is Nothing Then

                locationArrival.ExternalLocationIdSpecified = True
                locationArrival.Name = cashierRecord.ArrivalLocationID

                locationRequest.ExternalLocationIdSpecified = True
                locationRequest.Name = cashierRecord.RequestLocationID

                gtypeContract.Name = ticket.GuestTypeDesc
                gtypeContract.ExternalGuestTypeId = ticket.GuestTypeID
                gtypeContract.ExternalGuestTypeIdSpecified = True

                ' When no employee is found, an empty EmployeeContract is still attached to the
                ' transaction.
                employeeObj = empdao.RetrieveEmployee(cashierRecord.EmployeeID, conn)
                If Not employeeObj Is Nothing Then
                    employee.EmployeeNumber = employeeObj.EmployeeNumber
                    employee.ExternalEmployeeId = cashierRecord.EmployeeID
                    employee.ExternalEmployeeIdSpecified = True
                    employee.FirstName = employeeObj.FirstName
                    employee.LastName = employeeObj.LastName
                    employee.IsDeleted = employeeObj.Delete
                End If

                rateContract.ExternalRateId = ticket.RateID
                rateContract.Name = cashierRecord.RateDesc
                rateContract.ExternalRateIdSpecified = True

                TransactionRequest.Transaction = New TransactionPublishingService.TransactionContract

                TransactionRequest.Transaction.ArrivalLocation = locationArrival
                TransactionRequest.Transaction.RequestLocation = locationRequest
                TransactionRequest.Transaction.GuestType = gtypeContract
                TransactionRequest.Transaction.Employee = employee
                TransactionRequest.Transaction.Rate = rateContract

                _log.Info($"TransactionRequest.Transaction.ArrivalDateTime = {ticket.ArrivalDateTime.ToString()}")
                TransactionRequest.Transaction.ArrivalDateTime = ticket.ArrivalDateTime
                TransactionRequest.Transaction.ArrivalDateTimeSpecified = True

                TransactionRequest.Transaction.CardTypeId = CInt(cashierRecord.CardTypeID)
                TransactionRequest.Transaction.CardTypeIdSpecified = True

                TransactionRequest.Transaction.FreeDays = cashierRecord.FreeDays
                TransactionRequest.Transaction.FreeDaysSpecified = True

                TransactionRequest.Transaction.License = ticket.License

                TransactionRequest.Transaction.PaidDays = cashierRecord.PaidDays
                TransactionRequest.Transaction.PaidDaysSpecified = True

                If Not String.IsNullOrEmpty(cashierRecord.PostedDatetime) Then
                    ' PostedDatetime is read by position: characters 1-2 are the month, 4-5 the
                    ' day, 7-8 the hour and 10-11 the minute. The year comes from the arrival
                    ' date, because the text carries none.
                    Dim dtPostedDatetime As New DateTime(Year(ticket.ArrivalDateTime), Mid(cashierRecord.PostedDatetime, 1, 2),
                                          Mid(cashierRecord.PostedDatetime, 4, 2), Mid(cashierRecord.PostedDatetime, 7, 2),
                                          Mid(cashierRecord.PostedDatetime, 10, 2), 0)

                    ' This rolls the year forward across New Year. Example: arrival in December of
                    ' year Y with a posted month of 01 gives January of Y+1. Any other month
                    ' mismatch keeps the arrival year.
                    If dtPostedDatetime.Month <> ticket.ArrivalDateTime.Month And ticket.ArrivalDateTime.Month = 12 Then
                        dtPostedDatetime = dtPostedDatetime.AddYears(1)
                    End If

                    TransactionRequest.Transaction.PostedDateTime = dtPostedDatetime
                    TransactionRequest.Transaction.PostedDateTimeSpecified = True
                End If

                TransactionRequest.Transaction.PaymentMethodId = PaymentMethodID
                TransactionRequest.Transaction.PaymentMethodIdSpecified = True


                ' MinValue marks an unset time, and such times are left out of the request rather
                ' than sent.
                If ticket.RequestDateTime <> DateTime.MinValue Then
                    TransactionRequest.Transaction.RequestDateTime = ticket.RequestDateTime
                    TransactionRequest.Transaction.RequestDateTimeSpecified = True
                End If

                If ticket.PaidDateTime <> DateTime.MinValue Then
                    TransactionRequest.Transaction.PaidDateTime = ticket.PaidDateTime
                    TransactionRequest.Transaction.PaidDateTimeSpecified = True
                End If

                If Not String.IsNullOrEmpty(cashierRecord.RequestDateTime) Then
                    ' Uses the same position-based parsing and year rollover as the posted time,
                    ' this time filling TransactionDateTime.
                    Dim dtTransactionDateTime As New DateTime(Year(ticket.ArrivalDateTime), Mid(cashierRecord.RequestDateTime, 1, 2),
                                          Mid(cashierRecord.RequestDateTime, 4, 2), Mid(cashierRecord.RequestDateTime, 7, 2),
                                          Mid(cashierRecord.RequestDateTime, 10, 2), 0)

                    If dtTransactionDateTime.Month <> ticket.ArrivalDateTime.Month And ticket.ArrivalDateTime.Month = 12 Then
                        dtTransactionDateTime = dtTransactionDateTime.AddYears(1)
                    End If

                    TransactionRequest.Transaction.TransactionDateTime = dtTransactionDateTime
                    TransactionRequest.Transaction.TransactionDateTimeSpecified = True
                    _log.Info($"TransactionDateTime = {TransactionRequest.Transaction.TransactionDateTime.ToString()}")

                End If

                TransactionRequest.Transaction.ReferenceNumber = cashierRecord.ReferenceNumber
                TransactionRequest.Transaction.TicketNumber = ticket.TicketNumber
                TransactionRequest.Transaction.ExternalTransactionId = TransactionID
                TransactionRequest.Transaction.ExternalTransactionIdSpecified = True
                TransactionRequest.Transaction.ParkingTransId = ticket.ParkingTransID
                TransactionRequest.Transaction.ParkingTransIdSpecified = True

                ''Add Cashier Record for: Total Fee
                detList.Add(GenerateDetail(cashierRecord.TotalFee, TransactionPublishingService.DetailTypeEnum.TotalFee))

                detList.Add(GenerateDetail(cashierRecord.PrepaidParking, TransactionPublishingService.DetailTypeEnum.PrepaidParking))

                detList.Add(GenerateDetail(cashierRecord.TotalServices, TransactionPublishingService.DetailTypeEnum.TotalServices))

                detList.Add(GenerateDetail(cashierRecord.TotalDiscounts, TransactionPublishingService.DetailTypeEnum.TotalDiscounts))


                detList.Add(GenerateDetail(cashierRecord.TipAmount, TransactionPublishingService.DetailTypeEnum.TipAmount))

                detList.Add(GenerateDetail(cashierRecord.TotalBilled, TransactionPublishingService.DetailTypeEnum.TotalBilled))

                detList.Add(GenerateDetail(cashierRecord.Tax1Amount, TransactionPublishingService.DetailTypeEnum.Tax1Amount))
                detList.Add(GenerateDetail(cashierRecord.Tax2Amount, TransactionPublishingService.DetailTypeEnum.Tax2Amount))
                detList.Add(GenerateDetail(cashierRecord.Tax3Amount, TransactionPublishingService.DetailTypeEnum.Tax3Amount))
                detList.Add(GenerateDetail(cashierRecord.Tax4Amount, TransactionPublishingService.DetailTypeEnum.Tax4Amount))

                ' A negative TotalFee marks a void and is passed through unchanged as the parking
                ' fee. Otherwise the fee is reduced to parking alone. Example: total 50, tax 5,
                ' services 10, tip 2, surcharge 0, discounts 3, no prepaids gives 50 - 5 - 10 - 2
                ' + 3 = 36.
                If cashierRecord.TotalFee > -1 Then
                    'Calculate the value of the parking fee
                    cashierRecord.ParkingFee = cashierRecord.TotalFee - cashierRecord.Tax1Amount - cashierRecord.Tax2Amount _
                                                    - cashierRecord.Tax3Amount - cashierRecord.Tax4Amount - cashierRecord.TotalServices _
                                                    - cashierRecord.Surcharge - cashierRecord.TipAmount + (cashierRecord.TotalDiscounts + cashierRecord.PrepaidParking _
                                                    + cashierRecord.PrepaidServices)
                Else
                    'Calculate the value of the parking fee
                    cashierRecord.ParkingFee = cashierRecord.TotalFee
                End If
                ' The parking fee detail goes after the ten amounts above, so it is the eleventh
                ' detail, followed by any discount lines.
                detList.Add(GenerateDetail(cashierRecord.ParkingFee, TransactionPublishingService.DetailTypeEnum.ParkingFee))

                'Handle the discount
                If Not cashierRecord.Discounts Is Nothing AndAlso cashierRecord.Discounts.Count > 0 Then
                    ' Each discount becomes its own detail of type ParkingFee, carrying the
                    ' discount contract. If building one fails, it is logged and left out while
                    ' the rest continue.
                    For Each discount As DiscountRecord In cashierRecord.Discounts
                        Dim discountc = New TransactionPublishingService.DiscountContract()
                        Dim discountGroupc = New TransactionPublishingService.DiscountGroupContract()
                        Try

                            discountc.Name = discount.DiscountDesc
                            discountc.ExternalDiscountId = discount.DiscountID
                            discountc.ExternalDiscountIdSpecified = True

                            discountGroupc.Name = discount.DiscountGroupDesc
                            discountGroupc.ExternalDiscountGroupId = discount.DiscountGroupID
                            discountGroupc.ExternalDiscountGroupIdSpecified = True

                            discountc.DiscountGroup = discountGroupc

                            detList.Add(
                                GenerateDetail(discount.DiscountAmount, TransactionPublishingService.DetailTypeEnum.ParkingFee,
                                  discountc))


                        Catch ex As Exception
                            _log.Error($"{MethodBase.GetCurrentMethod().ReflectedType.FullName} - {MethodBase.GetCurrentMethod().Name}", ex)
                            discountc = Nothing
                            discountGroupc = Nothing
                        End Try

                    Next

                End If

                If Not detList Is Nothing Then
                    ' The array holds the eleven fixed details plus one per discount that was
                    ' added successfully.
                    TransactionRequest.Transaction.Details = detList.ToArray

                Else
                    _log.Info($"Details is nothing.")
                End If

                _log.Info($"Calling tps.PublishTransaction...")
                TransactionResponse = tps.PublishTransaction(TransactionRequest)
                ' result is set before the write-back calls. If one of those calls then throws,
                ' the method still returns the service's answer.
                result = TransactionResponse.IsSuccess

                If TransactionResponse.IsSuccess Then
                    'If successful upon pushing to EXOS, get the returned Transaction ID and send as parameter for this function
                    _log.Info("Pending process to update the ExternalTransactionID")

                    ' On success, the returned external transaction ID is stored with the flag
                    ' True. If that write fails, the same ID is written again with False, leaving
                    ' the row for a later sync.
                    If Not dao.UpdateExternalIDByTransactionIDFromRENVIREL(TransactionID, cashierRecord.PaymentMethodID, TransactionResponse.TransactionId, 0, True, conn) Then
                        _log.Error($"Not Able to perform UpdateExternalIDByTransactionIDFromRENVIREL {MethodBase.GetCurrentMethod().ReflectedType.FullName} - {MethodBase.GetCurrentMethod().Name}")
                        _log.Info("Update as not success, turn on the sync flag")
                        dao.UpdateExternalIDByTransactionIDFromRENVIREL(TransactionID, cashierRecord.PaymentMethodID, TransactionResponse.TransactionId, 0, False, conn)
                    Else
                        ' A void that published successfully is still written with False, so the
                        ' next process can pick it up and void it.
                        If cashierRecord.TotalFee < 0 Then
                            _log.Info("Updated because is a void as normal transaction (Where TotalFee is negative), turn on the sync flag for next process to void.")
                            dao.UpdateExternalIDByTransactionIDFromRENVIREL(TransactionID, cashierRecord.PaymentMethodID, TransactionResponse.TransactionId, 0, False, conn)

                        End If
                    End If

                Else
                    ResultMessage = TransactionResponse.ErrorMessage
                    _log.Info("Update as not success, turn on the sync flag")
                    ' A failed publish also writes False, so the transaction stays queued for
                    ' retry. The ID written here is whatever the failed response carried.
                    dao.UpdateExternalIDByTransactionIDFromRENVIREL(TransactionID, cashierRecord.PaymentMethodID, TransactionResponse.TransactionId, 0, False, conn)
                End If
            Else
                ' Without a cashier record nothing is sent, and result stays False.
                _log.Error($"Not Able to retrieve the CashierRecord {MethodBase.GetCurrentMethod().ReflectedType.FullName} - {MethodBase.GetCurrentMethod().Name}")
            End If

        Catch ex As Exception
            _log.Error($"{MethodBase.GetCurrentMethod().ReflectedType.FullName} - {MethodBase.GetCurrentMethod().Name}", ex)
        Finally
            ' References are released here on every path, including the publish-disabled jump,
            ' since leaving the Try still runs this block.
            tps = Nothing
            TransactionRequest = Nothing
            TransactionResponse = Nothing
            locationArrival = Nothing
            locationRequest = Nothing
            employee = Nothing
            gtypeContract = Nothing
            rateContract = Nothing
            empdao = Nothing
            employeeObj = Nothing
            detList = Nothing
            dao = Nothing
            syscfgdao = Nothing
        End Try


Finalize:
        _log.Info($"Ending {MethodBase.GetCurrentMethod().ReflectedType.FullName} - {MethodBase.GetCurrentMethod().Name}")
        ' sw is set only just before the cashier record query, so this figure covers the query,
        ' request building and publish call.
        _log.Info($"Total Seconds: {DateDiff(DateInterval.Second, sw, Now)}")
        Return result

    End Function

End Class

Imports CommonUtilities
Imports CommonUtilities.SerializationHelper
Imports RALVINIX
Imports ZenlaFen.CVPS_DAL.ParkingHandler
Imports ZenlaFen.CVPS_DAL.RatesHandler
Imports ZenlaFen.CVPS_Objects

''' <summary>
''' J31: the parking fee of a ticket, worked out by the rate engine of RequestProcessor from a rate, its schedules and
''' timeframes (RatesDAL), its taxes and the ticket's discounts. The WCF host passes on ResultError alone; the fee
''' itself (ResultsObject) is read through RequestProcessor's own dispatcher, as the program's fee quotes call it.
''' </summary>
Public Class ParkingFeeTests

    ''' <summary>
    ''' Every quoted stay starts here and runs to PaidDateTime, so only the length passed to
    ''' NewTicket changes between tests.
    ''' </summary>
    Private Shared ReadOnly CheckIn As New Date(2024, 3, 4, 8, 0, 0)

    ''' <summary>
    ''' A Shared Sub New runs once, before the first instance or shared member of this class is
    ''' used, so this call comes before any quote.
    ''' </summary>
    Shared Sub New()
        AccountsTests.KeepClientConfiguration()
    End Sub

    ' A schedule of the type with its timeframes, used on every day of a new rate with the taxes; the rate's id.
    Private Shared Function NewRate(schedule As RateSchedule, timeframes As RateScheduleTimeframe(), ParamArray taxes() As Tax) As Integer
        Dim dal As New RatesDAL()
        ' The Guid gives every schedule, and the rate that copies its description, a name that no
        ' earlier run has used.
        schedule.RateScheduleDesc = "fee test " & Guid.NewGuid().ToString("N")
        ' The insert is expected to fill in RateScheduleID, which the timeframes and the rate
        ' below take.
        Assert.True(dal.AddUpdateOrDeleteRateSchedules(schedule, Enums.Actions.Insert, "tests"))
        For i As Integer = 0 To timeframes.Length - 1
            timeframes(i).RateScheduleID = schedule.RateScheduleID
            ' SequenceNumber follows the array order from 1, so the order of the steps passed in
            ' is the order they are stored.
            timeframes(i).SequenceNumber = i + 1
            Assert.True(dal.AddUpdateOrDeleteRateSchedulesTimeFrames(timeframes(i), Enums.Actions.Insert, "tests"))
        Next
        For Each tax As Tax In taxes
            ' Taxes go in with plain SQL, all with ApplyOrder 1; SCOPE_IDENTITY returns the new
            ' TaxID, which is written back onto the caller's Tax so a test can match it in the
            ' quote.
            Dim cmd As New SqlClient.SqlCommand("INSERT INTO Tax (TaxDesc, TaxRate, IsPercentage, TaxAppliedAfterDiscount, ApplyOrder) VALUES (@Desc, @Rate, @IsPercentage, @AfterDiscount, 1); SELECT SCOPE_IDENTITY()")
            cmd.Parameters.AddWithValue("@Desc", tax.TaxDesc)
            cmd.Parameters.AddWithValue("@Rate", tax.TaxRate)
            cmd.Parameters.AddWithValue("@IsPercentage", tax.IsPercentage)
            cmd.Parameters.AddWithValue("@AfterDiscount", tax.TaxAppliedAfterDiscount)
            tax.TaxID = CInt(ConnectionHelper.ExecuteValueReturningCommand(cmd))
        Next
        Dim id As Integer = schedule.RateScheduleID
        ' The one schedule serves all seven weekdays, so the fee does not depend on the weekday
        ' CheckIn falls on.
        Dim rate As New Rate With {.RateDesc = schedule.RateScheduleDesc, .IsEnabled = True, .MondayRateScheduleID = id, .TuesdayRateScheduleID = id, .WednesdayRateScheduleID = id,
                                   .ThursdayRateScheduleID = id, .FridayRateScheduleID = id, .SaturdayRateScheduleID = id, .SundayRateScheduleID = id, .Taxes = taxes.ToList()}
        Assert.True(dal.AddUpdateOrDeleteRates(rate, Enums.Actions.Insert, "tests", 0))
        Return rate.RateID
    End Function

    ' A day-user ticket of a new guest type whose default rate is RateID, parked from CheckIn for the given time.
    Private Shared Function NewTicket(RateID As Integer, parked As TimeSpan) As TicketInformation
        ' Each ticket gets a guest type of its own whose DefaultRateID is the rate, and the
        ' ticket's RateID is copied from it.
        Dim guestType As New GuestType With {.GuestTypeDesc = "fee test", .SystemGuestTypeID = SystemGuestTypes.DayUser, .DefaultRateID = RateID}
        Assert.True(New GuestTypesDAL().AddUpdateOrDeleteGuestType(guestType, Enums.Actions.Insert, "tests", 0))
        ' Ticket numbers are "F" and nine hex digits of a Guid, ten characters, new on each call.
        Dim number As String = "F" & Guid.NewGuid().ToString("N").Substring(0, 9)
        Return New TicketInformation With {.TicketNumber = number, .OriginalTicketNumber = number, .GuestTypeID = guestType.GuestTypeID, .SystemGuestTypeID = guestType.SystemGuestTypeID,
                                           .RateID = guestType.DefaultRateID, .CheckInDateTime = CheckIn, .PaidDateTime = CheckIn + parked}
    End Function

    ''' <summary>
    ''' Discounts always goes as a list, empty when none are passed, and Services as an empty list,
    ''' so the handler finds all three parameters on every request.
    ''' </summary>
    Private Shared Function FeeRequest(method As String, ticket As TicketInformation, ParamArray discounts() As TicketDiscountInformation) As CVPSRequest
        Dim r As New CVPSRequest(method)
        r.Parameters.Add("Ticket", SerializationHelpers.Serialize(ticket))
        r.Parameters.Add("Discounts", SerializationHelpers.Serialize(discounts.ToList()))
        r.Parameters.Add("Services", SerializationHelpers.Serialize(New List(Of TicketServiceInformation)))
        Return r
    End Function

    ' The fee as RequestProcessor's dispatcher returns it.
    Private Shared Function Quote(ticket As TicketInformation, ParamArray discounts() As TicketDiscountInformation) As ParkingFee
        Dim response As New CVPSResponse
        Call New ZenlaFen.WELMEZA.RequestProcessor().ProcessRequest(FeeRequest("CalculateParkingFee", ticket, discounts), response)
        ' On failure the assertion shows the handler's Message; ResultsObject is then cast
        ' straight to ParkingFee, so a result of another type fails here too.
        Assert.True(response.ResultError = 0, response.Message)
        Return CType(response.ResultsObject, ParkingFee)
    End Function

    Private Shared Sub SetConfig(key As String, value As String)
        ' Delete then insert keeps one row per key for device -1, so setting a key again replaces
        ' its value rather than adding a row.
        Dim cmd As New SqlClient.SqlCommand("DELETE FROM syst.ConfigSystem WHERE ConfigKey = @Key AND DeviceID = -1; INSERT INTO syst.ConfigSystem (ConfigKey, ConfigValue, DeviceID) VALUES (@Key, @Value, -1)")
        cmd.Parameters.AddWithValue("@Key", key)
        cmd.Parameters.AddWithValue("@Value", value)
        ConnectionHelper.ExecuteNotReturningCommand(cmd)
    End Sub

    Private Shared Function FlatPerDay(amount As Decimal) As RateSchedule
        ' FlatAmount and MaxAmount are equal and MaxTotalHrs is 24, so each started day costs the
        ' flat amount however short the stay within it.
        Return New RateSchedule With {.RateScheduleTypeID = Enums.RateScheduleType.FlatFeePerDay, .FlatAmount = amount, .MaxAmount = amount, .MaxTotalHrs = 24}
    End Function

    ' A reservation of a day from CheckIn, made by the partner CreatedBy, whose discount is the reservation discount.
    Private Shared Function NewReservation(CreatedBy As String) As Reservation
        ' A new discount is made per reservation, and its id is written to the
        ' reservation_discount setting, so the latest NewReservation call decides the discount.
        Dim discount As New Discount With {.DiscountDesc = "online reservation", .IsActive = True}
        Assert.True(New DiscountsDAL().AddUpdateOrDeleteDiscounts(discount, Enums.Actions.Insert, "tests"))
        SetConfig("reservation_system", "")
        SetConfig("reservation_discount", discount.DiscountID.ToString())
        ' The reservation covers one day from CheckIn.
        Dim reservation As New Reservation With {.ReservationNumber = Guid.NewGuid().ToString("N"), .ArrivalDateTime = CheckIn, .ReturnDate = CheckIn.AddDays(1)}
        Assert.True(New ZenlaFen.CVPS_DAL.ValetHandler.ReservationsDAL().AddUpdateOrDeleteReservationLocal(reservation, Enums.Actions.Insert, CreatedBy, ""))
        Return reservation
    End Function

    <Fact>
    Public Sub J31_QuotesTheFeeOfATicketThroughProcessRequest()
        Dim ticket As TicketInformation = NewTicket(NewRate(FlatPerDay(15D), {}), TimeSpan.FromHours(3))
        Dim reservation As Reservation = NewReservation("system")
        Dim service As New ProcessRequest()
        ' Each fee method gets the same ticket plus a serialized Reservation and must answer with
        ' ResultError 0; the method name in the failure message shows which one failed.
        For Each method As String In {"CalculateParkingFee", "CalculateTicketParkingFee", "CalculateChicagoParkingFee", "CalculateReserveNowParkingFee",
                                      "CalculateSpotHeroParkWhizParkMobileParkingFee", "CalculateParkonectParkingFee"}
            Dim request As CVPSRequest = FeeRequest(method, ticket)
            request.Parameters.Add("Reservation", SerializationHelpers.Serialize(reservation))
            Dim response As CVPSResponse = service.ProcessRequest(request)
            Assert.True(response.ResultError = 0, method & ": " & response.Message)
        Next
        ' With RateID 0 the ticket has no rate, and CalculateTicketParkingFee is expected to
        ' answer -2 with "No rate." instead of a fee.
        ticket.RateID = 0
        Dim noRate As CVPSResponse = service.ProcessRequest(FeeRequest("CalculateTicketParkingFee", ticket))
        Assert.Equal(-2, noRate.ResultError)
        Assert.Equal("No rate.", noRate.Message)
    End Sub

    <Fact>
    Public Sub AFlatFeePerDayIsChargedForEveryDayStarted()
        Dim rateID As Integer = NewRate(FlatPerDay(15D), {})
        ' Two days and three hours start three days: 3 × 15 = 45, with no tax or discount, so
        ' ParkingFee and TotalFee agree.
        Dim fee As ParkingFee = Quote(NewTicket(rateID, New TimeSpan(2, 3, 0, 0)))
        Assert.Equal(45D, fee.ParkingFee)
        Assert.Equal(45D, fee.TotalFee)
        Assert.Equal(3, fee.PaidDays)
        ' Twenty minutes still starts a day, so the whole 15 is charged.
        Assert.Equal(15D, Quote(NewTicket(rateID, TimeSpan.FromMinutes(20))).TotalFee)
    End Sub

    <Fact>
    Public Sub ATicketWhoseRateWasSwitchedPaysTheSurchargeOnce()
        ' The original rate charges 10 a day and the current one 15; each split request names the
        ' original rate, a split one day after CheckIn, and a surcharge.
        Dim originalRateID As Integer = NewRate(FlatPerDay(10D), {})
        Dim ticket As TicketInformation = NewTicket(NewRate(FlatPerDay(15D), {}), New TimeSpan(2, 3, 0, 0))
        ' Only the current rate is flagged UseOriginalRateBeforeSwitch.
        Scalar("UPDATE Rate SET UseOriginalRateBeforeSwitch = @p0 WHERE RateID = @p1", True, ticket.RateID)
        Dim split = Function(surcharge As Decimal)
                        Dim request As CVPSRequest = FeeRequest("CalculateTicketParkingFee", ticket)
                        request.Parameters.Add("OriginalRateID", SerializationHelpers.Serialize(originalRateID))
                        request.Parameters.Add("RateSplitDateTime", SerializationHelpers.Serialize(CheckIn.AddDays(1)))
                        request.Parameters.Add("Surcharge", SerializationHelpers.Serialize(surcharge))
                        Dim response As New CVPSResponse
                        Call New ZenlaFen.WELMEZA.RequestProcessor().ProcessRequest(request, response)
                        Assert.True(response.ResultError = 0, response.Message)
                        Return CType(response.ResultsObject, ParkingFee).TotalFee
                    End Function
        ' The same split quoted with surcharge 0 and with 5 must differ by exactly 5, so the
        ' surcharge is added once and not per day or per rate.
        Assert.Equal(split(0D) + 5D, split(5D))
    End Sub

    <Fact>
    Public Sub AVariableRateChargesTheStepOfTheTimeParkedUpToTheDailyMaximum()
        Dim ladder As New RateSchedule With {.RateScheduleTypeID = Enums.RateScheduleType.Variable, .MaxAmount = 20D, .MaxTotalHrs = 24}
        ' Each step is a timeframe counted from the time parked, with TimeframeStart and
        ' TimeframeEnd taken as the strings given and no recurrence.
        Dim [step] = Function(hours As String, minutes As String, amount As Decimal) New RateScheduleTimeframe With {
            .RateScheduleTimeframeTypeID = Enums.RateScheduleTimeframeType.VariableTimeFromPark, .TimeframeStart = hours, .TimeframeEnd = minutes, .Amount = amount, .TimeframeRecurrenceMinutes = 0}
        Dim rateID As Integer = NewRate(ladder, {[step]("0", "60", 5D), [step]("1", "60", 8D), [step]("2", "60", 10D)})

        ' 45 minutes lies in the first step (5) and 90 minutes in the second (8); four hours is
        ' past all three steps and is expected to cost the MaxAmount of 20.
        Assert.Equal(5D, Quote(NewTicket(rateID, TimeSpan.FromMinutes(45))).TotalFee)
        Assert.Equal(8D, Quote(NewTicket(rateID, TimeSpan.FromMinutes(90))).TotalFee)
        Assert.Equal(20D, Quote(NewTicket(rateID, TimeSpan.FromHours(4))).TotalFee)
        ' A whole day at the maximum, then the step of the two hours of the next day.
        Dim twoDays As ParkingFee = Quote(NewTicket(rateID, TimeSpan.FromHours(26)))
        ' 28 is 20 for the first 24 hours plus 8 for the two hours after; PaidDays is 1.
        Assert.Equal(28D, twoDays.TotalFee)
        Assert.Equal(1, twoDays.PaidDays)
    End Sub

    <Fact>
    Public Sub AClockTimeScheduleChargesTheTimeframeThatLiesWithinTheStay()
        ' The timeframe is a clock-time window from 09:00 to 11:00, recurring every 60 minutes at
        ' 4 each time.
        Dim daytime As New RateScheduleTimeframe With {.RateScheduleTimeframeTypeID = Enums.RateScheduleTimeframeType.VariableTimeOfDay, .TimeframeStart = "09:00", .TimeframeEnd = "11:00", .Amount = 4D, .TimeframeRecurrenceMinutes = 60}
        Dim rateID As Integer = NewRate(New RateSchedule With {.RateScheduleTypeID = Enums.RateScheduleType.Variable, .MaxAmount = 20D, .MaxTotalHrs = 24}, {daytime})
        ' The rate is stored with IsTimeFromParkRate false, the setting this clock-time quote
        ' depends on.
        Scalar("UPDATE Rate SET IsTimeFromParkRate = @p0 WHERE RateID = @p1", False, rateID)
        ' Parked from 08:00 to 13:00: the two hours from 09:00 to 11:00 at 4 an hour.
        Assert.Equal(8D, Quote(NewTicket(rateID, TimeSpan.FromHours(5))).TotalFee)
    End Sub

    <Fact>
    Public Sub ADiscountComesOffTheFeeAndATaxAfterDiscountIsChargedOnTheRest()
        ' TaxRate 0.1 with IsPercentage is 10 %, charged on what is left after discounts.
        Dim tax As New Tax With {.TaxDesc = "city tax", .TaxRate = 0.1D, .IsPercentage = True, .TaxAppliedAfterDiscount = True}
        Dim ticket As TicketInformation = NewTicket(NewRate(FlatPerDay(15D), {}, tax), New TimeSpan(2, 3, 0, 0))
        Dim halfOff As New TicketDiscountInformation With {.DiscountID = 1, .DiscountDesc = "half off", .ConfigPercentage = 50D, .UseInCalculation = True}

        ' Three started days give 45; half off takes 22.5; 10 % of the remaining 22.5 is 2.25;
        ' 22.5 + 2.25 = 24.75.
        Dim fee As ParkingFee = Quote(ticket, halfOff)
        Assert.Equal(45D, fee.ParkingFee)
        Assert.Equal(22.5D, fee.TotalDiscounts)
        Assert.Equal(22.5D, fee.Discounts.Single().ActualAmount)
        Assert.Equal(2.25D, fee.TotalTax)
        Assert.Equal(tax.TaxID, fee.Taxes.Single().TaxID)
        Assert.Equal(24.75D, fee.TotalFee)
        ' A discount with no amount, percentage or hours of its own takes nothing off.
        Assert.Equal(22.5D, Quote(ticket, halfOff, New TicketDiscountInformation With {.DiscountID = 2, .DiscountDesc = "rate switch", .UseInCalculation = True}).TotalDiscounts)
    End Sub

    <Fact>
    Public Sub AnOnlineReservationPaysForTheDayBookedAndNoMore()
        ' Here the reservation is created by a partner name, not by "system" as in the J31 test.
        Dim reservation As Reservation = NewReservation("spotherows")
        Dim rateID As Integer = NewRate(FlatPerDay(15D), {})

        Dim within As TicketInformation = NewTicket(rateID, TimeSpan.FromHours(3))
        within.ReservationID = reservation.ReservationID
        ' Three hours lie within the reserved day, so nothing is charged.
        Assert.Equal(0D, Quote(within).TotalFee)
        Dim beyond As TicketInformation = NewTicket(rateID, New TimeSpan(2, 3, 0, 0))
        beyond.ReservationID = reservation.ReservationID
        ' Two days three hours start three days; the reserved one is not charged, leaving 2 × 15 =
        ' 30.
        Assert.Equal(30D, Quote(beyond).TotalFee)
    End Sub

End Class

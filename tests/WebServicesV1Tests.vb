Imports System.Data.SqlClient
Imports System.Net
Imports System.Text.RegularExpressions
Imports CommonUtilities
Imports RALVINIX
Imports ZenlaFen.CVPS_DAL.ValetHandler
Imports ZenlaFen.CVPS_Objects

''' <summary>
''' J2-J10: the ASMX WebServicesV1, called as the web application runs it, against the database that start.sh runs.
''' Each test sets up its own lot: a location, an employee with a user, a rate of a flat 10.00 a visit with a 10% tax,
''' and a guest type whose tickets are made as RequestProcessor makes them (TicketsDAL).
''' </summary>
Public Class WebServicesV1Tests

    ''' <summary>
    ''' The service is created directly in the test process, so its calls run in process against the
    ''' same database as the direct SQL in this class; only the bridge-page test goes over HTTP.
    ''' </summary>
    Private ReadOnly Service As New WebServicesV1()
    ''' <summary>
    ''' Eight hex characters from a new GUID. Every row the constructor inserts carries this tag in
    ''' a name, number or prefix, so tests sharing the database never collide and lookups by
    ''' description find only this test's rows.
    ''' </summary>
    Private ReadOnly Tag As String = Guid.NewGuid().ToString("N").Substring(0, 8)
    Private ReadOnly LocationID As Integer
    Private ReadOnly EmployeeID As Integer
    Private ReadOnly EmployeeNumber As String = "E" & Tag
    Private ReadOnly UserName As String = "u" & Tag
    Private ReadOnly RateID As Integer
    Private ReadOnly GuestTypeID As Integer

    ''' <summary>
    ''' xUnit builds a fresh instance for each Fact, so this setup runs once per test and each test
    ''' gets its own lot. The order matters because each insert reads back its new key with
    ''' SCOPE_IDENTITY and a later insert refers to it.
    ''' </summary>
    Public Sub New()
        ' Scalar binds its extra arguments in order to @p0, @p1 and so on; here "Door " & Tag
        ' becomes @p0.
        LocationID = CInt(Scalar("INSERT INTO Location (LocationDesc) VALUES (@p0); SELECT SCOPE_IDENTITY()", "Door " & Tag))
        EmployeeID = CInt(Scalar("INSERT INTO Employee (EmployeeNumber, FirstName, LastName) VALUES (@p0, 'Val', 'Et'); SELECT SCOPE_IDENTITY()", EmployeeNumber))
        ' The user row is tied to the employee just inserted, so the user name and employee number
        ' passed to the pay methods refer to the same person.
        Scalar("INSERT INTO [User] (Username, FirstName, LastName, EmployeeID) VALUES (@p0, 'Val', 'Et', @p1)", UserName, EmployeeID)
        ' A flat schedule of 10. It must exist before the rate, which points every weekday at it.
        Dim scheduleID As Integer = CInt(Scalar("INSERT INTO RateSchedule (RateScheduleTypeID, FlatAmount, RateScheduleDesc) VALUES (1, 10, @p0); SELECT SCOPE_IDENTITY()", Tag))
        ' All seven day columns take @p3, the one flat schedule, so the quoted fee is 10 whatever
        ' day the tests run. With no default discount, minimum charge or maximum days, that 10 is
        ' the whole parking fee.
        RateID = CInt(Scalar("INSERT INTO Rate (RateDesc, IsEnabled, IsEventRate, MondayRateScheduleID, TuesdayRateScheduleID, WednesdayRateScheduleID, ThursdayRateScheduleID, " &
            "FridayRateScheduleID, SaturdayRateScheduleID, SundayRateScheduleID, DefaultDiscountID, MinimumCharge, MaximumDays) VALUES (@p0, @p1, @p2, @p3, @p3, @p3, @p3, @p3, @p3, @p3, 0, 0, 0); SELECT SCOPE_IDENTITY()",
            "Rate " & Tag, True, False, scheduleID))
        ' A 10% tax (0.1 with IsPercentage True), not applied after discount. On the flat 10 it
        ' gives 1.00, which is why the tests expect 11 as the total.
        Dim taxID As Integer = CInt(Scalar("INSERT INTO Tax (TaxDesc, TaxRate, IsPercentage, TaxAppliedAfterDiscount, TaxIncludedInFee, TaxIncludedInServiceFees, ApplyTaxOnlyWithPaymentMethod, " &
            "IncludeOtherTaxesInTaxCalculation, TaxPerDay, ApplyTaxWhenFree, ApplyOrder) VALUES ('City', 0.1, @p0, @p1, @p1, @p1, @p1, @p1, @p1, @p1, 1); SELECT SCOPE_IDENTITY()", True, False))
        ' Links the tax to the rate. Without this row the quote would carry no tax and the total
        ' would be 10.
        Scalar("INSERT INTO RateTax (RateID, TaxID) VALUES (@p0, @p1)", RateID, taxID)
        ' The ticket prefix is "W" plus the upper-cased tag, so ticket numbers made from this
        ' guest type are unique to the test. The guest type's default rate is the one just built.
        GuestTypeID = CInt(Scalar("INSERT INTO GuestType (GuestTypeDesc, SystemGuestTypeID, TicketPrefix, TicketStart, TicketEnd, DefaultRateID, UseAsDefault) " &
            "VALUES ('Day', 1, @p0, '100000', '999999', @p1, @p2); SELECT SCOPE_IDENTITY()", "W" & Tag.ToUpper(), RateID, False))
    End Sub


    ''' <summary>
    ''' Delete-then-insert in one batch leaves exactly one row for the key, even if an earlier test
    ''' already set it. These config rows are not tagged and are shared by every test, so each test
    ''' that depends on a key sets it itself.
    ''' </summary>
    Private Shared Sub SetConfig(key As String, value As String)
        Scalar("DELETE FROM syst.ConfigSystem WHERE ConfigKey = @p0; INSERT INTO syst.ConfigSystem (ConfigKey, ConfigValue, DeviceID) VALUES (@p0, @p1, -1)", key, value)
    End Sub

    ''' <summary>A ticket of the lot's guest type parked two hours ago, saved as RequestProcessor's SaveNewTicket saves it.</summary>
    Private Function ParkTicket(Optional room As String = Nothing) As TicketInformation
        ' Tickets are made and saved through TicketsDAL, so their numbering and stored fields come
        ' out as in real use rather than from hand-written SQL.
        Dim tickets As New TicketsDAL()
        Dim ticket As TicketInformation = tickets.InitializeNewTicketByGuestType(GuestTypeID, 1, "NV")
        ' Check-in two hours back gives the quote some elapsed time. With a flat rate, the fee is
        ' still 10.
        ticket.CheckInDateTime = Date.Now.AddHours(-2)
        ticket.ArrivalDateTime = ticket.CheckInDateTime
        ticket.ArrivalLocationID = LocationID
        ' Left Nothing unless a caller passes a room; only the hotel-posting test passes one.
        ticket.HotelRoomNumber = room
        ticket.PostingGuestName = "Guest " & Tag
        tickets.SaveNewTicket(ticket)
        Return ticket
    End Function

    ''' <summary>
    ''' Reloads the ticket by ParkingTransID, so the assertions check what the service saved rather
    ''' than the in-memory object ParkTicket returned.
    ''' </summary>
    Private Shared Function Stored(ticket As TicketInformation) As TicketInformation
        Return New TicketsDAL().RetrieveTicketByParkingTransID(ticket.ParkingTransID)
    End Function

    ''' <summary>The value of the field of a flat JSON answer.</summary>
    Private Shared Function Field(json As String, name As String) As String
        ' Matches "name":"value" with no quote inside the value, which is enough for the service's
        ' flat answers. A missing field gives Nothing, not an empty string.
        Dim m As Match = Regex.Match(json, """" & name & """:""([^""]*)""")
        Return If(m.Success, m.Groups(1).Value, Nothing)
    End Function

    Private Shared Function Amount(json As String, name As String) As Decimal
        ' Parsing uses the invariant culture, so "11.00" reads the same on any machine. A missing
        ' field passes Nothing, and Decimal.Parse throws on that.
        Return Decimal.Parse(Field(json, name), Globalization.CultureInfo.InvariantCulture)
    End Function

#Region "J2 call-in requests"

    <Fact>
    Public Sub J2_TicketRequest_RecordsTheCallIn()
        ' The request methods are called without an employee, so the request is credited to the
        ' one this config names; it is checked below as RequestByEmployeeID.
        SetConfig("default_employeeID_request_webservice", EmployeeID.ToString())
        Dim ticket As TicketInformation = ParkTicket()
        Dim answer As String = Service.TicketRequest(ticket.TicketNumber, LocationID.ToString(), "", False)
        Assert.Equal("0", Field(answer, "error"))
        ' On success the confirmation is the ticket's ParkingTransID.
        Assert.Equal(ticket.ParkingTransID.ToString(), Field(answer, "confirmation"))
        Dim saved As TicketInformation = Stored(ticket)
        Assert.True(saved.IsCallInRequest)
        ' The first TicketRequest takes no request type and is stored as 9. The v2 call below
        ' passes 3 explicitly.
        Assert.Equal(9, saved.RequestTypeID)
        Assert.Equal(LocationID, saved.RequestLocationID)
        Assert.Equal(EmployeeID, saved.RequestByEmployeeID)
        ' Requesting the car does not pay the ticket.
        Assert.False(saved.IsPaid)

        ticket = ParkTicket()
        ' Passing True as the hotel check-out flag is what makes HotelIsCheckedOut true on the
        ' saved ticket.
        Assert.Equal("0", Field(Service.TicketRequestv2(ticket.TicketNumber, LocationID.ToString(), "", True, 3), "error"))
        saved = Stored(ticket)
        Assert.Equal(3, saved.RequestTypeID)
        Assert.True(saved.HotelIsCheckedOut)
    End Sub

    <Fact>
    Public Sub J2_TicketRequest_RefusesEmptyUnknownAndAlreadyRequestedTickets()
        SetConfig("default_employeeID_request_webservice", EmployeeID.ToString())
        Dim ticket As TicketInformation = ParkTicket()
        ' Each refusal has its own code: -1001 for an empty number, -1002 for an unknown number,
        ' -1012 for a location ID that no row has.
        Assert.Equal("-1001", Field(Service.TicketRequest("", LocationID.ToString(), "", False), "error"))
        Assert.Equal("-1002", Field(Service.TicketRequest("NO" & Tag, LocationID.ToString(), "", False), "error"))
        Assert.Equal("-1012", Field(Service.TicketRequest(ticket.TicketNumber, Integer.MaxValue.ToString(), "", False), "error"))
        ' After the three refusals the ticket still has no request time, so a refused call writes
        ' nothing.
        Assert.Equal(Date.MinValue, Stored(ticket).RequestDateTime)
        Assert.Equal("0", Field(Service.TicketRequest(ticket.TicketNumber, LocationID.ToString(), "", False), "error"))
        ' The same ticket requested a second time gives -1010, so a ticket can be requested only
        ' once.
        Assert.Equal("-1010", Field(Service.TicketRequest(ticket.TicketNumber, LocationID.ToString(), "", False), "error"))
    End Sub

    <Fact>
    Public Sub J2_TheBridgePageRequestsTheCarOverHttp()
        SetConfig("default_employeeID_request_webservice", EmployeeID.ToString())
        Dim ticket As TicketInformation = ParkTicket()
        Using client As New WebClient()
            ' This goes through the web page on the local test server instead of the ASMX class,
            ' with the parameters in the query string.
            Dim answer As String = client.DownloadString(String.Format("http://127.0.0.1:8088/WebServicesV1.1.aspx?op=ticketrequest&TicketNumber={0}&LocationID={1}&SMSNumber=&IsHotelCheckOut=false", ticket.TicketNumber, LocationID))
            Assert.Equal(ticket.ParkingTransID.ToString(), Field(answer, "confirmation"))
            ' %22 decodes to a double quote, so LocationID arrives as x"y, which is not a number.
            answer = client.DownloadString("http://127.0.0.1:8088/WebServicesV1.1.aspx?op=ticketrequest&TicketNumber=1&LocationID=x%22y")
            ' The regex requires the whole reply to be exactly an error of -1005 plus a message
            ' string, with any quote or backslash in the message escaped, so the reply stays valid
            ' JSON.
            Assert.Matches("^\{""error"":""-1005"",""message"":""([^""\\]|\\.)*""\}$", answer)
        End Using
        ' Checks the database after the HTTP calls: the first, valid request was stored even
        ' though the second failed.
        Assert.True(Stored(ticket).IsCallInRequest)
    End Sub

#End Region

#Region "J3 fee quotes, J4 ticket look-up"

    <Fact>
    Public Sub J3_CalculateFee_QuotesTheRateWithItsTax()
        Dim ticket As TicketInformation = ParkTicket()
        Dim answer As String = CStr(Service.CalculateFee(ticket.TicketNumber, Date.Now))
        Assert.Equal("0", Field(answer, "error"))
        ' Flat 10 plus 1.00 tax gives 11. The Taxes field lists each tax as name:amount, here
        ' "City:1.00".
        Assert.Equal(10D, Amount(answer, "ParkingFee"))
        Assert.Equal(1D, Amount(answer, "TotalTaxes"))
        Assert.Equal(11D, Amount(answer, "TotalFee"))
        Assert.StartsWith("City:1.00", Field(answer, "Taxes"))
        ' A quote alone does not mark the ticket as requested.
        Assert.Equal(Date.MinValue, Stored(ticket).RequestDateTime)
    End Sub

    <Fact>
    Public Sub J3_CalculateFee_TakesOffTheRatesDefaultDiscount()
        ' A flat 2.50 discount with no percentage or free hours, named with the tag so the
        ' Discounts field can be matched exactly.
        Dim discountID As Integer = CInt(Scalar("INSERT INTO Discount (DiscountDesc, DiscountFlatFee, DiscountPercentage, DiscountComplimentaryHours, DiscountRateID, IsActive) " &
            "VALUES (@p0, 2.5, 0, 0, 0, @p1); SELECT SCOPE_IDENTITY()", "Guest" & Tag, True))
        ' Made the rate's default discount after setup, so the ticket parked next gets it without
        ' any discount being passed.
        Scalar("UPDATE Rate SET DefaultDiscountID = @p0 WHERE RateID = @p1", discountID, RateID)
        Dim answer As String = CStr(Service.CalculateFee(ParkTicket().TicketNumber, Date.Now))
        Assert.Equal(2.5D, Amount(answer, "TotalDiscounts"))
        ' 10 - 2.50 + 1.00 = 8.50. The tax is still 1.00 because it is taken on the undiscounted
        ' 10.
        Assert.Equal(8.5D, Amount(answer, "TotalFee"))
        Assert.Equal("Guest" & Tag & ":2.50", Field(answer, "Discounts"))
    End Sub

    <Fact>
    Public Sub J3_APaidTicketOwesNothingAndOnlyTheUncheckedQuoteTakesARequestedTicket()
        Dim ticket As TicketInformation = ParkTicket()
        Assert.Equal("-1002", Field(CStr(Service.CalculateFee("NO" & Tag, Date.Now)), "error"))
        ' Pays 11 in cash with 20 tendered and 9 change (20 - 11), and also requests the car.
        Assert.Equal("0", Field(Service.ProcessCashPaymentAndRequest(ticket.TicketNumber, EmployeeNumber, Date.Now, LocationID, UserName, 11D, "", "", "", False, False, 0D, 20D, 9D), "error"))
        ' Once the ticket is requested, the ordinary quote refuses it with -1010.
        Assert.Equal("-1010", Field(CStr(Service.CalculateFee(ticket.TicketNumber, Date.Now)), "error"))
        ' The variant that skips the request-time check still quotes a requested ticket. Because
        ' the ticket is paid, it owes 0.
        Dim answer As String = CStr(Service.CalculateFeeNoCheckRequestDatetime(ticket.TicketNumber, Date.Now.AddMinutes(1)))
        Assert.Equal("0", Field(answer, "error"))
        Assert.Equal(0D, Amount(answer, "TotalFee"))
    End Sub

    <Fact>
    Public Sub J3_AReusedTicketNumberOwesTheFeeOfItsNewVisit()
        Dim earlier As TicketInformation = ParkTicket()
        ' The first visit is paid and requested, then marked delivered just below, so its number
        ' is free to be issued again.
        Assert.Equal("0", Field(Service.ProcessCashPaymentAndRequest(earlier.TicketNumber, EmployeeNumber, Date.Now, LocationID, UserName, 11D, "", "", "", False, False, 0D, 20D, 9D), "error"))
        Scalar("UPDATE TicketInformation SET DeliveryDateTime = getdate() WHERE ParkingTransID = @p0", earlier.ParkingTransID)
        Dim tickets As New TicketsDAL()
        Dim ticket As TicketInformation = tickets.InitializeNewTicketByGuestType(GuestTypeID, 1, "NV")
        ' Same ticket number, new visit checked in now.
        ticket.TicketNumber = earlier.TicketNumber
        ticket.CheckInDateTime = Date.Now
        ticket.ArrivalLocationID = LocationID
        tickets.SaveNewTicket(ticket)
        ' An hour later the quote is 11 (flat 10 plus 1.00 tax) rather than the 0 the paid first
        ' visit would give, so the number resolves to the newer visit.
        Assert.Equal(11D, Amount(CStr(Service.CalculateFee(ticket.TicketNumber, Date.Now.AddHours(1))), "TotalFee"))
    End Sub

    <Fact>
    Public Sub J4_GetTicketInfo_FindsTheTicketByNumber()
        Dim ticket As TicketInformation = ParkTicket()
        Dim found As TicketInformation = Service.GetTicketInfo(ticket.TicketNumber)
        Assert.Equal(ticket.ParkingTransID, found.ParkingTransID)
        Assert.Equal(GuestTypeID, found.GuestTypeID)
        ' An unknown or empty number returns Nothing, not an error answer.
        Assert.Null(Service.GetTicketInfo("NO" & Tag))
        Assert.Null(Service.GetTicketInfo(""))
    End Sub

#End Region

#Region "J5-J8 pay and request"

    <Fact>
    Public Sub J5_ProcessCashPaymentAndRequest_PaysInCashAndRequestsTheCar()
        Dim ticket As TicketInformation = ParkTicket()
        ' Fee 11, tip 2, tendered 20, change 7 (20 - 11 - 2), request type 3.
        Dim answer As String = Service.ProcessCashPaymentAndRequestv2(ticket.TicketNumber, EmployeeNumber, Date.Now, LocationID, UserName, 11D, "", "", "", False, False, 2D, 20D, 7D, 3)
        Assert.Equal("0", Field(answer, "error"))
        Assert.Equal(11D, Amount(answer, "TotalFee"))
        Dim saved As TicketInformation = Stored(ticket)
        Assert.True(saved.IsPaid)
        Assert.Equal(1, saved.PaymentMethodID)
        Assert.Equal(11D, saved.TotalFee)
        Assert.Equal(3, saved.RequestTypeID)
        Assert.Equal(EmployeeID, saved.RequestByEmployeeID)
        Dim cash As CashTransaction = New ZenlaFen.CVPS_DAL.ParkingHandler.CashTransactionDAL().RetrieveCashTransactionByParkingTransID(ticket.ParkingTransID, "", Nothing).Single()
        ' The cash row's Amount, 13, is the fee plus the tip. The tip is also kept on its own.
        Assert.Equal(13D, cash.Amount)
        Assert.Equal(2D, cash.TipAmount)
        Assert.Equal(20D, cash.AmountTendered)
        ' The 1.00 tax is recorded against the cash transaction, not only on the ticket.
        Assert.Equal(1D, CDec(Scalar("SELECT Amount FROM TicketTaxesInformation WHERE CashTransactionID = @p0", cash.TransactionID)))
    End Sub

    <Fact>
    Public Sub J5_ProcessCashPaymentAndRequest_RefusesLessThanTheFeeAndUnknownPeople()
        Dim ticket As TicketInformation = ParkTicket()
        ' Unknown employee number gives -1003; a payment of 10 under the fee of 11 gives -1021;
        ' unknown user name gives -1022.
        Assert.Equal("-1003", Field(Service.ProcessCashPaymentAndRequest(ticket.TicketNumber, "NO" & Tag, Date.Now, LocationID, UserName, 11D, "", "", "", False, False, 0D, 11D, 0D), "error"))
        Assert.Equal("-1021", Field(Service.ProcessCashPaymentAndRequest(ticket.TicketNumber, EmployeeNumber, Date.Now, LocationID, UserName, 10D, "", "", "", False, False, 0D, 10D, 0D), "error"))
        Assert.Equal("-1022", Field(Service.ProcessCashPaymentAndRequest(ticket.TicketNumber, EmployeeNumber, Date.Now, LocationID, "NO" & Tag, 11D, "", "", "", False, False, 0D, 11D, 0D), "error"))
        Dim saved As TicketInformation = Stored(ticket)
        ' None of the three refusals paid the ticket or requested the car.
        Assert.False(saved.IsPaid)
        Assert.Equal(Date.MinValue, saved.RequestDateTime)
    End Sub

    <Fact>
    Public Sub J6_ProcessExternalCreditCardPaymentAndRequest_RecordsTheCardPayment()
        Dim ticket As TicketInformation = ParkTicket()
        ' The card payment is recorded, not charged by the service; the fee is 11 and the tip is
        ' 1.
        Dim answer As String = Service.ProcessExternalCreditCardPaymentAndRequest(ticket.TicketNumber, EmployeeNumber, Date.Now, LocationID, UserName, 11D, "4242", "", "1229", "Val Et", "1 Main St", 2, "", "", "", False, False, 1D)
        Assert.Equal("0", Field(answer, "error"))
        Assert.Equal(11D, Amount(answer, "TotalFee"))
        Dim saved As TicketInformation = Stored(ticket)
        Assert.True(saved.IsPaid)
        Assert.Equal(2, saved.PaymentMethodID)
        Dim card As CreditCardTransaction = New ZenlaFen.CVPS_DAL.ParkingHandler.CreditCardTransactionDAL().RetrieveCreditCardTransactionByParkingTransID(ticket.ParkingTransID, "", Nothing).Single()
        ' The answer's ReferenceNumber is the new card transaction's ID.
        Assert.Equal(Field(answer, "ReferenceNumber"), card.TransactionID.ToString())
        ' 12 is the fee of 11 plus the tip of 1.
        Assert.Equal(12D, card.Amount)
        Assert.Equal("A", card.StatusCode)

        ticket = ParkTicket()
        ' A payment of 5 against a fee of 11 is refused with -1028, and the ticket stays unpaid.
        Assert.Equal("-1028", Field(Service.ProcessExternalCreditCardPaymentAndRequestv2(ticket.TicketNumber, EmployeeNumber, Date.Now, LocationID, UserName, 5D, "4242", "", "1229", "Val Et", "", 2, "", "", "", False, False, 0D, 3), "error"))
        Assert.False(Stored(ticket).IsPaid)
    End Sub

    <Fact>
    Public Sub J7_ProcessPlayerCardPaymentAndRequest_RedeemsThePlayerCard()
        Dim ticket As TicketInformation = ParkTicket()
        ' The card number and the 110 points redeemed are stored in a player-card row for the
        ' ticket.
        Dim answer As String = Service.ProcessPlayerCardPaymentAndRequestv2(ticket.TicketNumber, EmployeeNumber, Date.Now, LocationID, UserName, 11D, "PC" & Tag, 110, "", "", "", False, False, 0D, 3)
        Assert.Equal("0", Field(answer, "error"))
        Dim saved As TicketInformation = Stored(ticket)
        Assert.True(saved.IsPaid)
        Assert.Equal(3, saved.RequestTypeID)
        Assert.Equal("PC" & Tag, Scalar("SELECT PlayerCard FROM PlayerCardTransaction WHERE ParkingTransID = @p0", ticket.ParkingTransID))
        Assert.Equal("110", Scalar("SELECT PointsRedeemed FROM PlayerCardTransaction WHERE ParkingTransID = @p0", ticket.ParkingTransID))
    End Sub

    <Fact>
    Public Sub J8_ProcessPostToHotelInterfacePaymentAndRequest_ChargesTheRoom()
        ' The room number is taken from the tag, so each test's room is its own.
        Dim ticket As TicketInformation = ParkTicket("R" & Tag.Substring(0, 5))
        Dim answer As String = Service.ProcessPostToHotelInterfacePaymentAndRequest(ticket.TicketNumber, EmployeeNumber, Date.Now, LocationID, UserName, 11D, "", "", "", False, False, 0D)
        Assert.Equal("0", Field(answer, "error"))
        Dim saved As TicketInformation = Stored(ticket)
        Assert.True(saved.IsPaid)
        Assert.Equal(6, saved.PaymentMethodID)
        ' Besides paying the ticket with method 6, the service writes a Posting row for the
        ' ticket, marked posted.
        Assert.Equal("1", Scalar("SELECT Posted FROM Posting WHERE ParkingTransID = @p0", ticket.ParkingTransID))
    End Sub

#End Region

#Region "J9 drivers, J10 property id"

    <Fact>
    Public Sub J9_UpdateDriverFromCentralDriver_KeepsTheDriverAndContractInStep()
        Dim vip As String = "VIP" & Tag
        ' The rate is passed by its description, "Rate " & Tag. The assertions below show it
        ' stored as this lot's RateID, and the driver and contract are created under the VIP
        ' number.
        Assert.True(Service.UpdateDriverFromCentralDriver("Ann", "Lee", "1 Main", "", "Reno", "NV", "89501", "555", "Acme", "ann@example.com", "Rate " & Tag, vip, False, "central", Date.Today.AddDays(30)))
        Dim driver As Driver = New DriversDAL().RetrieveDriverByVIPNumber(vip)
        Assert.Equal("Lee", driver.LastName)
        Assert.Equal(RateID, driver.DefaultRateID)
        Assert.True(driver.IsActive)
        Dim contract As ContractParker = New ContractParkerDAL().RetrieveContractParker(-1, "", vip)
        Assert.True(contract.Active)
        Assert.Equal(Date.Today.AddDays(30), contract.ValidThroughDate)

        ' True here deactivates both the driver and the contract parker that share the VIP number.
        Assert.True(Service.UpdateDriverFromCentralDriver("Ann", "Lee", "", "", "", "", "", "", "", "", "", vip, True, "central", Nothing))
        Assert.False(New DriversDAL().RetrieveDriver(driver.DriverID).IsActive)
        Assert.False(New ContractParkerDAL().RetrieveContractParker(-1, "", vip).Active)

        ' False reactivates both and also applies the new last name to the same DriverID, so no
        ' second driver is made.
        Assert.True(Service.UpdateDriverFromCentralDriver("Ann", "Kim", "", "", "", "", "", "", "", "", "", vip, False, "central", Nothing))
        driver = New DriversDAL().RetrieveDriver(driver.DriverID)
        Assert.Equal("Kim", driver.LastName)
        Assert.True(driver.IsActive)
        Assert.True(New ContractParkerDAL().RetrieveContractParker(-1, "", vip).Active)
    End Sub

    <Fact>
    Public Sub J9_UpdateDriverFromPlayer_KeepsTheDriversOfThePlate()
        ' The plate is stored under this default state, so the lookups below ask for "NV".
        SetConfig("arrival_defaultLicenseState", "NV")
        Dim plate As String = "P" & Tag
        Assert.True(Service.UpdateDriverFromPlayer("Bo", "Ray", "", "", "", "", "", "", "", "", "", "", False, "player", plate, "PC" & Tag))
        ' Single() fails unless exactly one driver has the plate, so the repeat call below must
        ' update that driver and not add one.
        Dim driver As Driver = New DriversDAL().RetrieveDriverByLicensePlate(plate, "NV").Single()
        Assert.Equal("PC" & Tag, driver.PlayerCard)
        Assert.True(driver.IsActive)
        Assert.True(Service.UpdateDriverFromPlayer("Bo", "Ray", "", "", "", "", "", "", "", "", "", "", True, "player", plate, "PC" & Tag))
        Assert.False(New DriversDAL().RetrieveDriverByLicensePlate(plate, "NV").Single().IsActive)
    End Sub

    <Fact>
    Public Sub J10_GetAPIPropertyID_TellsTheConfiguredPropertyID()
        SetConfig("api_propertyid", "4711")
        ' The value is stored as text and read back as an integer.
        Assert.Equal(4711, Service.GetAPIPropertyID())
    End Sub

#End Region

End Class

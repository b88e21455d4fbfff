Imports CommonUtilities.Enums
Imports CommonUtilities.SerializationHelper
Imports log4net.Core
Imports Tests.AccountsTests
Imports ZenlaFen.CVPS_Objects
Imports ZenlaFen.WELMEZA

''' <summary>
''' J42-J47 and J55-J57: the client log, tickets, vehicles, drivers, receipts, the clean-up of the parked list and
''' SMS, through ProcessRequest as the WCF host calls it or through RequestProcessor's public members.
''' </summary>
Public Class TicketsTests

    ''' <summary>
    ''' Ten hex characters of a fresh GUID. xUnit builds a new instance of the class for each test,
    ''' so each test gets its own Tag. Messages, plates, names and config values end in it, which
    ''' lets assertions on the shared database and the shared logs find only this test's rows.
    ''' </summary>
    Private ReadOnly Tag As String = Guid.NewGuid().ToString("N").Substring(0, 10)
    ''' <summary>
    ''' "T" plus nine hex characters: ten characters used as a ticket number or as a guest type's
    ''' ticket prefix. J44 appends digits to it, so Prefix &amp; "1000" is the first number that
    ''' guest type issues.
    ''' </summary>
    Private ReadOnly Prefix As String = "T" & Guid.NewGuid().ToString("N").Substring(0, 9)

    ''' <summary>
    ''' A shared constructor runs once before the class is first used, so KeepClientConfiguration
    ''' from AccountsTests runs ahead of every test here.
    ''' </summary>
    Shared Sub New()
        KeepClientConfiguration()
    End Sub

    ' Saves a new ticket through SaveNewTicket and returns its ParkingTransID.
    Private Shared Function SaveTicket(ticket As TicketInformation) As Long
        ' The ticket goes through the dispatcher serialized under the key "Ticket". A non-zero
        ' ResultError fails the test with the handler's Message as its text.
        Dim response As CVPSResponse = Run("SaveNewTicket", "Ticket", SerializationHelpers.Serialize(ticket))
        Assert.True(response.ResultError = 0, response.Message)
        ' On success ResultsObject holds the new ParkingTransID. CLng turns it into a Long for the
        ' callers.
        Return CLng(response.ResultsObject)
    End Function

    ' A column of the ticket number's latest transaction.
    Private Shared Function Latest(column As String, ticketNumber As String) As String
        ' The column name is spliced into the SQL because a column cannot be a parameter, so
        ' callers pass only fixed names. The subquery picks the highest ParkingTransID of the
        ' ticket number, so after a cancel adds a transaction the value comes from the newest row.
        ' Tests check NULL columns with String.IsNullOrEmpty.
        Return Scalar($"SELECT {column} FROM TicketInformation WHERE ParkingTransID = (SELECT max(ParkingTransID) FROM TicketInformation WHERE TicketNumber = @p0)", ticketNumber)
    End Function

    ''' <summary>
    ''' Inserts a guest type whose tickets run from first to last under Prefix, with TicketNext set
    ''' to nextNumber (empty by default) and DefaultRateID 3. J44 later expects RateID 3 on a ticket
    ''' resolved through this type. SCOPE_IDENTITY returns the new id, which CInt converts.
    ''' </summary>
    Private Function NewGuestType(first As String, last As String, Optional nextNumber As String = "") As Integer
        Return CInt(Scalar("INSERT INTO GuestType (GuestTypeDesc, TicketPrefix, TicketStart, TicketEnd, TicketNext, DefaultRateID) VALUES (@p0, @p1, @p2, @p3, @p4, 3); SELECT SCOPE_IDENTITY()",
                           "Guests " & Tag, Prefix, first, last, nextNumber))
    End Function

    ' A lot: a location, an employee with a user named "u" & Tag, and a rate of a flat 12.00 a visit.
    Private Function NewLot(ByRef location As Integer, ByRef employee As Integer) As Integer
        ' ByRef lets one call hand back the location, the employee and the rate. J55 and J56 need
        ' all three to save and pay a ticket.
        location = CInt(Scalar("INSERT INTO Location (LocationDesc) VALUES (@p0); SELECT SCOPE_IDENTITY()", "Lot " & Tag))
        ' The employee row carries UserID 1 as a literal. The user row below points back at this
        ' employee through EmployeeID.
        employee = CInt(Scalar("INSERT INTO Employee (EmployeeNumber, FirstName, UserID) VALUES (@p0, 'Sam', 1); SELECT SCOPE_IDENTITY()", "E" & Tag))
        ' Username "u" & Tag is the name J55 passes as the cashier, so the payment resolves to
        ' this user and employee.
        Scalar("INSERT INTO [User] (Username, FirstName, EmployeeID) VALUES (@p0, 'Sam', @p1)", "u" & Tag, employee)
        ' Schedule type 1 with FlatAmount 12. J55 pays 12D against a ticket at this rate.
        Dim schedule As Integer = CInt(Scalar("INSERT INTO RateSchedule (RateScheduleTypeID, FlatAmount, RateScheduleDesc) VALUES (1, 12, @p0); SELECT SCOPE_IDENTITY()", Tag))
        ' @p2 appears seven times, so every weekday column uses the one schedule and any day of
        ' the week charges the same 12.00.
        Return CInt(Scalar("INSERT INTO Rate (RateDesc, IsEnabled, MondayRateScheduleID, TuesdayRateScheduleID, WednesdayRateScheduleID, ThursdayRateScheduleID, " &
                           "FridayRateScheduleID, SaturdayRateScheduleID, SundayRateScheduleID) VALUES (@p0, @p1, @p2, @p2, @p2, @p2, @p2, @p2, @p2); SELECT SCOPE_IDENTITY()", "Flat " & Tag, True, schedule))
    End Function

    <Fact>
    Public Sub J42_WritesTheClientsMessageAtItsLevelWithItsUserAndTransaction()
        ' A MemoryAppender keeps events in a list, so the test can read back exactly what the
        ' "Log" handler wrote.
        Dim memory As New log4net.Appender.MemoryAppender()
        ' The logger named "CVPS" is taken from the repository of RequestProcessor's assembly, the
        ' same logger the handler writes to. The cast exposes AddAppender and the hierarchy.
        Dim logger = CType(log4net.LogManager.GetLogger(GetType(RequestProcessor).Assembly, "CVPS").Logger, log4net.Repository.Hierarchy.Logger)
        ' Marking the hierarchy configured lets it pass events to appenders even when no log4net
        ' configuration was loaded for that repository.
        logger.Hierarchy.Configured = True
        logger.AddAppender(memory)
        Try
            Send("Log", "Message", "drawer open " & Tag, "Type", "Warn", "UserId", "7", "TransId", "99")
            ' This message also ends in Tag, so the Single below fails if a message with an
            ' unknown level such as "Loud" is logged at all.
            Send("Log", "Message", "not a level " & Tag, "Type", "Loud")
            Dim logged As LoggingEvent = memory.GetEvents().Single(Function(e) e.RenderedMessage.EndsWith(Tag))
            Assert.Equal("drawer open " & Tag, logged.RenderedMessage)
            Assert.Equal(Level.Warn, logged.Level)
            ' UserId and TransId arrive as event properties under the names "userId" and
            ' "transId", and read back as the strings "7" and "99".
            Assert.Equal({"7", "99"}, {logged.LookupProperty("userId"), logged.LookupProperty("transId")})
        Finally
            ' Removing the appender in Finally keeps it from collecting events from later tests,
            ' even when an assertion above fails.
            logger.RemoveAppender(memory)
        End Try
    End Sub

    <Fact>
    Public Sub J43_CancelsARequestWithANewTransactionOfTheTicket()
        SaveTicket(New TicketInformation With {.TicketNumber = Prefix, .License = "C" & Tag, .RequestDateTime = Now})
        ' The handler takes the ticket number serialized, not as a plain string.
        Send("CancelRequest", "TicketNumber", SerializationHelpers.Serialize(Prefix))
        ' Two rows for the number: cancelling adds a new transaction rather than changing the
        ' saved one.
        Assert.Equal("2", Scalar("SELECT count(*) FROM TicketInformation WHERE TicketNumber = @p0", Prefix))
        ' The newest transaction has no request time, yet it keeps the license copied from the old
        ' row.
        Assert.True(String.IsNullOrEmpty(Latest("RequestDateTime", Prefix)))
        Assert.Equal("C" & Tag, Latest("License", Prefix))
    End Sub

    <Fact>
    Public Sub J43_ACancelledDeliveryArrivesWhereTheCarWasDelivered()
        ' The car arrived at location 1 and was taken out of the garage and delivered to location
        ' 7.
        SaveTicket(New TicketInformation With {.TicketNumber = Prefix, .ArrivalLocationID = 1, .GarageExitDateTime = Now, .DeliveryDateTime = Now, .DeliveryLocationID = 7})
        Send("CancelRequest", "TicketNumber", SerializationHelpers.Serialize(Prefix))
        ' After the cancel, the new transaction's arrival location is the old delivery location,
        ' 7, not the original 1.
        Assert.Equal("7", Latest("ArrivalLocationID", Prefix))
        Assert.True(String.IsNullOrEmpty(Latest("DeliveryDateTime", Prefix)))

        ' A number with no transaction is refused as a validation error. ResultError is cast to
        ' the enum to compare the two.
        Assert.Equal(CVPSResponse.ResultErrorCode.ValidationError, CType(Run("CancelRequest", "TicketNumber", SerializationHelpers.Serialize(Prefix & "x")).ResultError, CVPSResponse.ResultErrorCode))
        ' The refused cancel adds no row for the unknown number.
        Assert.Equal("0", Scalar("SELECT count(*) FROM TicketInformation WHERE TicketNumber = @p0", Prefix & "x"))
    End Sub

    <Fact>
    Public Sub J44_IssuesANewTicket()
        ' The range is 1000 to 1999 and TicketNext is empty, so the next number is Prefix plus
        ' TicketStart, "1000".
        Dim guestType As Integer = NewGuestType("1000", "1999")
        Assert.Equal(Prefix & "1000", Result(Of String)(Send("LookNextTicketNumber", "GuestTypeID", guestType)))
        ' Initializing takes the next number of the guest type. The ticket comes back in
        ' ResultsObject, so Run, not Send, is used here.
        Dim ticket = CType(Run("InitializeNewTicketByGuestType", "GuestTypeID", guestType, "AreaID", 4, "LicenseStateAbbrev", "NV").ResultsObject, TicketInformation)
        Assert.Equal(Prefix & "1000", ticket.TicketNumber)
        ' The counter moves on at initialization, before any save: a second look gives "1001".
        Assert.Equal(Prefix & "1001", Result(Of String)(Send("LookNextTicketNumber", "GuestTypeID", guestType)))
        ' Prefix & "1500" lies inside the guest type's range, so the type is found from the
        ' number. Its RateID 3 comes from DefaultRateID, and its arrival location comes from the
        ' LocationID parameter, 2.
        Dim byNumber As TicketInformation = Result(Of TicketInformation)(Send("InitializeNewTicketByTicketNumber", "TicketNumber", Prefix & "1500", "AreaID", 4, "LicenseStateAbbrev", "NV", "LocationID", 2))
        Assert.Equal({guestType, 3, 2}, {byNumber.GuestTypeID, byNumber.RateID, byNumber.ArrivalLocationID})

        Dim transID As Long = SaveTicket(ticket)
        ' The saved row keeps the number issued by initialization.
        Assert.Equal(Prefix & "1000", Scalar("SELECT TicketNumber FROM TicketInformation WHERE ParkingTransID = @p0", transID))
    End Sub

    <Fact>
    Public Sub J44_TicketNumbersWrapAroundAndAKnownPlateKeepsItsVehicle()
        ' The range is 1000 to 1001 with TicketNext already at the end, 1001.
        Dim guestType As Integer = NewGuestType("1000", "1001", "1001")
        ' Issuing 1001 uses up the range, so the next look wraps back to TicketStart, "1000".
        Assert.Equal(Prefix & "1001", CType(Run("InitializeNewTicketByGuestType", "GuestTypeID", guestType, "AreaID", 4, "LicenseStateAbbrev", "NV").ResultsObject, TicketInformation).TicketNumber)
        Assert.Equal(Prefix & "1000", Result(Of String)(Send("LookNextTicketNumber", "GuestTypeID", guestType)))

        ' Two tickets with the same plate and state. Only the first names a guest.
        Dim first As Long = SaveTicket(New TicketInformation With {.TicketNumber = Prefix & "1", .License = "K" & Tag, .LicenseStateAbbrev = "NV", .GuestFirstName = "Lee", .GuestLastName = Tag})
        Dim second As Long = SaveTicket(New TicketInformation With {.TicketNumber = Prefix & "2", .License = "K" & Tag, .LicenseStateAbbrev = "NV"})
        Dim vehicle As String = Scalar("SELECT VehicleID FROM TicketInformation WHERE ParkingTransID = @p0", first)
        ' Both transactions point at one VehicleID, and only one Vehicle row exists for the plate.
        Assert.Equal(vehicle, Scalar("SELECT VehicleID FROM TicketInformation WHERE ParkingTransID = @p0", second))
        Assert.Equal("1", Scalar("SELECT count(*) FROM Vehicle WHERE License = @p0", "K" & Tag))
        ' The driver row linked to the first ticket holds the guest's first name.
        Assert.Equal("Lee", Scalar("SELECT d.FirstName FROM Driver d JOIN TicketInformation t ON t.DriverID = d.DriverID WHERE t.ParkingTransID = @p0", first))

        ' A blank ticket number gives -3. A call with no Ticket parameter at all gives -2.
        Assert.Equal(-3, Run("SaveNewTicket", "Ticket", SerializationHelpers.Serialize(New TicketInformation With {.TicketNumber = " "})).ResultError)
        Assert.Equal(-2, Run("SaveNewTicket").ResultError)
    End Sub

    <Fact>
    Public Sub J45_KeepsVehicles()
        Dim plate As String = "P" & Tag
        ' AddVehicle reports the new id in the response's Parameters under "VehicleID".
        Dim vehicleID As Long = CLng(Send("AddVehicle", "Vehicle", New Vehicle With {.License = plate, .LicenseStateAbbrev = "NV", .MakeDesc = "Saab", .ColorDesc = "Red"}).Parameters("VehicleID"))
        Dim found As Vehicle = Result(Of List(Of Vehicle))(Send("RetrieveVehicleByLicensePlate", "LicensePlate", plate, "LicensePlateStateAbbrev", "NV")).Single()
        Assert.Equal(vehicleID, found.VehicleID)
        ' The same plate under another state finds nothing, so the lookup matches on both plate
        ' and state.
        Assert.Empty(Result(Of List(Of Vehicle))(Send("RetrieveVehicleByLicensePlate", "LicensePlate", plate, "LicensePlateStateAbbrev", "CA")))

        found.ColorDesc = "Blue"
        ' The action travels as the integer of Actions.Update. The handler's result is a Boolean.
        Assert.True(Result(Of Boolean)(Send("AddUpdateOrDeleteVehicle", "Action", CInt(Actions.Update), "Vehicle", found)))
        ' The filter "BLU" finds the colour just changed to "Blue", so it matches part of the
        ' value regardless of case. RecordCount in Parameters gives the total number of matches.
        Dim listed As CVPSResponse = Send("RetrieveVehicles", "License", plate, "ColorDesc", "BLU")
        Assert.Equal(1, listed.Parameters("RecordCount"))
        Assert.Equal(vehicleID, Result(Of List(Of Vehicle))(listed).Single().VehicleID)

        ' Deleting the vehicle, after which the row is gone.
        Send("AddUpdateOrDeleteVehicle", "Action", CInt(Actions.Delete), "Vehicle", found)
        ' Updating the deleted vehicle through the WCF host's ProcessRequest gives -1.
        Assert.Equal(-1, New RALVINIX.ProcessRequest().ProcessRequest(AccountsTests.Request("AddUpdateOrDeleteVehicle", {"Action", CInt(Actions.Update), "Vehicle", found})).ResultError)
    End Sub

    <Fact>
    Public Sub J46_FindsDrivers()
        ' Two drivers share the last name "D" & Tag. Only the first is active.
        Dim active As Long = CLng(Scalar("INSERT INTO Driver (FirstName, LastName, IsActive) VALUES ('Zoe', @p0, @p1); SELECT SCOPE_IDENTITY()", "D" & Tag, True))
        Scalar("INSERT INTO Driver (FirstName, LastName, IsActive) VALUES ('Old', @p0, @p1)", "D" & Tag, False)
        ' The search is lower-case, yet it finds the active driver alone, so it ignores case and
        ' leaves inactive drivers out.
        Assert.Equal(active, Result(Of List(Of Driver))(Send("RetrieveDrivers", "LastOrFirstNameSearch", "d" & Tag)).Single().DriverID)
        Assert.Equal("Zoe", Result(Of Driver)(Send("RetrieveDriver", "DriverID", active)).FirstName)
        ' The full name is given first name first, in another case than stored, and still resolves
        ' to the active driver.
        Assert.Equal(active, Result(Of Driver)(Send("RetrieveDriverByFullName", "FullName", "zoe D" & Tag)).DriverID)
    End Sub

    ' The reservation partners' relays are the stand-ins under /stubs; the seed file points arrival_Local*WSURL at them.
    <Fact>
    Public Sub J47_TellsTheReservationPartnerOfAnArrivalAndAnExit()
        ' CreatedBy chooses which partner relay is told of the event. This reservation is keyed by
        ' its ReservationNumber.
        Dim reservation As New Reservation With {.ReservationNumber = "R" & Tag, .CreatedBy = "ParkWhizWS"}
        Assert.True(CBool(Run("ProcessReservation", "Reservation", reservation, "Event", "arrival").ResultsObject))
        ' An arrival and then a request (the exit) are both accepted.
        Assert.True(CBool(Run("ProcessReservation", "Reservation", reservation, "Event", "request").ResultsObject))
    End Sub

    <Fact>
    Public Sub J47_APartnerRefusesAMoveThatDoesNotFitAndAnExitNeedsItsFee()
        ' This partner's reservation is keyed by its BarCode rather than a reservation number.
        Dim reservation As New Reservation With {.BarCode = "B" & Tag, .CreatedBy = "ParkMobileWS"}
        Assert.True(CBool(Run("ProcessReservation", "Reservation", reservation, "Event", "arrival").ResultsObject))
        ' A second arrival of the same reservation is refused. Its message contains "already in".
        Dim again As CVPSResponse = Run("ProcessReservation", "Reservation", reservation, "Event", "arrival")
        Assert.False(CBool(again.ResultsObject))
        Assert.Contains("already in", again.Message)

        ' A third partner's reservation with arrival and return times, two hours apart.
        Dim spotHero As New Reservation With {.ReservationNumber = "S" & Tag, .CreatedBy = "SpotHeroWS", .ArrivalDateTime = Now, .ReturnDate = Now.AddHours(2)}
        ' This partner's exit needs a ParkingFee parameter. Without one the message names the
        ' missing fee.
        Assert.Equal("ParkingFee is nothing", Run("ProcessReservation", "Reservation", spotHero, "Event", "request").Message)
        ' With no Event parameter the request fails with -1.
        Assert.Equal(-1, Run("ProcessReservation", "Reservation", spotHero).ResultError)
    End Sub

    Private Shared Function ReceiptFee() As ParkingFee
        ' Fee 20, discounts 5, services 3 and one tax of 1.80. The receipt tests compute their
        ' totals from these.
        Return New ParkingFee With {.ParkingFee = 20D, .TotalDiscounts = 5D, .TotalServices = 3D, .Taxes = New List(Of TicketTaxesInformation) From {New TicketTaxesInformation With {.TaxDesc = "City Tax", .Amount = 1.8D}}}
    End Function

    <Fact>
    Public Sub J55_CreatesAReceipt()
        ' TipAmount 2 is set so the total charge includes a tip.
        Dim ticket As New TicketInformation With {.TicketNumber = Prefix, .License = "R1", .LicenseStateAbbrev = "NV", .TipAmount = 2D}
        Dim response As CVPSResponse = Run("CreateReceipt", "Ticket", ticket, "ParkingFee", ReceiptFee())
        Assert.Equal(0, response.ResultError)
        Dim receipt As String = CStr(response.ResultsObject)
        Assert.Contains(" Ticket/Location: " & Prefix & vbCrLf, receipt)
        ' Tax lines show the tax description, right-aligned, with two decimals.
        Assert.Contains("        City Tax: 1.80" & vbCrLf, receipt)
        ' 20 − 5 + 3 + 1.80 + 2.00 tip = 21.80, so the total charge is fee minus discounts plus
        ' services, taxes and tip.
        Assert.Contains("    Total Charge: 21.80" & vbCrLf, receipt)
    End Sub

    <Fact>
    Public Sub J55_TheValetAppReceiptNamesThePaymentAndTheChange()
        ' "<b>" in the number checks that the HTML receipt escapes the ticket number. One card
        ' transaction has status "A" and one status "V".
        Dim ticket As New TicketInformation With {.TicketNumber = "<b>" & Prefix, .TotalFee = 25D,
            .CreditCardTransactions = New List(Of CreditCardTransaction) From {New CreditCardTransaction With {.StatusCode = "A", .CardTypeID = 1, .Amount = 10D}, New CreditCardTransaction With {.StatusCode = "V", .CardTypeID = 4, .Amount = 15D}}}
        ' ForValetApp turns the receipt into HTML, and AmountTendered "30" is given as text.
        Dim receipt As String = CStr(Run("CreateReceipt", "Ticket", ticket, "ParkingFee", ReceiptFee(), "ForValetApp", True, "AmountTendered", "30").ResultsObject)
        Assert.Contains("&lt;b&gt;" & Prefix, receipt)
        ' There is no tip here, so the charge is 20 − 5 + 3 + 1.80 = 19.80 and the change is 30 −
        ' 19.80 = 10.20.
        Assert.Matches("Change Due:</td><td[^>]*>(&nbsp;)*10\.20</td>", receipt)
        ' With both transactions present, the payment type names both, joined by "/".
        Assert.Matches("Payment Type:</td><td[^>]*>(&nbsp;)*VISA/CASH</td>", receipt)
        ticket.CreditCardTransactions.RemoveAt(0)
        ' Removing the first transaction drops the first name, leaving "CASH".
        Assert.Matches("Payment Type:</td><td[^>]*>(&nbsp;)*CASH</td>", CStr(Run("CreateReceipt", "Ticket", ticket, "ParkingFee", ReceiptFee(), "ForValetApp", True, "AmountTendered", "30").ResultsObject))
        ' A Nothing ticket is refused with -2.
        Assert.Equal(-2, Run("CreateReceipt", "Ticket", Nothing).ResultError)
    End Sub

    <Fact>
    Public Sub J55_MailsTheReceiptOfAPayment()
        Dim location, employee As Integer
        Dim rate As Integer = NewLot(location, employee)
        ' The ticket was checked in two hours ago at the lot's flat rate of 12.00.
        Dim transID As Long = SaveTicket(New TicketInformation With {.TicketNumber = Prefix, .ArrivalLocationID = location, .RateID = rate, .CheckInDateTime = Now.AddHours(-2)})
        Dim result As String = ""
        ' The cashier's username is the one NewLot created. The final argument receives a message
        ' that becomes the assertion's text on failure. The mail's change of 8.00 equals the 20D
        ' tendered less the 12.00 charge.
        Assert.True(New RequestProcessor().ProcessCashPaymentAndRequest(transID, employee, Now, employee, location, "u" & Tag, 12D, New List(Of String), New List(Of String),
                                                                        Tag & "@example.com", False, False, 0D, 20D, 8D, result), result)
        ' Single demands exactly one mail that mentions the ticket number.
        Dim mail As String = Mails(Prefix).Single()
        Assert.Contains("Thank you for your purchase!", mail)
        Assert.Contains(Tag & "@example.com", mail)
        Assert.Contains("Content-Type: text/html", mail)
        ' The change cell allows whitespace between the cells and any run of &nbsp; before the
        ' amount.
        Assert.Matches("Change Due:</td>\s*<td[^>]*>(&nbsp;)*8\.00</td>", mail)
    End Sub

    <Fact>
    Public Sub J56_ChangesTheRateOfParkedTickets()
        SaveTicket(New TicketInformation With {.TicketNumber = Prefix, .RateID = 1})
        Dim changed As String = "", failed As String = "", errorNumber As Integer, errorMessage As String = ""
        ' One number exists and one does not. The call still returns True, and the two outcomes
        ' are reported in the out strings.
        Assert.True(New RequestProcessor().ExecuteRateChange(New List(Of String) From {Prefix, Prefix & "x"}, 77, changed, failed, errorNumber, errorMessage))
        ' The changed and failed out strings hold, respectively, the saved number and the unknown
        ' one.
        Assert.Equal({Prefix, Prefix & "x"}, {changed, failed})
        ' The newest transaction carries the new rate, 77.
        Assert.Equal("77", Latest("RateID", Prefix))
    End Sub

    <Fact>
    Public Sub J56_ScrubsParkedTicketsAndUndoesAScrub()
        Dim location, employee As Integer
        Dim rate As Integer = NewLot(location, employee)
        ' An active discount for the scrub to apply. RemoveScrubByTicketNumber later takes the
        ' same id.
        Dim discount As Integer = CInt(Scalar("INSERT INTO Discount (DiscountDesc, IsActive) VALUES (@p0, @p1); SELECT SCOPE_IDENTITY()", "Scrub " & Tag, True))
        ' The ticket has been parked for five hours at the lot's rate.
        SaveTicket(New TicketInformation With {.TicketNumber = Prefix, .ArrivalLocationID = location, .RateID = rate, .CheckInDateTime = Now.AddHours(-5)})
        Dim tickets As New List(Of String) From {Prefix, Prefix & "x"}
        Dim delivered As String = "", failed As String = "", errorNumber As Integer, errorMessage As String = ""
        ' The ticket list is passed for both list parameters. Delivered and failed numbers come
        ' back in the out strings.
        Assert.True(New RequestProcessor().ExecuteScrub(tickets, tickets, employee, location, discount, delivered, failed, errorNumber, errorMessage), errorMessage)
        Assert.Equal({Prefix, Prefix & "x"}, {delivered, failed})
        ' A scrubbed ticket gets request type 10, cashier name "scrub" and is marked paid.
        Assert.Equal({"10", "scrub", "True"}, {Latest("RequestTypeID", Prefix), Latest("CashierFullName", Prefix), Latest("IsPaid", Prefix)})
        ' The scrub also records a delivery time.
        Assert.False(String.IsNullOrEmpty(Latest("DeliveryDateTime", Prefix)))

        ' Undoing the scrub clears the delivery time and the paid flag, removes the ticket's
        ' discount rows and voids its cash transaction, setting status "V".
        Assert.True(New RequestProcessor().RemoveScrubByTicketNumber(Prefix, employee, discount, errorNumber, errorMessage), errorMessage)
        Assert.True(String.IsNullOrEmpty(Latest("DeliveryDateTime", Prefix)))
        Assert.Equal("False", Latest("IsPaid", Prefix))
        Assert.Equal("0", Scalar("SELECT count(*) FROM TicketDiscountInformation d JOIN TicketInformation t ON t.ParkingTransID = d.ParkingTransID WHERE t.TicketNumber = @p0", Prefix))
        Assert.Equal("V", Scalar("SELECT StatusCode FROM CashTransaction WHERE TicketNumber = @p0", Prefix))
    End Sub

    ' The lines of the record of a stand-in under /stubs ($VALET_RUN_DIR/stubs/<name>.log) that hold the text.
    Private Shared Function Records(name As String, text As String) As List(Of String)
        ' VALET_RUN_DIR falls back to /tmp/valet-run. The record of each service is
        ' stubs/<name>.log under it.
        Dim file As String = IO.Path.Combine(If(Environment.GetEnvironmentVariable("VALET_RUN_DIR"), "/tmp/valet-run"), "stubs", name & ".log")
        ' The whole file is read on each call, and only lines containing the text are kept, so
        ' tags keep tests from seeing each other's lines.
        Return IO.File.ReadAllLines(file).Where(Function(l) l.Contains(text)).ToList()
    End Function

    Private Shared Sub SetConfig(key As String, value As String)
        ' Deleting before inserting leaves one system-wide row (DeviceID -1) per key. @p0 is
        ' reused in both statements.
        Scalar("DELETE FROM syst.ConfigSystem WHERE ConfigKey = @p0; INSERT INTO syst.ConfigSystem (ConfigKey, ConfigValue, DeviceID) VALUES (@p0, @p1, -1)", key, value)
    End Sub

    <Fact>
    Public Sub J57_SendsSMS()
        Dim processor As New RequestProcessor()
        Assert.True(processor.SendSMS("Car ready " & Tag, "5550100001"))
        ' The ten-digit number is recorded with a leading 1, as an eleven-digit field between
        ' tabs.
        Assert.Contains(vbTab & "15550100001" & vbTab, Records("SmsService", "Car ready " & Tag).Single())
        Assert.True(processor.SendMultipleSMS("Both " & Tag, {"12", "15550100002"}))
        ' The tab-separated field at index 6 reads "False" for "12" and "True" for the
        ' eleven-digit number, in the order they were given.
        Assert.Equal({"False", "True"}, Records("SmsService", "Both " & Tag).Select(Function(l) l.Split(vbTab(0))(6)))
        Dim errorOut As String = ""
        ' This overload also takes a ticket number. Its error out string stays empty on success.
        Assert.True(processor.SendSMS("Overdue " & Tag, "5550100003", 0, Prefix, errorOut), errorOut)
        Assert.Equal("", errorOut)
        ' Sending with a ticket number writes one ManagersLogEvent row for that ticket.
        Assert.Equal("1", Scalar("SELECT count(*) FROM ManagersLogEvent WHERE TicketNumber = @p0", Prefix))
    End Sub

    <Fact>
    Public Sub J57_TextsTicketlessAndExpiryLinksAndAsksForASurvey()
        SetConfig("vp_ticketless_url", "https://valet.example/" & Tag)
        ' The message template has the placeholders [TicketNumber] and [Link], which the expiry
        ' text fills in.
        SetConfig("smsAlert_ExpirationMessage", "Ticket [TicketNumber] expired: [Link]")
        SetConfig("valetapp_allowticketless", "true")
        SetConfig("vp_SendSMSSurvey", "true")
        Try
            Dim processor As New RequestProcessor(), errorOut As String = ""
            Assert.True(processor.SendSMSTicketless(New TicketInformation With {.TicketNumber = Prefix, .Phone = "15550100004"}, errorOut), errorOut)
            ' The ticketless link is the configured URL followed by "?Hash=" and word characters.
            Assert.Matches("request your ticket : https://valet\.example/" & Tag & "\?Hash=\w+", Records("SmsService", Tag).Single())
            Assert.True(processor.SendSMSExpiredTicket(New TicketInformation With {.TicketNumber = Prefix & "e", .Phone = "5550100005"}, "", errorOut), errorOut)
            ' The ten-digit phone is again recorded with a leading 1. Both placeholders are
            ' replaced in the message.
            Assert.Matches("15550100005\t.*Ticket " & Prefix & "e expired: https://valet\.example/" & Tag & "\?Hash=\w+", Records("SmsService", Prefix & "e").Single())
            processor.SendInfoToAPIForHandleSMSSurvey(New TicketInformation With {.TicketNumber = Prefix & "s", .Phone = "15550100006"})
            ' Handling the survey makes exactly one record in the RequestService log that carries
            ' the ticket number.
            Assert.Single(Records("RequestService", Prefix & "s"))
        Finally
            ' Only the two feature flags are deleted here. The URL and message keys stay in place.
            Scalar("DELETE FROM syst.ConfigSystem WHERE ConfigKey IN ('valetapp_allowticketless', 'vp_SendSMSSurvey')")
        End Try
    End Sub

End Class

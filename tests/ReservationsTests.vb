Imports CommonUtilities
Imports ZenlaFen.CVPS_Objects
Imports Tests.MasterDataTests

''' <summary>
''' J20-J22: online reservations, frequent-parker points and the central API, through ProcessRequest as in
''' MasterDataTests. All but the multi-use charge call services outside the product (their stand-ins and the settings
''' that point at them come with start.sh): those go to the running program (MasterDataTests.Remote), but for the
''' frequent parker's reservation, whose parameter is an object and so stays in the test process, where its sign-in to
''' the user directory needs a WCF client that Mono can configure there (see Remote).
''' </summary>
Public Class ReservationsTests

    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own ten-character tag for
    ''' the numbers and barcodes it creates.
    ''' </summary>
    Private ReadOnly Tag As String = Guid.NewGuid().ToString("N").Substring(0, 10)

    <Fact>
    Public Sub J20_ChargesAMultiUseReservationsPrepaymentOnce()
        ' The user row is added only when it is absent, so repeated runs leave a single row.
        Scalar("INSERT INTO [User] (Username, FirstName) SELECT @p0, @p1 WHERE NOT EXISTS (SELECT 1 FROM [User] WHERE Username = @p0)", "CVPSAPIPayments", "API")
        ' A new reservation type with mobile payment type 101, which the last assertion reads
        ' back.
        Dim reservationType As Integer = CInt(Scalar("INSERT INTO ReservationType (MobilePaymentTypeID) VALUES (@p0); SELECT SCOPE_IDENTITY()", 101))
        Dim ticket As New TicketInformation With {.TicketNumber = "M" & Tag, .ParkingTransID = NewID(), .ArrivalLocationID = 3}
        Dim reservation As New Reservation With {.ReservationTypeID = reservationType, .PrePaidAmount = 30D, .CustomerFirstName = "Ann", .CustomerLastName = "Archer"}
        ' The first call answers with an empty Message; the same ticket and reservation sent again
        ' is refused.
        Assert.Equal("", Run("AddMultiUseReservationTransaction", "Ticket", ticket, "Reservation", reservation).Message)
        Assert.Equal("Transaction already exists.", Run("AddMultiUseReservationTransaction", "Ticket", ticket, "Reservation", reservation).Message)
        ' Raising the prepayment from 30 to 45 records a new transaction for the difference of 15,
        ' read from the newest row.
        reservation.PrePaidAmount = 45D
        Run("AddMultiUseReservationTransaction", "Ticket", ticket, "Reservation", reservation)
        Assert.Equal("15.0000", Scalar("SELECT Amount FROM MobilePaymentTransaction WHERE TicketNumber = @p0 ORDER BY TransactionID DESC", ticket.TicketNumber))
        ' The oldest row for the ticket must hold the customer's first and last name, payment type
        ' 101, ArrivalLocationID 3 and status A.
        Assert.Equal("Ann Archer|101|3|A", Scalar("SELECT CustomerName || '|' || MobilePaymentTypeID || '|' || LocationID || '|' || StatusCode FROM MobilePaymentTransaction WHERE TicketNumber = @p0 ORDER BY TransactionID", ticket.TicketNumber))
    End Sub

    <Fact>
    Public Sub J20_J21_J22_RefuseIncompleteRequestsBeforeCallingOut()
        ' Each request lacks one required parameter and must be refused with its own message
        ' before any outside service is called.
        Assert.Equal("Ticket is not valid.", Run("AddMultiUseReservationTransaction", "Reservation", New Reservation).Message)
        Assert.Equal("Reservation is not valid.", Run("AddMultiUseReservationTransaction", "Ticket", New TicketInformation).Message)
        Assert.Equal("Frequent Parker Number is not valid.", Run("SendFrequentParkerPoints", "Points", "5").Message)
        ' Zero points is refused just as a missing number is.
        Assert.Equal("No points sent.", Run("SendFrequentParkerPoints", "FPP_Number", "F1", "Points", "0").Message)
        ' Ticket number "0" fails even with CalculateToPaidDateTime set; a usable number sent
        ' without a PaidDateTime fails on the date instead.
        Assert.Equal("Ticket number not valid.", Run("GetTicketFeeAPI", "TicketNumber", "0", "CalculateToPaidDateTime", "true").Message)
        Assert.Equal("Invalid Paid Date/Time.", Run("GetTicketFeeAPI", "TicketNumber", "12").Message)
        Assert.Equal("Employee number not provided.", Run("GarageAccessAPI", "TicketNumber", "12").Message)
        Assert.Equal("Ticket number not provided.", Run("GarageAccessAPI", "EmployeeNumber", "7").Message)
    End Sub

    <Fact>
    Public Sub J20_ChecksOutAParkonectReservation()
        Dim reservation As Integer = CInt(Scalar("INSERT INTO Reservation (BarCode, ReservationNumber) VALUES (@p0, @p1); SELECT SCOPE_IDENTITY()", "PX" & Tag, "R-" & Tag))
        ' ResultError is 0 even though the reservation is reported not found, and the checkout
        ' call is still recorded for the barcode.
        Dim response As CVPSResponse = Remote("CheckOutParkonectReservation", "ReservationId", reservation, "PaidDateTime", Now, "TicketNumber", "T" & Tag)
        Assert.Equal(0, response.ResultError)
        Assert.Equal("Reservation not found", response.Message)
        ' Without PaidDateTime the request is refused with a message.
        Assert.Equal("ReservationID or PaidDateTime not valid.", Remote("CheckOutParkonectReservation", "ReservationId", reservation).Message)
        ' Fields two and three of the record found for the barcode must be the call name and the
        ' barcode.
        Assert.Equal({"CheckOut", "PX" & Tag}, StandInRecord("ParkonectWS", "PX" & Tag).Skip(1).Take(2))
    End Sub

    <Fact>
    Public Sub J20_BringsInAReservationFromTheReservationService()
        ' The barcode is looked up by the outside service, and the reservation it returns is
        ' stored locally.
        Dim response As CVPSResponse = Remote("RetrieveAPIReservation", "Barcode", "PK1002")
        Assert.Equal(0, response.ResultError)
        Assert.Equal("", response.Message)
        ' The newest local reservation with that barcode must carry the number, last name,
        ' license, prepaid amount and prepaid flag.
        Assert.Equal("R-1002|Baker|XYZ789|40.0000|true", Scalar("SELECT ReservationNumber || '|' || CustomerLastName || '|' || License || '|' || PrePaidAmount || '|' || IsPrePaid FROM Reservation WHERE BarCode = @p0 ORDER BY ReservationID DESC", "PK1002"))
        ' A barcode the service does not know gives "No reservations."
        Assert.Equal("No reservations.", Remote("RetrieveAPIReservation", "Barcode", "PX" & Tag).Message)
    End Sub


    <Fact>
    Public Sub J21_SendsFrequentParkerPoints()
        Dim response As CVPSResponse = Remote("SendFrequentParkerPoints", "FPP_Number", "F" & Tag, "PropertyID", "4711", "ExternalID", Tag, "Points", "25", "Status", "1", "TotalFee", "12.50")
        Assert.Equal(0, response.ResultError)
        Dim sent As String() = StandInRecord("ParkonectWS", "F" & Tag)
        ' After the first field the record must list the call, number, external id, points, status
        ' and fee as sent, followed by "Success" and 25.
        Assert.Equal({"AddExternalRedeem", "F" & Tag, Tag, "25", "1", "12.50", "Success", "25"}, sent.Skip(1))
    End Sub

    <Fact>
    Public Sub J22_AsksTheGatewayForGarageAccessAndTheFee()
        Dim ticket As String = CStr(NewID())
        ' The same parameters are sent twice; on the second call the ticket is already inside.
        Dim access As Object() = {"EmployeeNumber", "77", "TicketNumber", ticket, "DirectionIn", "true", "Commit", "true", "DeviceID", 3}
        Dim response As CVPSResponse = Remote("GarageAccessAPI", access)
        Assert.Equal(0, response.ResultError)
        Assert.Equal("Access granted", response.Message)
        response = Remote("GarageAccessAPI", access)
        ' A repeated entry answers ResultError 2 with a message that names the ticket.
        Assert.Equal(2, response.ResultError)
        Assert.Equal("Ticket " & ticket & " is already in the garage", response.Message)

        ' The fee is asked up to a paid time 90 minutes from now.
        Assert.Equal(0, Remote("GetTicketFeeAPI", "TicketNumber", ticket, "CalculateToPaidDateTime", "true", "PaidDateTime", Now.AddMinutes(90)).ResultError)
        ' The tab-delimited ticket number picks out the record of this ticket's fee call.
        Dim priced As String() = StandInRecord("RequestService", vbTab & ticket & vbTab)
        Dim site As String = New ZenlaFen.CVPS_DAL.SystemHandler.ConfigSystemItemsDAL().GetConfigByKey("api_propertyid").ConfigValue
        ' Fields two to four must be the call name, the property id from the api_propertyid
        ' setting and the ticket number.
        Assert.Equal({"GetTicketFee", site, ticket}, priced.Skip(1).Take(3))
        ' Field six is parsed with the invariant culture, so the decimal point does not depend on
        ' the machine's culture; 11 is expected for the 90 minutes.
        Assert.Equal(11D, Decimal.Parse(priced(5), Globalization.CultureInfo.InvariantCulture))
    End Sub

End Class

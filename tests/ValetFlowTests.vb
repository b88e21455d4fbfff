Imports System.Data.SqlClient
Imports CommonUtilities
Imports CommonUtilities.SerializationHelper
Imports RALVINIX
Imports ZenlaFen.CVPS_DAL.ValetHandler
Imports ZenlaFen.CVPS_Objects

''' <summary>
''' J30, J32-J41: a car's way through the valet, from its request to the garage exit or a void, its card payments and
''' their publishing, and what the desks and the dispatcher read of it, through ProcessRequest as the WCF host calls it.
''' What a handler returns in ResultsObject alone (which the WCF host does not pass on) is read through
''' RequestProcessor's own dispatcher. The card processors, revenue publishing and the event hub are the stand-ins that
''' start.sh runs, found through the settings of its seed.
''' </summary>
Public Class ValetFlowTests

    ''' <summary>
    ''' One shared generator makes the ticket numbers, area ids and device ids for every test in the
    ''' class.
    ''' </summary>
    Private Shared ReadOnly Random As New Random()
    ''' <summary>
    ''' The WCF service class, called directly as an object, so requests take the host's path
    ''' without going over the wire.
    ''' </summary>
    Private ReadOnly Service As New ProcessRequest()

    ''' <summary>
    ''' The shared constructor calls AccountsTests.KeepClientConfiguration once before the class is
    ''' first used.
    ''' </summary>
    Shared Sub New()
        AccountsTests.KeepClientConfiguration()
    End Sub


    ' The response of the WCF host, which must report no error.
    Private Function Run(method As String, ParamArray parameters() As Object) As CVPSResponse
        ' The request is built from name, value pairs by TestData.Request. The failure text puts
        ' the method name before the handler's message.
        Dim response As CVPSResponse = Service.ProcessRequest(Request(method, parameters))
        Assert.True(response.ResultError = 0, method & ": " & response.Message)
        Return response
    End Function

    ' The ResultsObject of RequestProcessor's dispatcher.
    Private Shared Function RunInProcess(method As String, ParamArray parameters() As Object) As Object
        ' RequestProcessor's ProcessRequest fills the response passed to it, so a fresh
        ' CVPSResponse is created first and read afterwards.
        Dim response As New CVPSResponse
        Call New ZenlaFen.WELMEZA.RequestProcessor().ProcessRequest(Request(method, parameters), response)
        Assert.True(response.ResultError = 0, method & ": " & response.Message)
        ' Only ResultsObject is returned, for the handlers whose answer the WCF host does not
        ' carry in Results.
        Return response.ResultsObject
    End Function


    Private Shared Sub SetConfig(key As String, value As String, Optional deviceID As Integer = -1)
        ' The delete matches both key and device, so rows of the same key for other devices stay.
        ' @p0 and @p2 are reused in the insert.
        Scalar("DELETE FROM syst.ConfigSystem WHERE ConfigKey = @p0 AND DeviceID = @p2; INSERT INTO syst.ConfigSystem (ConfigKey, ConfigValue, DeviceID) VALUES (@p0, @p1, @p2)", key, value, deviceID)
    End Sub

    ' The request as a client of the running program sends it to ProcessRequest.svc (integer parameters); its ResultError.
    Private Shared Function OverSoap(method As String, ParamArray parameters() As Object) As Integer
        ' Each pair becomes a KeyValueOfstringanyType element typed xs:int. Values are written
        ' into the XML as they stand, so only integers fit.
        Dim values As New Text.StringBuilder()
        For i As Integer = 0 To parameters.Length - 1 Step 2
            values.Append($"<b:KeyValueOfstringanyType><b:Key>{parameters(i)}</b:Key><b:Value i:type=""c:int"" xmlns:c=""http://www.w3.org/2001/XMLSchema"">{parameters(i + 1)}</b:Value></b:KeyValueOfstringanyType>")
        Next
        ' The Request element uses the data contract namespaces of CVPS_Objects and of serialized
        ' arrays, inside the tempuri.org ProcessRequest operation.
        Dim envelope As String = "<s:Envelope xmlns:s=""http://schemas.xmlsoap.org/soap/envelope/""><s:Body><ProcessRequest xmlns=""http://tempuri.org/"">" &
            "<Request xmlns:a=""http://schemas.datacontract.org/2004/07/ZenlaFen.CVPS_Objects"" xmlns:i=""http://www.w3.org/2001/XMLSchema-instance"">" &
            $"<a:Method>{method}</a:Method><a:Parameters xmlns:b=""http://schemas.microsoft.com/2003/10/Serialization/Arrays"">{values}</a:Parameters></Request></ProcessRequest></s:Body></s:Envelope>"
        ' A WebClient posts the envelope with the SOAP 1.1 content type and SOAPAction headers to
        ' the host listening locally on port 8088.
        Using client As New Net.WebClient()
            client.Headers("Content-Type") = "text/xml; charset=utf-8"
            client.Headers("SOAPAction") = """http://tempuri.org/IProcessRequest/ProcessRequest"""
            Dim reply As String = client.UploadString("http://127.0.0.1:8088/ProcessRequest.svc", envelope)
            ' The regex reads the ResultError element's integer, which may be negative. A reply
            ' without one leaves the group empty, CInt throws, and the test fails.
            Return CInt(Text.RegularExpressions.Regex.Match(reply, "ResultError>(-?\d+)<").Groups(1).Value)
        End Using
    End Function

    ' A car parked now under a new ticket number (digits, as the desks' scanners give them).
    Private Shared Function Park(Optional reservationNumber As String = Nothing) As TicketInformation
        ' Random.Next excludes its upper bound, so the number is nine digits, from 100000000 to
        ' 999999998.
        Dim number As String = Random.Next(100000000, 999999999).ToString()
        ' Area id is 900000 plus up to 99998, and AreaDesc embeds the number. J40 finds its own
        ' area by both, and the plate starts with "PL" plus the number.
        Dim ticket As New TicketInformation With {.TicketNumber = number, .OriginalTicketNumber = number, .License = "PL" & number, .LicenseStateAbbrev = "NY",
                                                  .AreaID = 900000 + Random.Next(99999), .AreaDesc = "Deck " & number, .ReservationNumber = reservationNumber, .IsPaid = False}
        ' Saved straight through TicketsDAL rather than the service. Callers read ParkingTransID
        ' from the returned object afterwards.
        Call New TicketsDAL().SaveNewTicket(ticket)
        Return ticket
    End Function

    ' The ticket as RetrieveTicketInformation hands it to the desks.
    Private Function Ticket(ParkingTransID As Long) As TicketInformation
        ' Results holds the serialized ticket, which is turned back into a TicketInformation.
        Return SerializationHelpers.Deserialize(Of TicketInformation)(Run("RetrieveTicketInformation", "ParkingTransactionId", ParkingTransID).Results)
    End Function

    Private Function IsState(method As String, ticketNumber As String) As Boolean
        ' The state handlers return a serialized Boolean for the number.
        Return SerializationHelpers.Deserialize(Of Boolean)(Run(method, "TicketNumber", ticketNumber).Results)
    End Function

    Private Shared Function NewRequestType(description As String, userSelected As Boolean) As Integer
        ' IsUserSelected decides whether the type appears in the user-selected list J40 checks.
        Return CInt(Scalar("INSERT INTO RequestType (RequestTypeDesc, IsUserSelected) VALUES (@p0, @p1); SELECT SCOPE_IDENTITY()", description, userSelected))
    End Function

    <Fact>
    Public Sub J33_RecordsTheRequestForTheCar()
        Dim callIn As TicketInformation = Park()
        ' Five minutes back, so the recorded request time differs from the moment of the call.
        Dim requested As Date = Date.Now.AddMinutes(-5)
        ' A call-in request takes a tip and the location it was made from.
        Run("SetRequestCallIn", "ParkingTransID", callIn.ParkingTransID, "EmployeeID", 7, "LocationID", 3, "RequestDateTime", requested, "RequestTypeID", 2, "TipAmount", 4.5D)
        Dim recorded As TicketInformation = Ticket(callIn.ParkingTransID)
        ' The "s" format compares to the second, so fractions lost in storage don't fail the test.
        Assert.Equal(requested.ToString("s"), recorded.RequestDateTime.ToString("s"))
        Assert.True(recorded.IsCallInRequest)
        Assert.Equal(4.5D, recorded.TipAmount)
        Assert.Equal(3, recorded.RequestLocationID)

        Dim atDesk As TicketInformation = Park()
        Run("SetRequestWithoutPayment", "ParkingTransId", atDesk.ParkingTransID, "EmployeeId", 7, "LocationId", 4, "RequestDateTime", requested, "RequestTypeId", 2)
        Assert.Equal(4, Ticket(atDesk.ParkingTransID).RequestLocationID)

        Dim byNumber As TicketInformation = Park()
        Run("SetRequestByTicketNumberWithoutPayment", "TicketNumber", byNumber.TicketNumber, "EmployeeID", 7, "LocationID", 5, "RequestDateTime", requested, "RequestTypeID", 2)
        Assert.Equal(5, Ticket(byNumber.ParkingTransID).RequestLocationID)
        Dim notCancelled As TicketInformation = Park()
        ' Passing CancelRequest as False still records the request at location 5.
        Run("SetRequestByTicketNumberWithoutPayment", "TicketNumber", notCancelled.TicketNumber, "EmployeeID", 7, "LocationID", 5, "RequestDateTime", requested, "RequestTypeID", 2, "CancelRequest", False)
        Assert.Equal(5, Ticket(notCancelled.ParkingTransID).RequestLocationID)

        ' EmployeeID is left out, so the handler refuses with -2 and names the missing value.
        Dim missing As CVPSResponse = Service.ProcessRequest(Request("SetRequestCallIn", "ParkingTransID", callIn.ParkingTransID, "LocationID", 3, "RequestDateTime", requested, "RequestTypeID", 2))
        Assert.Equal(-2, missing.ResultError)
        Assert.Equal("No request employee ID supplied.", missing.Message)
    End Sub

    <Fact>
    Public Sub ARequestWithPaymentRecordsTheFeeAndHowItWasPaid()
        Dim parked As TicketInformation = Park()
        ' Total 33 is the fee of 30 plus one tax of 3.
        Dim fee As New ParkingFee With {.ParkingFee = 30D, .TotalFee = 33D}
        fee.Taxes = New List(Of TicketTaxesInformation) From {New TicketTaxesInformation With {.TaxID = 1, .Amount = 3D}}
        ' The fee travels serialized. No payment method is passed.
        Run("SetRequestWithPayment", "ParkingTransID", parked.ParkingTransID, "EmployeeID", 7, "LocationID", 3, "RequestDateTime", Date.Now, "PaidDateTime", Date.Now,
            "RequestTypeID", 2, "GuestTypeID", 1, "UserName", "cashier", "ParkingFee", SerializationHelpers.Serialize(fee))
        Dim paid As TicketInformation = Ticket(parked.ParkingTransID)
        Assert.True(paid.IsPaid)
        Assert.Equal(33D, paid.TotalFee)
        Assert.Equal(3D, paid.TaxAmount)
        ' The paid ticket is recorded as a cash payment.
        Assert.Equal(CInt(Enums.PaymentMethods.Cash), paid.PaymentMethodID)
        Assert.True(IsState("IsPaidTicket", parked.TicketNumber))
    End Sub

    <Fact>
    Public Sub J34_RecordsTheRetrievalDeliveryAndGarageExitOfTheCar()
        Dim parked As TicketInformation = Park()
        Run("SetRequestWithoutPayment", "ParkingTransId", parked.ParkingTransID, "EmployeeId", 7, "LocationId", 4, "RequestDateTime", Date.Now, "RequestTypeId", 2)
        Dim requested As TicketInformation = Ticket(parked.ParkingTransID)

        ' The Timestamp read after the request goes with the retrieval. An older one is refused,
        ' as the next test shows.
        Run("SetRetrieval", "EmployeeID", 8, "ParkingTransId", parked.ParkingTransID, "RetrieveLocationId", 6, "Timestamp", CInt(requested.Timestamp))
        Dim retrieved As TicketInformation = Ticket(parked.ParkingTransID)
        Assert.NotEqual(Date.MinValue, retrieved.RetrievalDateTime)
        Assert.Equal(8, retrieved.RetrievalByEmployeeID)
        Assert.Equal(6, retrieved.RetrievalLocationID)

        Run("SetDelivery", "EmployeeId", 9, "ParkingTransId", parked.ParkingTransID, "DeliveryLocationId", 4)
        ' Delivery and garage exit take only an employee and a location.
        Run("SetGarageExit", "EmployeeId", 10, "ParkingTransId", parked.ParkingTransID, "GarageExitLocationId", 11)
        Dim gone As TicketInformation = Ticket(parked.ParkingTransID)
        Assert.Equal(9, gone.DeliveryByEmployeeID)
        Assert.Equal(4, gone.DeliveryLocationID)
        Assert.Equal(10, gone.GarageExit_EmployeeID)
        Assert.Equal(11, gone.GarageExitLocationID)
        Assert.NotEqual(Date.MinValue, gone.GarageExitDateTime)
    End Sub

    <Fact>
    Public Sub ARetrievalOfATicketChangedSinceItWasReadIsRefused()
        Dim parked As TicketInformation = Park()
        ' The timestamp is read before the request changes the row, so it is stale when the
        ' retrieval arrives.
        Dim stale As Integer = CInt(Ticket(parked.ParkingTransID).Timestamp)
        Run("SetRequestWithoutPayment", "ParkingTransId", parked.ParkingTransID, "EmployeeId", 7, "LocationId", 4, "RequestDateTime", Date.Now, "RequestTypeId", 2)
        Dim response As CVPSResponse = Service.ProcessRequest(Request("SetRetrieval", "EmployeeID", 8, "ParkingTransId", parked.ParkingTransID, "RetrieveLocationId", 6, "Timestamp", stale))
        ' A stale timestamp gives -100 and leaves the retrieval unrecorded.
        Assert.Equal(-100, response.ResultError)
        Assert.Equal(Date.MinValue, Ticket(parked.ParkingTransID).RetrievalDateTime)
        ' A delivered car is not delivered again.
        Run("SetDelivery", "EmployeeId", 9, "ParkingTransId", parked.ParkingTransID, "DeliveryLocationId", 4)
        ' Delivering the same car a second time gives 1000.
        Assert.Equal(1000, Service.ProcessRequest(Request("SetDelivery", "EmployeeId", 9, "ParkingTransId", parked.ParkingTransID, "DeliveryLocationId", 4)).ResultError)
    End Sub

    <Fact>
    Public Sub J35_VoidsATicketAndItsCashPayment()
        Dim parked As TicketInformation = Park()
        Dim cash As New CashTransaction With {.Amount = 12.5D, .StatusCode = "A", .TransactionDateTime = Date.Now, .ParkingTransID = parked.ParkingTransID, .TicketNumber = parked.TicketNumber}
        ' The cash payment is written straight through its DAL. Its TransactionID is then used to
        ' read its status back.
        Assert.True(New ZenlaFen.CVPS_DAL.ParkingHandler.CashTransactionDAL().AddUpdateOrDeleteCashTransaction(cash, Enums.Actions.Insert, Nothing))
        Dim user As New AuthenticatedUserInformation With {.UserID = 5}

        ' Voiding by ticket number needs the employee, the user name, the device, the
        ' authenticated user and a connection string.
        Run("VoidTransactionByTicketNumber", "TicketNumber", parked.TicketNumber, "EmployeeID", 7, "UserName", "manager", "DeviceID", 1, "AUI", user, "ConnectionString", ConnectionHelper.DefaultConnectionString)
        Assert.Equal("V", Scalar("SELECT StatusCode FROM CashTransaction WHERE TransactionID = @p0", cash.TransactionID))
        ' The ticket records a void time.
        Assert.NotNull(Scalar("SELECT VoidDateTime FROM TicketInformation WHERE ParkingTransID = @p0", parked.ParkingTransID))
        ' After the void the ticket no longer counts as issued.
        Assert.False(IsState("IsIssuedTicket", parked.TicketNumber))

        ' An unknown card transaction number voids nothing and is no error.
        Run("VoidTransactionByTransactionNumber", "TransactionNumber", "no-such-" & parked.TicketNumber, "DeviceID", 1, "AUI", user)
    End Sub

    <Fact>
    Public Sub AVoidThatNeverReachesTheHotelSystemLeavesTheRoomChargeStanding()
        Dim parked As TicketInformation = Park()
        ' A rate of its own for the room charge posting.
        Dim rateID As Integer = CInt(Scalar("INSERT INTO Rate (RateDesc) VALUES (@p0); SELECT SCOPE_IDENTITY()", "room " & parked.TicketNumber))
        ' A posting already sent, Posted 1 with method "R", for 20.00.
        Dim posting As New Posting With {.TicketNumber = parked.TicketNumber, .ParkingTransID = parked.ParkingTransID, .Posted = 1, .PostedMethod = "R", .PostedDateTime = Date.Now, .PostingAmount = 20D, .RateID = rateID}
        Assert.True(New ZenlaFen.CVPS_DAL.RatesHandler.PostingDAL().AddUpdateOrDeletePosting(posting, Enums.Actions.Insert, 0))
        ' The hotel system's type is set, but not the port to reach it on.
        SetConfig("hotelinterface_interfacetype", "OPERA")
        ' Port "0" leaves the hotel system with nowhere to be reached.
        SetConfig("hotelinterface_interfaceport", "0")
        Try
            ' Run asserts no error, so the void succeeds even though the hotel system is never
            ' reached.
            Run("VoidTransactionByTicketNumber", "TicketNumber", parked.TicketNumber, "EmployeeID", 7, "DeviceID", 1, "AUI", New AuthenticatedUserInformation With {.UserID = 5})
        Finally
            ' Finally deletes the interface type and sets the port to "5005", whatever the
            ' assertions did.
            Scalar("DELETE FROM syst.ConfigSystem WHERE ConfigKey = @p0", "hotelinterface_interfacetype")
            SetConfig("hotelinterface_interfaceport", "5005")
        End Try
        ' The original posting stays at Posted 1.
        Assert.Equal("1", Scalar("SELECT Posted FROM Posting WHERE PostingID = @p0", posting.PostingID))
        ' The void adds a reversing posting with a negative amount and Posted 4.
        Assert.Equal("4", Scalar("SELECT Posted FROM Posting WHERE TicketNumber = @p0 AND PostingAmount < 0", parked.TicketNumber))
    End Sub

    <Fact>
    Public Sub AnUnpaidTicketWithoutPaymentsIsNotVoided()
        Dim parked As TicketInformation = Park()
        ' The answer is only in ResultsObject, so the dispatcher is called in process. An unpaid
        ' ticket with no payments returns False.
        Dim voided As Boolean = CBool(RunInProcess("VoidTransactionByTicketNumber", "TicketNumber", parked.TicketNumber, "EmployeeID", 7, "DeviceID", 1, "AUI", New AuthenticatedUserInformation))
        Assert.False(voided)
        ' The ticket is not voided and still counts as issued.
        Assert.True(IsState("IsIssuedTicket", parked.TicketNumber))
    End Sub

    <Fact>
    Public Sub J36_FindsATicket()
        ' A fresh GUID makes the reservation number unique to this test.
        Dim reservation As String = "R" & Guid.NewGuid().ToString("N")
        Dim parked As TicketInformation = Park(reservation)
        ' A lambda that runs a lookup and turns Results back into a ticket.
        Dim found = Function(method As String, key As String, value As Object) SerializationHelpers.Deserialize(Of TicketInformation)(Run(method, key, value).Results)
        Assert.Equal(parked.ParkingTransID, found("RetrieveTicketByTicketNumber", "TicketNumber", parked.TicketNumber).ParkingTransID)
        Assert.Equal(parked.ParkingTransID, found("RetrieveTicketByReservationNumber", "ReservationNumber", reservation).ParkingTransID)
        Assert.Equal(parked.ParkingTransID, SerializationHelpers.Deserialize(Of TicketInformation)(
            Run("RetrieveTicketByLicense", "License", parked.License, "LicenseStateAbbrev", "NY").Results).ParkingTransID)
        ' RetrieveTicketTransID reports the id in Parameters under "TransID", not in Results.
        Assert.Equal(parked.ParkingTransID, CLng(Run("RetrieveTicketTransID", "TicketNumber", parked.TicketNumber).Parameters("TransID")))

        ' The number used again on a later visit: the history holds both transactions, the search the latest.
        Dim again As New TicketInformation With {.TicketNumber = parked.TicketNumber, .OriginalTicketNumber = parked.TicketNumber}
        Call New TicketsDAL().SaveNewTicket(again)
        Dim history As List(Of TicketInformation) = SerializationHelpers.Deserialize(Of List(Of TicketInformation))(Run("RetrieveTicketHistory", "TicketNumber", parked.TicketNumber).Results)
        ' History lists the newest transaction first, so the reused number's later visit comes
        ' before the earlier one.
        Assert.Equal({again.ParkingTransID, parked.ParkingTransID}, history.Select(Function(t) t.ParkingTransID))
        ' A lookup by number returns the latest transaction.
        Assert.Equal(again.ParkingTransID, found("RetrieveTicketByTicketNumber", "TicketNumber", parked.TicketNumber).ParkingTransID)
        ' An unknown number returns Nothing in Results without an error.
        Assert.Null(Run("RetrieveTicketByTicketNumber", "TicketNumber", "no-such-ticket").Results)

        ' ParseTicketNumber removes the "ARIA" in front: "ARIA" plus the nine digits gives back
        ' the nine digits.
        Assert.Equal(parked.TicketNumber, RunInProcess("ParseTicketNumber", "TicketNumber", "ARIA" & parked.TicketNumber))
        ' An employee number like "EMP42" passes through unchanged.
        Assert.Equal("EMP42", RunInProcess("ParseEmployeeNumber", "EmployeeNumber", "EMP42"))
    End Sub

    <Fact>
    Public Sub J37_TellsTheStateOfATicket()
        Dim parked As TicketInformation = Park()
        ' The six state checks are rerun each time the lambda is called, so each assertion sees
        ' the state after the last step.
        Dim states = Function() {"IsIssuedTicket", "IsRequestedTicket", "IsRequestedUnpaidTicket", "IsRetrievedTicket", "IsDeliveredTicket", "IsPaidTicket"}.
            Select(Function(m) IsState(m, parked.TicketNumber)).ToArray()
        Assert.Equal({True, False, False, False, False, False}, states())
        Run("SetRequestWithoutPayment", "ParkingTransId", parked.ParkingTransID, "EmployeeId", 7, "LocationId", 4, "RequestDateTime", Date.Now, "RequestTypeId", 2)
        Assert.Equal({True, True, True, False, False, False}, states())
        Run("SetRetrieval", "EmployeeID", 8, "ParkingTransId", parked.ParkingTransID, "RetrieveLocationId", 6, "Timestamp", CInt(Ticket(parked.ParkingTransID).Timestamp))
        Assert.Equal({True, True, True, True, False, False}, states())
        Run("SetDelivery", "EmployeeId", 9, "ParkingTransId", parked.ParkingTransID, "DeliveryLocationId", 4)
        ' Delivery ends the ticket's issued state while request, retrieval and delivery stay true.
        ' Paid stays false throughout.
        Assert.Equal({False, True, True, True, True, False}, states())
        ' Without a TicketNumber the state check is refused with -2.
        Assert.Equal(-2, Service.ProcessRequest(Request("IsPaidTicket")).ResultError)
    End Sub

    <Fact>
    Public Sub J38_ShowsTheTicketPhotos()
        Dim parked As TicketInformation = Park()
        ' The image row is keyed by the ticket's own arrival time, which the lookup below must be
        ' given.
        Dim arrived As Date = Ticket(parked.ParkingTransID).ArrivalDateTime
        Scalar("INSERT INTO TicketImageInformation (ParkingTransID, TicketNumber, ArrivalDateTime, EntryLicensePlateLetter, EntryLicensePlateImage) VALUES (@p0, @p1, @p2, @p3, @p4)",
               parked.ParkingTransID, parked.TicketNumber, arrived, "P", New Byte() {1, 2, 3})
        ' One lookup is by ticket number and arrival time. It returns the plate letter and the
        ' image bytes as stored.
        Dim byNumber As TicketImageInformation = SerializationHelpers.Deserialize(Of TicketImageInformation)(Run("RetrieveTicketImages", "TicketNumber", parked.TicketNumber, "ArrivalDateTime", arrived).Results)
        Assert.Equal("P", byNumber.EntryLicensePlateLetter)
        Assert.Equal(New Byte() {1, 2, 3}, byNumber.EntryLicensePlateImage)
        Dim byTransaction As TicketImageInformation = SerializationHelpers.Deserialize(Of TicketImageInformation)(Run("RetrieveTicketImagesByTransID", "ParkingTransID", parked.ParkingTransID).Results)
        Assert.Equal(parked.TicketNumber, byTransaction.TicketNumber)
        ' Leaving out ArrivalDateTime gives -2.
        Assert.Equal(-2, Service.ProcessRequest(Request("RetrieveTicketImages", "TicketNumber", parked.TicketNumber)).ResultError)
    End Sub

    <Fact>
    Public Sub J39_ListsTheParkedVehicles()
        Dim first As TicketInformation = Park()
        Dim second As TicketInformation = Park()
        Dim plate As String = "X" & Guid.NewGuid().ToString("N").Substring(0, 8)
        ' Both tickets get one unique plate by a direct UPDATE, so the search finds only these
        ' two.
        Scalar("UPDATE TicketInformation SET License = @p0 WHERE ParkingTransID IN (@p1, @p2)", plate, first.ParkingTransID, second.ParkingTransID)
        ' The second car is delivered, so it is no longer currently parked.
        Run("SetDelivery", "EmployeeId", 9, "ParkingTransId", second.ParkingTransID, "DeliveryLocationId", 4)

        ' A lower-case plate still matches. CURRENT keeps only the undelivered car, giving
        ' RecordCount 1.
        Dim current As CVPSResponse = Run("RetrieveAllTimeOrCurrentlyParkedVehicles", "License", plate.ToLower(), "AllTimeOrCurrentlyOrHistory", "CURRENT")
        Assert.Equal(1, current.Parameters("RecordCount"))
        Assert.Equal(first.ParkingTransID, SerializationHelpers.Deserialize(Of List(Of TicketInformation))(current.Results).Single().ParkingTransID)
        ' Both rows sorted by ParkingTransID descending with one row per page: with ids 500 and
        ' 501, page 2 holds 500, the car parked first. RecordCount still counts both.
        Dim all As CVPSResponse = Run("RetrieveAllTimeOrCurrentlyParkedVehicles", "License", plate, "PageSize", 1, "PageNumber", 2, "SortFields", "ParkingTransID", "SortOrder", "DESC")
        Assert.Equal(2, all.Parameters("RecordCount"))
        Assert.Equal(first.ParkingTransID, SerializationHelpers.Deserialize(Of List(Of TicketInformation))(all.Results).Single().ParkingTransID)

        ' Visual mode counts both cars, delivered or not.
        Assert.Equal(2, Run("RetrieveAllTimeOrCurrentlyParkedVehiclesVisualMode", "License", plate).Parameters("RecordCount"))
    End Sub

    <Fact>
    Public Sub J40_FeedsTheDispatcherMonitor()
        Dim description As String = "valet " & Guid.NewGuid().ToString("N")
        Dim chosen As Integer = NewRequestType(description, True)
        Dim internal As Integer = NewRequestType(description & " (internal)", False)
        Dim types As List(Of RequestType) = SerializationHelpers.Deserialize(Of List(Of RequestType))(Run("RetrieveRequestTypes").Results)
        ' The full list includes types that are not user selected.
        Assert.Contains(types, Function(t) t.RequestTypeID = internal)
        Dim userTypes As List(Of RequestType) = SerializationHelpers.Deserialize(Of List(Of RequestType))(Run("RetrieveUserSelectedRequestTypes").Results)
        Assert.Contains(userTypes, Function(t) t.RequestTypeID = chosen)
        ' The user-selected list holds the chosen type and leaves out the internal one.
        Assert.DoesNotContain(userTypes, Function(t) t.RequestTypeID = internal)

        Dim parked As TicketInformation = Park()
        ' The request is dated ten minutes back, which the wait and average checks below measure.
        Run("SetRequestWithoutPayment", "ParkingTransId", parked.ParkingTransID, "EmployeeId", 7, "LocationId", 4, "RequestDateTime", Date.Now.AddMinutes(-10), "RequestTypeId", chosen)
        ' The type is named in full because Request is also TestData's helper. Parked areas are
        ' given as a string of ids.
        Dim incoming As List(Of ZenlaFen.CVPS_Objects.Request) = SerializationHelpers.Deserialize(Of List(Of ZenlaFen.CVPS_Objects.Request))(Run("RetrieveIncomingRequests", "ParkedAreaIDs", parked.AreaID.ToString()).Results)
        Assert.Equal(description, incoming.Single().RequestTypeDesc)
        Assert.Equal("REQUESTED", incoming.Single().RequestStatus)
        Dim table As DataTable = SerializationHelpers.Deserialize(Of DataTable)(Run("RetrieveIncomingRequestsDt", "ParkedAreaIDs", parked.AreaID.ToString()).Results)
        Assert.Equal(parked.TicketNumber, table.Rows.Cast(Of DataRow).Single()("TicketNumber"))
        Dim pending As List(Of PendingVehicleRequests) = SerializationHelpers.Deserialize(Of List(Of PendingVehicleRequests))(Run("PendingVehicleRequests").Results)
        ' Ten minutes of waiting, with a minute's slack either side for the time the test takes.
        Assert.InRange(pending.Single(Function(p) p.TicketNumber = parked.TicketNumber).WaitMinutes, 9, 11)

        Run("SetRetrieval", "EmployeeID", 8, "ParkingTransId", parked.ParkingTransID, "RetrieveLocationId", 6, "Timestamp", CInt(Ticket(parked.ParkingTransID).Timestamp))
        Dim averages As List(Of RetrievalStatus) = SerializationHelpers.Deserialize(Of List(Of RetrievalStatus))(Run("RetrieveAverageTime").Results)
        ' The retrieval comes about ten minutes after the request, so the area's average retrieval
        ' time is about ten.
        Assert.InRange(averages.Single(Function(a) a.AreaDesc = parked.AreaDesc).AverageTime, 9D, 11D)

        Run("SetDelivery", "EmployeeId", 9, "ParkingTransId", parked.ParkingTransID, "DeliveryLocationId", 4)
        Dim graph As List(Of AverageDeliveryTime) = SerializationHelpers.Deserialize(Of List(Of AverageDeliveryTime))(
            Run("RetrieveDeliveriesForGraph", "MinutesForGenerateGraph", 30, "MinutesInterval", 10, "ParkedAreaID", parked.AreaID).Results)
        ' Thirty minutes in ten-minute intervals gives four points.
        Assert.Equal(4, graph.Count)
        ' The last point holds the delivery just made, about ten minutes after its request.
        Assert.InRange(graph.Last().AverageDeliveryTime, 9, 11)
    End Sub

    <Fact>
    Public Sub J41_ListsTheReportsAUserMayOpen()
        Dim category As String = "Cat " & Guid.NewGuid().ToString("N")
        ' "user" is quoted because it is a reserved word in SQL Server.
        Dim userID As Integer = CInt(Scalar("INSERT INTO ""user"" (Username) VALUES (@p0); SELECT SCOPE_IDENTITY()", "u" & category))
        Dim shown As Long = CLng(Scalar("INSERT INTO Report (ReportName, ReportCategory) VALUES ('Revenue', @p0); SELECT SCOPE_IDENTITY()", category))
        Dim hidden As Long = CLng(Scalar("INSERT INTO Report (ReportName, ReportCategory) VALUES ('Payroll', @p0); SELECT SCOPE_IDENTITY()", category & " hidden"))
        ' The user has access level 2 to one report and level 0 to the other.
        Scalar("INSERT INTO UserAdditionalAccess (UserID, ItemType, ItemID, AccessLevel) VALUES (@p0, 'Reports', @p1, 2), (@p0, 'Reports', @p2, 0)", userID, shown, hidden)

        Dim reports As List(Of Report) = SerializationHelpers.Deserialize(Of List(Of Report))(Run("RetrieveReports", "UserID", userID.ToString()).Results)
        ' Only the level-2 report is listed.
        Assert.Equal(shown, reports.Single().ReportID)
        Dim categories As List(Of ReportCategory) = SerializationHelpers.Deserialize(Of List(Of ReportCategory))(Run("RetrieveReportCategories", "UserID", userID.ToString()).Results)
        ' The hidden report's category is not listed either.
        Assert.Equal(category, categories.Single().ReportCategory)
    End Sub

    ' A card device of its own (a test number), charging with the card processor program; the seed points the
    ' processors' address (cc_host_ip_address, cc_port_number) at the stand-in.
    Private Shared Function CardDevice(program As String) As Integer
        ' A device id of its own, from 100000 to 999998, so its settings don't touch other
        ' devices.
        Dim device As Integer = Random.Next(100000, 999999)
        ' The processing program and a clerk user are set for this device alone, through DeviceID.
        SetConfig("cc_processing_program_local", program, device)
        SetConfig("cc_PCCuser", "clerk" & device, device)
        Return device
    End Function

    <Fact>
    Public Sub J30_ChargesVoidsAndSettlesCardPayments()
        Dim parked As TicketInformation = Park()
        Dim device As Integer = CardDevice("PC Charge")
        Dim user As New AuthenticatedUserInformation With {.UserID = Random.Next(100000, 999999), .Username = "cashier"}
        ' Reads the stored status of a transaction by its TransactionID.
        Dim status = Function(t As CreditCardTransaction) CStr(Scalar("SELECT StatusCode FROM CreditCardTransaction WHERE TransactionID = @p0", t.TransactionID))
        Dim charge = Function(card As String)
                         ' Each charge is a new transaction of 20.00 against the parked ticket,
                         ' under the test user's id.
                         Dim t As New CreditCardTransaction With {.Amount = 20D, .ParkingTransID = parked.ParkingTransID, .TicketNumber = parked.TicketNumber, .UserID = user.UserID}
                         Run("ProcessCreditCard", "CreditCardTransaction", t, "CardNumber", card, "TotalFee", 20D, "DeviceID", device, "GuestTypeID", "1", "AUI", user)
                         Return t
                     End Function
        ' As asserted, this card number is declined ("D") and the next one approved ("A").
        Assert.Equal("D", status(charge("4111111111111112")))
        Dim approved As CreditCardTransaction = charge("4111111111111111")
        Assert.Equal("A", status(approved))
        ' Voiding by the approved transaction's number returns True in ResultsObject and sets its
        ' status to "V".
        Assert.True(CBool(RunInProcess("VoidTransactionByTransactionNumber", "TransactionNumber", approved.TransactionNumber, "DeviceID", device, "AUI", user)))
        Assert.Equal("V", status(approved))
        Assert.True(CBool(RunInProcess("SettleCreditCards", "DeviceID", device, "AUI", user)))
        ' Settling the device records a transaction with ticket number 'SETTLE' for the user, with
        ' status "A".
        Assert.Equal("A", Scalar("SELECT StatusCode FROM CreditCardTransaction WHERE TicketNumber = 'SETTLE' AND UserID = @p0", user.UserID))

        ' A card's token (the processor signed in to first, its access token kept); a terminal reads a card, and stops.
        Dim token As String = SerializationHelpers.Deserialize(Of String)(Run("RetrieveMetaToken", "DeviceID", CardDevice("Shift4P2PE"), "CreditCard", ";4111111111111111=2912?", "GuestTypeID", "1", "AUI", user).Results)
        Assert.False(String.IsNullOrEmpty(token))
        Dim terminal As Integer = CardDevice("Shift4EMV")
        ' A third device reads a card, and the read is then cancelled. Both answers are Booleans
        ' in ResultsObject.
        Assert.True(CBool(RunInProcess("CardRead", "DeviceID", terminal, "AUI", user, "Track2", ";4111111111111111=2912?")))
        Assert.True(CBool(RunInProcess("CancelCardRead", "DeviceID", terminal)))
    End Sub

    <Fact>
    Public Sub J32_PublishesARevenueTransactionAndItsVoid()
        Dim parked As TicketInformation = Park()
        Dim cash As New CashTransaction With {.Amount = 12.5D, .StatusCode = "A", .TransactionDateTime = Date.Now, .ParkingTransID = parked.ParkingTransID, .TicketNumber = parked.TicketNumber}
        ' The cash payment is written directly so it can be published and voided.
        Assert.True(New ZenlaFen.CVPS_DAL.ParkingHandler.CashTransactionDAL().AddUpdateOrDeleteCashTransaction(cash, Enums.Actions.Insert, Nothing))
        Dim arrived As Date = Ticket(parked.ParkingTransID).ArrivalDateTime
        Dim voidSmarking = Function() SerializationHelpers.Deserialize(Of Boolean)(Run("SendVoidToSmarking", "TicketNumber", parked.TicketNumber, "ArrivalDateTime", arrived, "CashTransaction", cash).Results)
        ' A void before the transaction was published returns False.
        Assert.False(voidSmarking())
        Assert.True(SerializationHelpers.Deserialize(Of Boolean)(Run("SendTransactionToSmarking", "Ticket", Ticket(parked.ParkingTransID), "CashTransaction", cash).Results))
        ' After publishing, one void succeeds and a second returns False.
        Assert.True(voidSmarking())
        Assert.False(voidSmarking())

        Dim processor As New ZenlaFen.WELMEZA.RequestProcessor()
        Dim message As String = ""
        ' Pushing the cash transaction records a synced ExternalID. On failure the message becomes
        ' the assertion's text.
        Assert.True(processor.PushTransactionToRENVIREL(parked.TicketNumber, cash.TransactionID, Enums.PaymentMethods.Cash, message), message)
        Dim externalID As Long = CLng(Scalar("SELECT ExternalID FROM TransactionExternalID WHERE TransactionID = @p0 AND PaymentMethodID = @p1 AND IsSynced = @p2", cash.TransactionID, CInt(Enums.PaymentMethods.Cash), True))
        ' Voiding by that ExternalID succeeds once. A second void returns False.
        Assert.True(processor.VoidTransactionToRENVIREL(externalID, Enums.PaymentMethods.Cash, message))
        Assert.False(processor.VoidTransactionToRENVIREL(externalID, Enums.PaymentMethods.Cash, message))
    End Sub

    <Fact>
    Public Sub J34_PublishesTheEventsOfTheCar()
        Dim parked As TicketInformation = Park()
        ' Keeps record lines for this ticket whose fields include "True", split on tabs.
        Dim published = Function() IO.File.ReadAllLines(IO.Path.Combine(If(Environment.GetEnvironmentVariable("VALET_RUN_DIR"), "/tmp/valet-run"), "stubs", "EventHandlingService.log")).
            Where(Function(l) l.Contains("TicketNumber=" & parked.TicketNumber & ";") AndAlso l.Contains(vbTab & "True" & vbTab)).Select(Function(l) l.Split(vbTab)).ToList()
        ' A named employee, so the published events carry the employee's full name.
        Dim valet As Integer = CInt(Scalar("INSERT INTO Employee (FirstName, LastName) VALUES ('Rae', 'Cole'); SELECT SCOPE_IDENTITY()"))
        ' The system-wide value is kept so Finally can put it back.
        Dim previous As Object = Scalar("SELECT ConfigValue FROM syst.ConfigSystem WHERE ConfigKey = 'api_sendevents' AND DeviceID = -1")
        SetConfig("api_sendevents", "True")
        Try
            ' The requests go through the running host over SOAP, where events are sent. Timestamp
            ' 1 is passed as a plain integer.
            Assert.Equal(0, OverSoap("SetRetrieval", "EmployeeID", valet, "ParkingTransId", parked.ParkingTransID, "RetrieveLocationId", 6, "Timestamp", 1))
            Assert.Equal(0, OverSoap("SetDelivery", "EmployeeId", valet, "ParkingTransId", parked.ParkingTransID, "DeliveryLocationId", 4))
            Assert.Equal(0, OverSoap("SetGarageExit", "EmployeeId", 10, "ParkingTransId", parked.ParkingTransID, "GarageExitLocationId", 11))
        Finally
            ' Restores the earlier value, or "False" when there was none.
            SetConfig("api_sendevents", If(CStr(previous), "False"))
        End Try
        Dim events As List(Of String()) = published()
        ' Field 2 holds the event names, in the order retrieval, delivery, exit.
        Assert.Equal({"Ticket Retrieved", "Ticket Delivered", "Ticket Garage Exit"}, events.Select(Function(e) e(2)))
        ' Field 6 of the retrieval event has the employee name between other pairs. In the
        ' delivery event it comes last.
        Assert.Contains(";EmployeeName=Rae Cole;", events(0)(6))
        Assert.EndsWith(";EmployeeName=Rae Cole", events(1)(6))
    End Sub

End Class

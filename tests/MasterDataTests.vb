Imports System.Data.SqlClient
Imports CommonUtilities
Imports CommonUtilities.SerializationHelper
Imports RALVINIX
Imports ZenlaFen.CVPS_Objects

''' <summary>
''' J17-J29: the master-data handlers of RequestProcessor, reached as the WCF host reaches them (ProcessRequest), with
''' UseWCFCommunication on as in the web application, against the database that start.sh runs.
''' </summary>
Public Class MasterDataTests

    ''' <summary>
    ''' A per-test suffix (xUnit makes an instance per test) that keeps each test's descriptions,
    ''' codes and notes apart in the shared database.
    ''' </summary>
    Private ReadOnly Tag As String = Guid.NewGuid().ToString("N").Substring(0, 10)
    ''' <summary>
    ''' One Random for the whole process. NewID locks on it because Random is not safe for
    ''' concurrent use and tests may run in parallel.
    ''' </summary>
    Private Shared ReadOnly Random As New Random()
    ''' <summary>
    ''' The user that the location, access-group and service handlers require. Its Username is what
    ''' RetrieveAccessGroups later shows as CreatedBy.
    ''' </summary>
    Private Shared ReadOnly Aui As New AuthenticatedUserInformation With {.Username = "pat", .FirstName = "Pat", .LastName = "Lee"}

    ''' <summary>
    ''' Pairs names and values the same way AccountsTests.Request does and goes through
    ''' ProcessRequest. It returns the response unchecked, so tests assert on ResultError and
    ''' Message themselves.
    ''' </summary>
    Friend Shared Function Run(method As String, ParamArray parameters() As Object) As CVPSResponse
        Dim r As New CVPSRequest(method)
        For i As Integer = 0 To parameters.Length - 1 Step 2
            r.Parameters.Add(CStr(parameters(i)), parameters(i + 1))
        Next
        Return New ProcessRequest().ProcessRequest(r)
    End Function

    ''' <summary>
    ''' The request as a lot's client sends it: over SOAP to ProcessRequest.svc of the running program, whose Web.config
    ''' points the product at the stand-ins of outside services. (Under Mono, in the test process, making a SOAP proxy
    ''' swaps the process's configuration for System.Web's, and a WCF client's contract is looked up through every loaded
    ''' assembly's types, which fails on CommonUtilities' WPF converter.)
    ''' </summary>
    Friend Shared Function Remote(method As String, ParamArray parameters() As Object) As CVPSResponse
        ' Same pairing as in Run, but the request leaves the process.
        Dim r As New CVPSRequest(method)
        For i As Integer = 0 To parameters.Length - 1 Step 2
            r.Parameters.Add(CStr(parameters(i)), parameters(i + 1))
        Next
        ' One factory per call, with an explicit BasicHttpBinding and address. Abort in the
        ' Finally tears the factory down even when the call throws.
        Dim factory As New ServiceModel.ChannelFactory(Of IProcessRequest)(New ServiceModel.BasicHttpBinding(), "http://127.0.0.1:8088/ProcessRequest.svc")
        Try
            Return factory.CreateChannel().ProcessRequest(r)
        Finally
            factory.Abort()
        End Try
    End Function

    ''' <summary>
    ''' Asserts that ResultError is 0 before deserializing, so a failing handler stops the test at
    ''' the call instead of yielding a default value.
    ''' </summary>
    Friend Shared Function Result(Of T)(response As CVPSResponse) As T
        Assert.Equal(0, response.ResultError)
        Return SerializationHelpers.Deserialize(Of T)(response.Results)
    End Function


    ''' <summary>
    ''' Returns a value from 100000000 up to Integer.MaxValue - 1 (the upper bound of Next is
    ''' exclusive). Tests use these values as IDs and ticket numbers they write themselves; the
    ''' values are not guaranteed to be distinct.
    ''' </summary>
    Friend Shared Function NewID() As Integer
        SyncLock Random
            Return Random.Next(100000000, Integer.MaxValue)
        End SyncLock
    End Function

    ''' <summary>
    ''' The fields of the last call that the stand-in of an outside service recorded with key in it (its record:
    ''' $VALET_RUN_DIR/stubs/name.log, one tab-separated line a call, the time first).
    ''' </summary>
    Friend Shared Function StandInRecord(name As String, key As String) As String()
        ' Reads the named service's log under VALET_RUN_DIR (or the default run folder), takes the
        ' last line that contains key and splits it on tabs. Field 0 is the time, so callers skip
        ' it. Last throws if no line has the key.
        Dim file As String = IO.Path.Combine(If(Environment.GetEnvironmentVariable("VALET_RUN_DIR"), "/tmp/valet-run"), "stubs", name & ".log")
        Return IO.File.ReadAllLines(file).Last(Function(l) l.Contains(key)).Split(ControlChars.Tab)
    End Function

    <Fact>
    Public Sub J17_SetsUpLocationsFrontingAreasAndSpots()
        ' A location with a code, then a fronting area with an AreaID chosen by the test and a
        ' group A of 3 valets and 10 minutes.
        Dim location As New Location With {.LocationDesc = "Lobby " & Tag, .LocationCode = "LB"}
        Assert.Equal(0, Run("AddUpdateOrDeleteLocation", "Action", Enums.Actions.Insert, "Location", location, "AUI", Aui).ResultError)
        Assert.Equal("LB", Result(Of List(Of Location))(Run("RetrieveLocations")).Single(Function(l) l.LocationDesc = "Lobby " & Tag).LocationCode)

        Dim areaID As Integer = NewID()
        Dim area As New FrontingArea With {.AreaID = areaID, .AreaDesc = "Porte " & Tag, .GroupAValets = 3, .GroupAMinutes = 10}
        Assert.True(Result(Of Boolean)(Run("AddUpdateOrDeleteFrontingArea", "Action", Enums.Actions.Insert, "FrontingArea", area)))
        Assert.Equal(3, Result(Of List(Of FrontingArea))(Run("RetrieveFrontingArea", "AreaID", areaID)).Single().GroupAValets)

        ' The spot is inserted directly with status 0; the handler then finds it by area and spot
        ' number and sets status 2.
        Scalar("INSERT INTO AreaSpot (AreaID, SpotNumber, Status) VALUES (@p0, @p1, 0)", areaID, "A1")
        Assert.True(Result(Of Boolean)(Run("UpdateAreaSpotStatusBySpotNumber", "Status", 2, "SpotNumber", "A1", "AreaID", areaID, "UserName", "pat")))
        Assert.Equal("2", Scalar("SELECT Status FROM AreaSpot WHERE AreaID = @p0 AND SpotNumber = @p1", areaID, "A1"))
    End Sub

    <Fact>
    Public Sub J17_UpdatesAndDeletesLocationsAndFrontingAreas()
        ' Inserts the location, rereads it to learn its LocationID, updates the color and then
        ' deletes it; each step is checked through RetrieveLocations filtered to that ID.
        Dim location As New Location With {.LocationDesc = "Garage " & Tag}
        Run("AddUpdateOrDeleteLocation", "Action", Enums.Actions.Insert, "Location", location, "AUI", Aui)
        location = Result(Of List(Of Location))(Run("RetrieveLocations")).Single(Function(l) l.LocationDesc = "Garage " & Tag)
        location.LocationColor = "Blue"
        Run("AddUpdateOrDeleteLocation", "Action", Enums.Actions.Update, "Location", location, "AUI", Aui)
        Assert.Equal("Blue", Result(Of List(Of Location))(Run("RetrieveLocations", "LocationID", location.LocationID)).Single().LocationColor)
        Run("AddUpdateOrDeleteLocation", "Action", Enums.Actions.Delete, "Location", location, "AUI", Aui)
        Assert.Empty(Result(Of List(Of Location))(Run("RetrieveLocations", "LocationID", location.LocationID)))
        ' Without the user the location handler stops before writing.
        Assert.Equal(-1, Run("AddUpdateOrDeleteLocation", "Action", Enums.Actions.Insert, "Location", New Location With {.LocationDesc = "Nobody " & Tag}).ResultError)
        Assert.DoesNotContain(Result(Of List(Of Location))(Run("RetrieveLocations")), Function(l) l.LocationDesc = "Nobody " & Tag)

        ' The fronting area goes through an update of GroupBValets from 1 to 4 and then a delete,
        ' found each time by its AreaID.
        Dim area As New FrontingArea With {.AreaID = NewID(), .GroupBValets = 1}
        Run("AddUpdateOrDeleteFrontingArea", "Action", Enums.Actions.Insert, "FrontingArea", area)
        area.GroupBValets = 4
        Assert.True(Result(Of Boolean)(Run("AddUpdateOrDeleteFrontingArea", "Action", Enums.Actions.Update, "FrontingArea", area)))
        Assert.Equal(4, Result(Of List(Of FrontingArea))(Run("RetrieveFrontingArea", "AreaID", area.AreaID)).Single().GroupBValets)
        Assert.True(Result(Of Boolean)(Run("AddUpdateOrDeleteFrontingArea", "Action", Enums.Actions.Delete, "FrontingArea", area)))
        Assert.Empty(Result(Of List(Of FrontingArea))(Run("RetrieveFrontingArea", "AreaID", area.AreaID)))
        ' A missing AreaID yields -2, while an unknown spot number yields False rather than an
        ' error.
        Assert.Equal(-2, Run("RetrieveFrontingArea").ResultError)
        Assert.False(Result(Of Boolean)(Run("UpdateAreaSpotStatusBySpotNumber", "Status", 1, "SpotNumber", "none", "AreaID", area.AreaID)))
    End Sub

    <Fact>
    Public Sub J18_ListsGuestTypesAndSystemGuestTypes()
        ' Inserted directly with SystemGuestTypeID 2; UseAsDefault False keeps it out of the
        ' default lookup.
        Dim id As Integer = CInt(Scalar("INSERT INTO GuestType (GuestTypeDesc, SystemGuestTypeID, UseAsDefault) VALUES (@p0, 2, @p1); SELECT SCOPE_IDENTITY()", "Member " & Tag, False))
        Assert.Equal(2, Result(Of GuestType)(Run("RetrieveGuestType", "GuestTypeID", id)).SystemGuestTypeID)
        Assert.Contains(Result(Of List(Of GuestType))(Run("RetrieveGuestTypes")), Function(g) g.GuestTypeDesc = "Member " & Tag)
        ' The system guest types come from rows already in the database: ID 2 must read "Hotel
        ' Access", and 1, 2 and 4 must be among the listed IDs.
        Assert.Equal("Hotel Access", Result(Of SystemGuestType)(Run("RetrieveSystemGuestType", "SystemGuestTypeID", 2)).SystemGuestTypeDesc)
        Assert.Subset(New HashSet(Of Integer)(Result(Of List(Of SystemGuestType))(Run("RetrieveSystemGuestTypes")).Select(Function(s) s.SystemGuestTypeID)), New HashSet(Of Integer) From {1, 2, 4})
        ' A default guest type is inserted only for the next check and removed in the Finally, so
        ' RetrieveDefaultGuestType in other tests is not affected.
        Dim fallback As Integer = CInt(Scalar("INSERT INTO GuestType (GuestTypeDesc, UseAsDefault) VALUES (@p0, @p1); SELECT SCOPE_IDENTITY()", "Walk-in " & Tag, True))
        Try
            Assert.True(Result(Of GuestType)(Run("RetrieveDefaultGuestType")).UseAsDefault)
        Finally
            Scalar("DELETE FROM GuestType WHERE GuestTypeID = @p0", fallback)
        End Try
        ' A GuestTypeID of 0 and a missing SystemGuestTypeID both yield -2.
        Assert.Equal(-2, Run("RetrieveGuestType", "GuestTypeID", 0).ResultError)
        Assert.Equal(-2, Run("RetrieveSystemGuestType").ResultError)
    End Sub

    <Fact>
    Public Sub J19_KeepsPartiesAndFindsThoseUnderway()
        ' The start time is shifted by up to 499999 minutes through NewID, so this party's
        ' four-hour window rarely overlaps one from another run. RetrieveAvailableParties finds
        ' the party one hour in, and does not find it five hours in, after the end.
        Dim start As Date = New Date(2031, 1, 1).AddMinutes(NewID() Mod 500000)
        Dim party As New Party With {.PartyDesc = "Gala " & Tag, .StartDateTime = start, .EndDateTime = start.AddHours(4), .Size = 40, .HostedAmount = 150D}
        Dim response As CVPSResponse = Run("AddUpdateOrDeleteParties", "Action", Enums.Actions.Insert, "Party", party, "UserName", "pat")
        Assert.True(Result(Of Boolean)(response))
        Dim saved As Party = Result(Of List(Of Party))(Run("RetrieveParties")).Single(Function(p) p.PartyDesc = "Gala " & Tag)
        Assert.Equal(40, Result(Of Party)(Run("RetrieveParty", "PartyID", saved.PartyID)).Size)
        Assert.Contains(Result(Of List(Of Party))(Run("RetrieveAvailableParties", "PartyDateTime", start.AddHours(1))), Function(p) p.PartyID = saved.PartyID)
        Assert.DoesNotContain(Result(Of List(Of Party))(Run("RetrieveAvailableParties", "PartyDateTime", start.AddHours(5))), Function(p) p.PartyID = saved.PartyID)
    End Sub

    <Fact>
    Public Sub J19_ReportsAPartyItCouldNotWrite()
        Dim party As New Party With {.PartyDesc = "Ghost " & Tag, .PartyID = NewID()}
        ' Updating a PartyID that does not exist yields -2 and still serializes False into
        ' Results, so Results is read directly instead of through Result.
        Dim response As CVPSResponse = Run("AddUpdateOrDeleteParties", "Action", Enums.Actions.Update, "Party", party, "UserName", "pat")
        Assert.Equal(-2, response.ResultError)
        Assert.False(SerializationHelpers.Deserialize(Of Boolean)(response.Results))
        Run("AddUpdateOrDeleteParties", "Action", Enums.Actions.Insert, "Party", party, "UserName", "pat")
        Dim saved As Party = Result(Of List(Of Party))(Run("RetrieveParties")).Single(Function(p) p.PartyDesc = "Ghost " & Tag)
        ' Deleting the saved party succeeds, after which RetrieveParty for its ID gives Nothing
        ' rather than an error.
        Assert.Equal(0, Run("AddUpdateOrDeleteParties", "Action", Enums.Actions.Delete, "Party", saved).ResultError)
        Assert.Null(Result(Of Party)(Run("RetrieveParty", "PartyID", saved.PartyID)))
    End Sub

    <Fact>
    Public Sub J23_RecordsCashMachineActivity()
        ' A random DeviceID, so the description can be read back by device alone.
        Dim deviceID As Integer = NewID()
        Dim activity As New CashMachineActivity With {.DeviceID = deviceID, .CashMachineActivityDateTime = Now, .CashMachineActivityTypeID = 2, .CashMachineActivityDescription = "Note jam " & Tag}
        Assert.Equal(0, Run("AddCashMachineActivity", "CashMachineActivity", activity).ResultError)
        Assert.Equal("Note jam " & Tag, Scalar("SELECT CashMachineActivityDescription FROM CashMachineActivity WHERE DeviceID = @p0", deviceID))
    End Sub

    <Fact>
    Public Sub J24_KeepsAccessGroupsAndTheirDevices()
        ' Two devices; only the gate joins the group, so the door serves as the negative case.
        Dim gate As Integer = CInt(Scalar("INSERT INTO Device (DeviceName) VALUES (@p0); SELECT SCOPE_IDENTITY()", "Gate " & Tag))
        Dim other As Integer = CInt(Scalar("INSERT INTO Device (DeviceName) VALUES (@p0); SELECT SCOPE_IDENTITY()", "Door " & Tag))
        Dim group As New AccessGroup With {.AccessGroupDesc = "Staff " & Tag}
        group.Devices.Add(New Device With {.DeviceID = gate})
        Assert.True(Result(Of Boolean)(Run("AddUpdateOrDeleteAccessGroup", "Action", Enums.Actions.Insert, "AccessGroup", group, "AUI", Aui)))
        Dim saved As AccessGroup = Result(Of List(Of AccessGroup))(Run("RetrieveAccessGroups")).Single(Function(g) g.AccessGroupDesc = "Staff " & Tag)
        ' CreatedBy is taken from the Username of the AUI passed with the insert.
        Assert.Equal("pat", saved.CreatedBy)
        Assert.Equal("Gate " & Tag, Result(Of List(Of AccessGroup))(Run("RetrieveAccessGroup", "AccessGroupID", saved.AccessGroupID)).Single().Devices.Single().DeviceName)

        Dim parker As Integer = NewID()
        ' The contract parker's link to the group is inserted directly.
        ' IsDeviceInContractParkerAccessGroups is then True for the group's device and False for
        ' the other one.
        Scalar("INSERT INTO ContractParkerAccessGroup (ContractParkerID, AccessGroupID) VALUES (@p0, @p1)", parker, saved.AccessGroupID)
        Assert.True(Result(Of Boolean)(Run("IsDeviceInContractParkerAccessGroups", "ContractParkerID", parker, "DeviceID", gate)))
        Assert.False(Result(Of Boolean)(Run("IsDeviceInContractParkerAccessGroups", "ContractParkerID", parker, "DeviceID", other)))
    End Sub

    <Fact>
    Public Sub J24_UpdatesTheDevicesOfAGroupAndDeletesIt()
        Dim gate As Integer = CInt(Scalar("INSERT INTO Device (DeviceName) VALUES (@p0); SELECT SCOPE_IDENTITY()", "Gate " & Tag))
        Dim group As New AccessGroup With {.AccessGroupDesc = "Valets " & Tag}
        ' A new group starts without devices. After it is reread, the update adds the gate, and
        ' RetrieveAccessGroup returns the gate as the group's only device.
        Run("AddUpdateOrDeleteAccessGroup", "Action", Enums.Actions.Insert, "AccessGroup", group, "AUI", Aui)
        group = Result(Of List(Of AccessGroup))(Run("RetrieveAccessGroups")).Single(Function(g) g.AccessGroupDesc = "Valets " & Tag)
        Assert.Empty(group.Devices)
        group.Devices.Add(New Device With {.DeviceID = gate})
        Assert.True(Result(Of Boolean)(Run("AddUpdateOrDeleteAccessGroup", "Action", Enums.Actions.Update, "AccessGroup", group, "AUI", Aui)))
        Assert.Equal(gate, Result(Of List(Of AccessGroup))(Run("RetrieveAccessGroup", "AccessGroupID", group.AccessGroupID)).Single().Devices.Single().DeviceID)
        Dim parker As Integer = NewID()
        Scalar("INSERT INTO ContractParkerAccessGroup (ContractParkerID, AccessGroupID) VALUES (@p0, @p1)", parker, group.AccessGroupID)
        ' The delete succeeds even with a contract parker linked to the group, and afterwards that
        ' parker has no access through the gate.
        Assert.True(Result(Of Boolean)(Run("AddUpdateOrDeleteAccessGroup", "Action", Enums.Actions.Delete, "AccessGroup", group, "AUI", Aui)))
        Assert.Empty(Result(Of List(Of AccessGroup))(Run("RetrieveAccessGroup", "AccessGroupID", group.AccessGroupID)))
        Assert.False(Result(Of Boolean)(Run("IsDeviceInContractParkerAccessGroups", "ContractParkerID", parker, "DeviceID", gate)))
        ' A negative AccessGroupID yields -2.
        Assert.Equal(-2, Run("RetrieveAccessGroup", "AccessGroupID", -3).ResultError)
    End Sub

    <Fact>
    Public Sub J25_PostsRoomChargesAndSumsThem()
        Dim ticket As String = CStr(NewID())
        ' The ticket number is random text, and the posting lies five minutes before now, so the
        ' sum up to the payment time includes it.
        Dim posting As New Posting With {.TicketNumber = ticket, .Posted = 1, .PostedDateTime = Now.AddMinutes(-5), .PostingAmount = 12.5D, .RoomNumber = "1204", .PostedBy = "pat"}
        ' Taxes travel as a separate parameter and are stored linked to the new posting's
        ' PostingID, as the join below shows.
        Dim taxes As New List(Of TicketTaxesInformation) From {New TicketTaxesInformation With {.TaxID = 1, .TaxDesc = "City", .Amount = 1.1D, .ApplyOrder = 1}}
        Dim response As CVPSResponse = Run("AddUpdateOrDeletePosting", "Action", Enums.Actions.Insert, "Posting", posting, "Taxes", taxes)
        Assert.True(Result(Of Boolean)(response))
        Assert.Equal(12.5D, Result(Of Decimal)(Run("GetHotelPostingAmount", "TicketNumber", ticket, "PaidDateTime", Now)))
        Assert.Equal(1.1D, CDec(Scalar("SELECT t.Amount FROM TicketTaxesInformation t JOIN Posting p ON p.PostingID = t.PostingID WHERE p.TicketNumber = @p0", ticket)))
    End Sub

    <Fact>
    Public Sub J25_CountsOnlyPostedChargesUpToThePayment()
        Dim ticket As String = CStr(NewID())
        Dim paid As Date = Now
        ' Worked sum: the 10 on this ticket and the 5 on another ticket whose OriginalTicketNumber
        ' is this one both count; the 7 with Posted 3 does not; the 20 posted an hour after
        ' payment counts only when no PaidDateTime is given. So the total is 10 + 5 = 15 up to
        ' payment, and 10 + 5 + 20 = 35 without a time limit.
        Dim postings As Posting() = {
            New Posting With {.TicketNumber = ticket, .Posted = 1, .PostedDateTime = paid.AddHours(-2), .PostingAmount = 10D},
            New Posting With {.TicketNumber = "X" & ticket, .OriginalTicketNumber = ticket, .Posted = 1, .PostedDateTime = paid.AddHours(-1), .PostingAmount = 5D},
            New Posting With {.TicketNumber = ticket, .Posted = 3, .PostedDateTime = paid.AddHours(-1), .PostingAmount = 7D},
            New Posting With {.TicketNumber = ticket, .Posted = 1, .PostedDateTime = paid.AddHours(1), .PostingAmount = 20D}}
        For Each p As Posting In postings
            Assert.Equal(0, Run("AddUpdateOrDeletePosting", "Action", Enums.Actions.Insert, "Posting", p).ResultError)
        Next
        Assert.Equal(15D, Result(Of Decimal)(Run("GetHotelPostingAmount", "TicketNumber", ticket, "PaidDateTime", paid)))
        Assert.Equal(35D, Result(Of Decimal)(Run("GetHotelPostingAmount", "TicketNumber", ticket)))
    End Sub

    <Fact>
    Public Sub J26_KeepsRatesWithTheirSchedules()
        ' A schedule of type 1 capped at 30, followed by one timeframe from "0" to "60" that costs
        ' 5.
        Dim schedule As New RateSchedule With {.RateScheduleDesc = "Day " & Tag, .RateScheduleTypeID = 1, .MaxAmount = 30D}
        Assert.True(Result(Of Boolean)(Run("AddUpdateOrDeleteRateSchedules", "Action", Enums.Actions.Insert, "RateSchedule", schedule, "UserName", "pat")))
        Dim scheduleID As Integer = Result(Of List(Of RateSchedule))(Run("RetrieveRateSchedules")).Single(Function(s) s.RateScheduleDesc = "Day " & Tag).RateScheduleID
        Dim frame As New RateScheduleTimeframe With {.RateScheduleID = scheduleID, .TimeframeStart = "0", .TimeframeEnd = "60", .Amount = 5D, .SequenceNumber = 1}
        Assert.True(Result(Of Boolean)(Run("AddUpdateOrDeleteRateSchedulesTimeFrames", "Action", Enums.Actions.Insert, "RateScheduleTimeframe", frame, "UserName", "pat")))

        ' A tax of 7.5 inserted directly. The rate carries only its TaxID and gets TaxDesc back
        ' when it is retrieved.
        Dim taxID As Integer = CInt(Scalar("INSERT INTO Tax (TaxDesc, TaxRate, ApplyOrder) VALUES (@p0, 7.5, 1); SELECT SCOPE_IDENTITY()", "City " & Tag))
        Dim rate As New Rate With {.RateDesc = "Weekday " & Tag, .IsEnabled = True, .MondayRateScheduleID = scheduleID, .Taxes = New List(Of Tax) From {New Tax With {.TaxID = taxID}}}
        Dim response As CVPSResponse = Run("AddUpdateOrDeleteRates", "Action", Enums.Actions.Insert, "Rate", rate, "UserName", "pat")
        Assert.True(Result(Of Boolean)(response))
        Dim rateID As Integer = Result(Of List(Of Rate))(Run("RetrieveRates")).Single(Function(r) r.RateDesc = "Weekday " & Tag).RateID
        ' Retrieving one rate by ID fills in its schedules, its taxes and the timeframes of its
        ' Monday schedule.
        Dim saved As Rate = Result(Of List(Of Rate))(Run("RetrieveRates", "RateID", rateID)).Single()
        Assert.Equal(30D, saved.RateSchedules.Single().MaxAmount)
        Assert.Equal(CByte(1), saved.RateSchedules.Single().RateScheduleTypeID)
        Assert.Equal("City " & Tag, saved.Taxes.Single().TaxDesc)
        Assert.Equal(5D, saved.RateScheduleTimeframes.Single().Amount)
        Assert.Equal("pat", saved.CreatedBy)
        Assert.Equal(30D, Result(Of List(Of RateSchedule))(Run("RetrieveRateSchedules", "RateScheduleID", scheduleID)).Single().MaxAmount)
    End Sub

    <Fact>
    Public Sub J26_DisablesDeletedRatesAndDropsTheTimeframesOfDeletedSchedules()
        ' An event rate is left out of the plain RetrieveRates list and is found only with
        ' EventType "EVENT".
        Dim rate As New Rate With {.RateDesc = "Event " & Tag, .IsEnabled = True, .IsEventRate = True}
        Run("AddUpdateOrDeleteRates", "Action", Enums.Actions.Insert, "Rate", rate, "UserName", "pat")
        Assert.DoesNotContain(Result(Of List(Of Rate))(Run("RetrieveRates")), Function(r) r.RateDesc = "Event " & Tag)
        rate = Result(Of List(Of Rate))(Run("RetrieveRates", "EventType", "EVENT")).Single(Function(r) r.RateDesc = "Event " & Tag)
        ' Deleting a rate keeps the row and turns IsEnabled off, so the rate can still be read by
        ' RateID.
        Assert.Equal(0, Run("AddUpdateOrDeleteRates", "Action", Enums.Actions.Delete, "Rate", rate, "UserName", "pat").ResultError)
        Assert.False(Result(Of List(Of Rate))(Run("RetrieveRates", "RateID", rate.RateID)).Single().IsEnabled)

        Dim schedule As New RateSchedule With {.RateScheduleDesc = "Night " & Tag}
        Run("AddUpdateOrDeleteRateSchedules", "Action", Enums.Actions.Insert, "RateSchedule", schedule, "UserName", "pat")
        schedule = Result(Of List(Of RateSchedule))(Run("RetrieveRateSchedules")).Single(Function(s) s.RateScheduleDesc = "Night " & Tag)
        ' A timeframe is added to the schedule before the schedule is deleted. Afterwards the
        ' schedule is gone and no timeframe row with its ID remains.
        Run("AddUpdateOrDeleteRateSchedulesTimeFrames", "Action", Enums.Actions.Insert, "RateScheduleTimeframe", New RateScheduleTimeframe With {.RateScheduleID = schedule.RateScheduleID, .Amount = 1D})
        Assert.True(Result(Of Boolean)(Run("AddUpdateOrDeleteRateSchedules", "Action", Enums.Actions.Delete, "RateSchedule", schedule, "UserName", "pat")))
        Assert.Empty(Result(Of List(Of RateSchedule))(Run("RetrieveRateSchedules", "RateScheduleID", schedule.RateScheduleID)))
        Assert.Equal("0", Scalar("SELECT COUNT(*) FROM RateScheduleTimeframe WHERE RateScheduleID = @p0", schedule.RateScheduleID))
    End Sub

    <Fact>
    Public Sub J27_KeepsDiscountsInTheirGroups()
        ' The group is inserted with a UserName, then found in the list by its tagged description
        ' and read back by ID.
        Assert.True(Result(Of Boolean)(Run("AddUpdateOrDeleteDiscountGroup", "Action", Enums.Actions.Insert, "DiscountGroup", New DiscountGroup With {.DiscountGroupDesc = "Retail " & Tag}, "UserName", "pat")))
        Dim groupID As Integer = Result(Of List(Of DiscountGroup))(Run("RetrieveDiscountGroups")).Single(Function(g) g.DiscountGroupDesc = "Retail " & Tag).DiscountGroupID
        Assert.Equal("Retail " & Tag, Result(Of DiscountGroup)(Run("RetrieveDiscountGroup", "DiscountGroupID", groupID)).DiscountGroupDesc)

        ' A flat-fee discount in the group. It must appear among the active, manually selectable
        ' discounts, and reading it alone joins in the group's description.
        Dim discount As New Discount With {.DiscountDesc = "Shopper " & Tag, .DiscountGroupID = groupID, .DiscountFlatFee = 4D, .IsActive = True, .IsManuallySelectable = True}
        Assert.True(Result(Of Boolean)(Run("AddUpdateOrDeleteDiscounts", "Action", Enums.Actions.Insert, "Discount", discount, "UserName", "pat")))
        Dim discountID As Integer = Result(Of List(Of Discount))(Run("RetrieveDiscounts", "JustActive", "Y", "ManuallySelectable", "Y")).Single(Function(d) d.DiscountDesc = "Shopper " & Tag).DiscountID
        Dim saved As Discount = Result(Of Discount)(Run("RetrieveDiscount", "DiscountID", discountID))
        Assert.Equal("Retail " & Tag, saved.DiscountGroupDesc)
        Assert.Equal(4D, saved.DiscountFlatFee)
    End Sub

    <Fact>
    Public Sub J27_FiltersDeletedDiscountsAndNeedsAUserForGroupsAndReasons()
        Dim discount As New Discount With {.DiscountDesc = "Old " & Tag, .IsActive = True}
        ' Inserts the discount, rereads it for the ID, then raises DiscountPercentage to 15
        ' through an update.
        Run("AddUpdateOrDeleteDiscounts", "Action", Enums.Actions.Insert, "Discount", discount, "UserName", "pat")
        discount = Result(Of List(Of Discount))(Run("RetrieveDiscounts")).Single(Function(d) d.DiscountDesc = "Old " & Tag)
        discount.DiscountPercentage = 15D
        Assert.True(Result(Of Boolean)(Run("AddUpdateOrDeleteDiscounts", "Action", Enums.Actions.Update, "Discount", discount, "UserName", "pat")))
        Assert.Equal(15D, Result(Of Discount)(Run("RetrieveDiscount", "DiscountID", discount.DiscountID)).DiscountPercentage)
        ' A delete without UserName still succeeds. The deleted discount drops out of JustActive
        ' "Y" but shows under "N", so its row remains.
        Assert.True(Result(Of Boolean)(Run("AddUpdateOrDeleteDiscounts", "Action", Enums.Actions.Delete, "Discount", discount)))
        Assert.DoesNotContain(Result(Of List(Of Discount))(Run("RetrieveDiscounts", "JustActive", "Y")), Function(d) d.DiscountID = discount.DiscountID)
        Assert.Contains(Result(Of List(Of Discount))(Run("RetrieveDiscounts", "JustActive", "N")), Function(d) d.DiscountID = discount.DiscountID)
        ' A missing DiscountID yields -2.
        Assert.Equal(-2, Run("RetrieveDiscount").ResultError)

        ' Unlike discounts, groups and reasons sent without UserName are refused with -2, and
        ' nothing is written.
        Assert.Equal(-2, Run("AddUpdateOrDeleteDiscountGroup", "Action", Enums.Actions.Insert, "DiscountGroup", New DiscountGroup With {.DiscountGroupDesc = "Anon " & Tag}).ResultError)
        Assert.Equal(-2, Run("AddUpdateOrDeleteDiscountReason", "Action", Enums.Actions.Insert, "DiscountReason", New DiscountReason With {.DiscountReasonDesc = "Anon " & Tag}).ResultError)
        Assert.DoesNotContain(Result(Of List(Of DiscountGroup))(Run("RetrieveDiscountGroups")), Function(g) g.DiscountGroupDesc = "Anon " & Tag)
        Assert.DoesNotContain(Result(Of List(Of DiscountReason))(Run("RetrieveDiscountReasons")), Function(r) r.DiscountReasonDesc = "Anon " & Tag)
    End Sub

    <Fact>
    Public Sub J27_KeepsDiscountReasonsCompaniesAndHotelGroups()
        Assert.True(Result(Of Boolean)(Run("AddUpdateOrDeleteDiscountReason", "Action", Enums.Actions.Insert, "DiscountReason", New DiscountReason With {.DiscountReasonDesc = "Complaint " & Tag}, "UserName", "pat")))
        Dim reasonID As Integer = Result(Of List(Of DiscountReason))(Run("RetrieveDiscountReasons")).Single(Function(r) r.DiscountReasonDesc = "Complaint " & Tag).DiscountReasonID
        Assert.Equal("Complaint " & Tag, Result(Of DiscountReason)(Run("RetrieveDiscountReason", "DiscountReasonID", reasonID)).DiscountReasonDesc)

        ' Companies are written without a UserName.
        Assert.True(Result(Of Boolean)(Run("AddUpdateOrDeleteDiscountCompanies", "Action", Enums.Actions.Insert, "DiscountCompany", New DiscountCompany With {.CompanyName = "Acme " & Tag, .City = "Reno"})))
        Dim companyID As Integer = Result(Of List(Of DiscountCompany))(Run("RetrieveDiscountCompanies")).Single(Function(c) c.CompanyName = "Acme " & Tag).DiscountCompanyID
        Assert.Equal("Reno", Result(Of DiscountCompany)(Run("RetrieveDiscountCompany", "DiscountCompanyID", companyID)).City)

        Dim rate As New Rate With {.RateDesc = "Group rate " & Tag, .IsEnabled = True}
        Run("AddUpdateOrDeleteRates", "Action", Enums.Actions.Insert, "Rate", rate, "UserName", "pat")
        Dim rateID As Integer = Result(Of List(Of Rate))(Run("RetrieveRates")).Single(Function(r) r.RateDesc = "Group rate " & Tag).RateID
        ' A hotel group tied to a fresh rate. Reading the group alone carries the rate's
        ' description, and GroupID is a Long.
        Assert.True(Result(Of Boolean)(Run("AddUpdateOrDeleteHotelGroups", "Action", Enums.Actions.Insert, "HotelGroup", New HotelGroup With {.GroupCode = "WED" & Tag, .RateID = rateID}, "UserName", "pat")))
        Dim groupID As Long = Result(Of List(Of HotelGroup))(Run("RetrieveHotelGroups")).Single(Function(g) g.GroupCode = "WED" & Tag).GroupID
        Assert.Equal("Group rate " & Tag, Result(Of HotelGroup)(Run("RetrieveHotelGroup", "GroupID", groupID)).RateDesc)
    End Sub

    ''' <summary>
    ''' Sells count consecutive validation numbers starting at GetNextValidationNumber. They are
    ''' valid today from midnight to 23:59 (1439 minutes), on the given days (two-letter day codes),
    ''' for the given slash-delimited guest types, and expire in a day. For a count of 10 and a next
    ''' number of 500, the range is 500 to 509, and the next number afterwards is 510. Notes holds
    ''' Tag so the issue can be recognised.
    ''' </summary>
    Private Function SellValidations(Optional count As Integer = 10, Optional days As String = "SuMoTuWeThFrSa", Optional guestTypes As String = "/-1/") As DiscountSold
        Dim discount As New Discount With {.DiscountDesc = "Validated " & Tag, .IsActive = True, .DiscountFlatFee = 3D}
        Run("AddUpdateOrDeleteDiscounts", "Action", Enums.Actions.Insert, "Discount", discount, "UserName", "pat")
        Dim discountID As Integer = Result(Of List(Of Discount))(Run("RetrieveDiscounts")).Single(Function(d) d.DiscountDesc = "Validated " & Tag).DiscountID
        Dim first As Integer = Result(Of Integer)(Run("GetNextValidationNumber"))
        Dim sold As New DiscountSold With {.DiscountID = discountID, .UseSequentialRange = True, .SequentialNumberStart = first, .SequentialNumberEnd = first + count - 1,
            .IsActive = 1, .ExpirationDateTime = Now.AddDays(1), .ValidStartTime = Date.Today, .ValidEndTime = Date.Today.AddMinutes(1439), .ValidDays = days, .ValidGuestTypes = guestTypes, .Notes = Tag}
        Assert.True(Result(Of Boolean)(Run("AddUpdateOrDeleteDiscountSold", "Action", Enums.Actions.Insert, "DiscountSold", sold, "UserName", "pat")))
        Return sold
    End Function

    ''' <summary>
    ''' The scan printed on validation number: Chr(0) and the number's three pairs of digits as characters,
    ''' TEA-encrypted (16-bit halves, 32 rounds) with the key the handler decrypts with, in hex.
    ''' </summary>
    Private Shared Function PrintedScan(number As Integer) As String
        ' Builds two 16-bit halves from the zero-padded digits: for 123456, v0 = 12 and v1 = 34 <<
        ' 8 Or 56 = 8760.
        Dim digits As String = number.ToString("000000")
        Dim v0 As Integer = CInt(digits.Substring(0, 2))
        Dim v1 As Integer = CInt(digits.Substring(2, 2)) << 8 Or CInt(digits.Substring(4, 2))
        ' The four key words are the character codes of the letters of "CVPS".
        Dim k As Integer() = "CVPS".Select(Function(c) AscW(c)).ToArray()
        Dim sum As Integer = 0
        ' Every sum is masked with &HFFFF, so v0, v1 and sum stay within 16 bits. v0 is updated
        ' first, and its new value feeds v1 in the same round.
        For r As Integer = 1 To 32
            sum = (sum + &H79B9) And &HFFFF
            v0 = (v0 + ((((v1 << 4) + k(0)) And &HFFFF) Xor ((v1 + sum) And &HFFFF) Xor ((v1 >> 5) + k(1)))) And &HFFFF
            v1 = (v1 + ((((v0 << 4) + k(2)) And &HFFFF) Xor ((v0 + sum) And &HFFFF) Xor ((v0 >> 5) + k(3)))) And &HFFFF
        Next
        ' Each half is written as four uppercase hex digits, v0 first, giving the eight-character
        ' scan.
        Return v0.ToString("X4") & v1.ToString("X4")
    End Function

    <Fact>
    Public Sub J28_SellsValidationsAndAcceptsTheirScans()
        ' Ten numbers are sold, and the next number moves past all of them.
        Dim sold As DiscountSold = SellValidations()
        Dim first As Integer = sold.SequentialNumberStart
        Assert.Equal(first + 10, Result(Of Integer)(Run("GetNextValidationNumber")))
        ' Any number inside the sold range, here the fourth one, finds the issue by ValidationID.
        Dim saved As DiscountSold = Result(Of DiscountSold)(Run("RetrieveDiscountSold", "ValidationID", first + 3))
        Assert.Equal(Tag, saved.Notes)
        Assert.Equal(saved.DiscountIssueID, Result(Of DiscountSold)(Run("RetrieveDiscountSold", "DiscountIssueID", saved.DiscountIssueID)).DiscountIssueID)
        Assert.Contains(Result(Of List(Of DiscountSold))(Run("RetrieveDiscountsSold")), Function(s) s.DiscountIssueID = saved.DiscountIssueID)

        ' The encrypted scan of that number, with guest type 1 and payment now, is accepted with
        ' an empty Message, and the issue comes back in Parameters("DiscountSold").
        Dim scan As CVPSResponse = Run("RetrieveDiscountScan", "DiscountScan", PrintedScan(first + 3), "GuestTypeID", 1, "PaidDateTime", Now)
        Assert.Equal(0, scan.ResultError)
        Assert.Equal("", scan.Message)
        Assert.Equal(saved.DiscountIssueID, CType(scan.Parameters("DiscountSold"), DiscountSold).DiscountIssueID)
        ' The first unsold number, sent in plain form with UseEncryption False, yields -2.
        Assert.Equal(-2, Run("RetrieveDiscountScan", "DiscountScan", CStr(first + 10), "UseEncryption", False, "GuestTypeID", 1).ResultError)
    End Sub

    <Fact>
    Public Sub J28_ValidatesBySoldDaysHoursAndGuestTypes()
        ' A Monday. The window runs from 22:00 to 06:00 across midnight, on Monday and Tuesday,
        ' for guest types 3 and 5.
        Dim monday As Date = New Date(2030, 1, 7)
        Dim overnight As New DiscountSold With {.ValidDays = "MoTu", .ValidStartTime = monday.AddHours(22), .ValidEndTime = monday.AddHours(6), .ValidGuestTypes = "/3/5/"}
        Dim valid As Func(Of Date, Integer, Boolean) = Function(paid, guestType) Result(Of Boolean)(Run("IsDiscountSoldValid", "DiscountSold", overnight, "PaidDateTime", paid, "GuestTypeID", guestType))
        ' Traced: Monday 23:00 with type 3 and Monday 05:00 with type 5 fall inside the window.
        ' Noon is outside it, type 4 is not listed, and Wednesday is not a sold day. Without a
        ' GuestTypeID the handler answers -2.
        Assert.True(valid(monday.AddHours(23), 3))
        Assert.True(valid(monday.AddHours(5), 5))
        Assert.False(valid(monday.AddHours(12), 3))
        Assert.False(valid(monday.AddHours(23), 4))
        Assert.False(valid(monday.AddDays(2).AddHours(23), 3))
        Assert.Equal(-2, Run("IsDiscountSoldValid", "DiscountSold", overnight, "PaidDateTime", monday).ResultError)
    End Sub

    <Fact>
    Public Sub J28_RefusesUsedAndOutOfHoursValidations()
        ' Two numbers valid only on Sunday for guest type 2. The sunday value is this week's
        ' Sunday at noon, since DayOfWeek counts Sunday as 0.
        Dim sold As DiscountSold = SellValidations(2, "Su", "/2/")
        Dim sunday As Date = Date.Today.AddDays(-CInt(Date.Today.DayOfWeek)).AddHours(12)
        Dim scan As Func(Of Integer, Date, CVPSResponse) = Function(n, paid) Run("RetrieveDiscountScan", "DiscountScan", CStr(n), "UseEncryption", False, "GuestTypeID", 2, "PaidDateTime", paid)
        Assert.Equal("", scan(sold.SequentialNumberStart, sunday).Message)
        Assert.Equal("Validation is not valid", scan(sold.SequentialNumberStart, sunday.AddDays(1)).Message)
        ' Once a ticket's discount row carries the first number, scanning that number again yields
        ' -2.
        Scalar("INSERT INTO TicketDiscountInformation (ParkingTransID, DiscountNumber) VALUES (@p0, @p1)", NewID(), CStr(sold.SequentialNumberStart))
        Assert.Equal(-2, scan(sold.SequentialNumberStart, sunday).ResultError)
        Dim issue As DiscountSold = Result(Of DiscountSold)(Run("RetrieveDiscountSold", "ValidationID", sold.SequentialNumberEnd))
        ' The second number's issue gets an expiry one minute in the past through an update, so
        ' its scan reports expiry.
        issue.ExpirationDateTime = Now.AddMinutes(-1)
        Assert.True(Result(Of Boolean)(Run("AddUpdateOrDeleteDiscountSold", "Action", Enums.Actions.Update, "DiscountSold", issue, "UserName", "pat")))
        Assert.Equal("Validation has expired", scan(sold.SequentialNumberEnd, sunday).Message)
        ' Encryption is on when UseEncryption is not sent, so a scan that is not hex yields -2.
        ' RetrieveDiscountSold without any key also yields -2.
        Assert.Equal(-2, Run("RetrieveDiscountScan", "DiscountScan", "GGGGGGGG").ResultError)
        Assert.Equal(-2, Run("RetrieveDiscountSold").ResultError)
    End Sub

    <Fact>
    Public Sub J28_CountsTheUsesOfMultiUseValidations()
        ' Three numbers, whose issue is then switched to multiple use with at most 2 usages.
        Dim first As Integer = SellValidations(3).SequentialNumberStart
        Dim issue As DiscountSold = Result(Of DiscountSold)(Run("RetrieveDiscountSold", "ValidationID", first))
        issue.AllowMultipleUse = True
        issue.MaxNumOfUsages = 2
        Run("AddUpdateOrDeleteDiscountSold", "Action", Enums.Actions.Update, "DiscountSold", issue, "UserName", "pat")
        ' The printed rows give the first number 2 usages, already the maximum, and the second
        ' number 1 usage. The second number is also put on a ticket, which does not refuse it for
        ' this multi-use issue, unlike the single-use case above.
        Scalar("INSERT INTO DiscountSoldPrinted (DiscountIssueID, SequentialNumber, CurrentUsages) VALUES (@p0, @p1, 2), (@p0, @p2, 1)", issue.DiscountIssueID, first, first + 1)
        Scalar("INSERT INTO TicketDiscountInformation (ParkingTransID, DiscountNumber) VALUES (@p0, @p1)", NewID(), CStr(first + 1))
        Dim scan As Func(Of Integer, CVPSResponse) = Function(n) Run("RetrieveDiscountScan", "DiscountScan", CStr(n), "UseEncryption", False, "GuestTypeID", 1)
        Assert.Equal("Validation has reach the maximum number of usages", scan(first).Message)
        Dim accepted As CVPSResponse = scan(first + 1)
        Assert.Equal(0, accepted.ResultError)
        ' The accepted scan returns its printed row in Parameters("DiscountSoldPrinted"), with the
        ' stored usage count of 1.
        Assert.Equal(1, CType(accepted.Parameters("DiscountSoldPrinted"), DiscountSoldPrinted).CurrentUsages)
        ' The third number has no printed row and is accepted.
        Assert.Equal("", scan(first + 2).Message)
    End Sub

    <Fact>
    Public Sub J28_FindsADiscountByItsScanCode()
        ' A discount carrying a scan code: the exact code finds it, and any other code gives
        ' "Discount not found".
        Run("AddUpdateOrDeleteDiscounts", "Action", Enums.Actions.Insert, "Discount", New Discount With {.DiscountDesc = "Coupon " & Tag, .ScanCode = "SC" & Tag, .IsActive = True}, "UserName", "pat")
        Assert.Equal(0, Run("RetrieveDiscountScanFromCode", "DiscountScan", "SC" & Tag).ResultError)
        Assert.Equal("Discount not found", Run("RetrieveDiscountScanFromCode", "DiscountScan", "XX" & Tag).Message)
    End Sub

    <Fact>
    Public Sub J29_KeepsServicesInTheirGroups()
        ' Service groups and services are written with the AUI, and the service list joins in the
        ' group's description.
        Assert.True(Result(Of Boolean)(Run("AddUpdateOrDeleteServiceGroup", "Action", Enums.Actions.Insert, "ServiceGroup", New ServiceGroup With {.ServiceGroupDesc = "Care " & Tag}, "AUI", Aui)))
        Dim groupID As Integer = Result(Of List(Of ServiceGroup))(Run("RetrieveServiceGroups")).Single(Function(g) g.ServiceGroupDesc = "Care " & Tag).ServiceGroupID
        Assert.Equal("Care " & Tag, Result(Of ServiceGroup)(Run("RetrieveServiceGroup", "ServiceGroupID", groupID)).ServiceGroupDesc)
        Dim service As New Service With {.ServiceGroupID = groupID, .ServiceDesc = "Wash " & Tag, .ServiceFlatFee = 25D}
        Assert.True(Result(Of Boolean)(Run("AddUpdateOrDeleteService", "Action", Enums.Actions.Insert, "Service", service, "AUI", Aui)))
        Dim saved As Service = Result(Of List(Of Service))(Run("RetrieveServices")).Single(Function(s) s.ServiceDesc = "Wash " & Tag)
        Assert.Equal("Care " & Tag, saved.ServiceGroupDesc)
        Assert.Equal(25D, saved.ServiceFlatFee)
    End Sub

    <Fact>
    Public Sub J29_ListsTheServicesAndDiscountsOfATicket()
        Dim ticket As Integer = NewID()
        ' Rows for a random ParkingTransID are inserted directly and read back per ticket. An
        ' unknown ticket gives an empty list rather than an error.
        Scalar("INSERT INTO TicketServiceInformation (ParkingTransID, ServiceDesc, ActualAmount) VALUES (@p0, @p1, 8)", ticket, "Wash " & Tag)
        Scalar("INSERT INTO TicketDiscountInformation (ParkingTransID, DiscountDesc, ActualAmount, Cash_TransactionID) VALUES (@p0, @p1, 2, 0)", ticket, "Shopper " & Tag)
        Assert.Equal(8D, Result(Of List(Of TicketServiceInformation))(Run("RetrieveTicketServices", "ParkingTransID", ticket)).Single().ActualAmount)
        Assert.Equal("Shopper " & Tag, Result(Of List(Of TicketDiscountInformation))(Run("RetrieveTicketDiscounts", "ParkingTransID", ticket)).Single().DiscountDesc)
        Assert.Empty(Result(Of List(Of TicketDiscountInformation))(Run("RetrieveTicketDiscounts", "ParkingTransID", NewID())))
        ' A missing ParkingTransID, or a ServiceGroupID of 0, yields -2.
        Assert.Equal(-2, Run("RetrieveTicketServices").ResultError)
        Assert.Equal(-2, Run("RetrieveServiceGroup", "ServiceGroupID", 0).ResultError)
    End Sub

    <Fact>
    Public Sub J25_PingsAHotelInterfaceThatWorksThroughTheBatchTable()
        ' The highest batch TransactionID before the ping, so the responder below ignores rows
        ' left by earlier runs.
        Dim before As Long = CLng(Scalar("SELECT COALESCE(MAX(TransactionID), 0) FROM HotelInterfaceBatchTransaction"))
        ' A background responder polls every 100 ms, up to 100 times, for the first newer row
        ' whose Message is the ping, and writes a pipe-delimited reply with a response time. It
        ' starts before the ping because PingInterface in batch mode waits for that reply.
        Dim hotelInterface As Task = Task.Run(
            Sub()
                For i As Integer = 1 To 100
                    Dim id As String = Scalar("SELECT MIN(TransactionID) FROM HotelInterfaceBatchTransaction WHERE TransactionID > @p0 AND Message = @p1", before, "PNG<EOF>")
                    If Not String.IsNullOrEmpty(id) Then
                        Scalar("UPDATE HotelInterfaceBatchTransaction SET Response = @p0, ResponseDateTime = @p1 WHERE TransactionID = @p2", "TYPE|PING|SUCC|Y|APPM|Ready " & Tag & "|RCNT|0|", Now, CLng(id))
                        Return
                    End If
                    Threading.Thread.Sleep(100)
                Next
            End Sub)
        ' Traced: the APPM field of the reply, "Ready" plus Tag, comes back as the Message after
        ' "Success:".
        Dim response As CVPSResponse = Run("PingInterface", "BatchMode", True)
        ' Waiting on the task lets an exception in the responder fail the test.
        hotelInterface.Wait()
        Assert.Equal(0, response.ResultError)
        Assert.Equal("Success:Ready " & Tag, response.Message)
    End Sub

    <Fact>
    Public Sub J23_J25_J28_RefuseIncompleteRequestsBeforeCallingOut()
        ' SendPaperAlert checks AlertType, APIDeviceID and DeviceName and names the missing one in
        ' Message. An empty HostIPAddress makes PingInterface return -1.
        Assert.Equal("AlertType is not valid.", Run("SendPaperAlert", "APIPropertyID", 1, "APIDeviceID", 2, "DeviceName", "Kiosk").Message)
        Assert.Equal("APIDeviceID is not valid.", Run("SendPaperAlert", "AlertType", "LOW", "APIPropertyID", 1, "DeviceName", "Kiosk").Message)
        Assert.Equal("DeviceName is not valid.", Run("SendPaperAlert", "AlertType", "OUT", "APIPropertyID", 1, "APIDeviceID", 2).Message)
        Assert.Equal(-1, Run("PingInterface", "HostIPAddress", "").ResultError)
        ' Without ParcsSystem the validation is refused as not set up. Take(6) keeps the first
        ' three pairs and drops ValidThroughDateTime, then ParcsSystem is added, so the refusal is
        ' about the expiration date instead.
        Dim validation As Object() = {"ValidationType", "Amount", "ValidationGroup", "Guest", "ValidationValue", 5, "ValidThroughDateTime", Now.AddDays(1)}
        Assert.Equal("PARCS system not set up.", Run("CreateParcsValidation", validation).Message)
        Assert.Equal("Invalid validation expiration date.", Run("CreateParcsValidation", validation.Take(6).Concat({"ParcsSystem", "CVPS"}).ToArray()).Message)
    End Sub

    ' The jobs below call services outside the product: their stand-ins, and the settings that point at them, come
    ' with start.sh; the calls go to the running program.

    <Fact>
    Public Sub J23_PublishesAPrinterPaperAlert()
        Dim device As Integer = NewID()
        ' Sent through the running program with APIPropertyID 4711 and a random device ID.
        Dim response As CVPSResponse = Remote("SendPaperAlert", "AlertType", "LOW", "APIPropertyID", 4711, "APIDeviceID", device, "DeviceName", "Kiosk " & Tag)
        Assert.Equal(0, response.ResultError)
        ' The last recorded call that carries this device name. Field 0 is the time, so Skip(1)
        ' starts at the operation, and field 6 joins DeviceId and DeviceName with a semicolon.
        Dim published As String() = StandInRecord("EventHandlingService", "DeviceName=Kiosk " & Tag)
        Assert.Equal({"Publish", "Printer Paper Is Low", "8", "4711"}, published.Skip(1).Take(4))
        Assert.Equal("DeviceId=" & device & ";DeviceName=Kiosk " & Tag, published(6))
        Assert.Equal("True", published(7))
    End Sub

    <Fact>
    Public Sub J25_PingsTheHotelInterfaceOverTcp()
        Dim config As New ZenlaFen.CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
        ' The host and port come from the same system settings the product reads, with defaults ""
        ' and "0" for device -1.
        Dim host As String = config.GetConfigByKey("hotelinterface_interfaceIPaddress", "", -1, Nothing, "").ConfigValue
        Dim port As String = config.GetConfigByKey("hotelinterface_interfaceport", "0", -1, Nothing, "").ConfigValue
        Dim response As CVPSResponse = Run("PingInterface", "HostIPAddress", host, "PortNumber", port)
        Assert.Equal(0, response.ResultError)
        Assert.StartsWith("Success:", response.Message)
    End Sub

    <Fact>
    Public Sub J28_CreatesOneTimeValidationsAtThePARCS()
        Dim validation As Object() = {"ValidationType", "Amount", "ValidationGroup", "Guest", "ValidationValue", 7.5D, "ParcsSystem", "CVPS", "ValidThroughDateTime", Now.AddDays(1)}
        Dim response As CVPSResponse = Remote("CreateParcsValidation", validation)
        Assert.Equal(0, response.ResultError)
        Assert.Equal("", response.Message)
        ' Index 9 holds the ValidThroughDateTime value. Moved to yesterday, the remote refusal
        ' comes back as -1, with the reason prefixed by "1:".
        validation(9) = Now.AddDays(-1)
        response = Remote("CreateParcsValidation", validation)
        Assert.Equal(-1, response.ResultError)
        Assert.Equal("1:The validation would have expired", response.Message)
    End Sub

End Class

Imports System.ComponentModel
Imports System.Net.Json
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports CommonUtilities
Imports CommonUtilities.SerializationHelper
Imports CommonUtilities.SerializationHelper.SerializationHelpers
Imports ZenlaFen
Imports ZenlaFen.WELMEZA
Imports ZenlaFen.CVPS_DAL
Imports ZenlaFen.CVPS_Objects
Imports ZenlaFen.CVPS_DAL.ValetHandler
Imports ZenlaFen.CVPS_DAL.SystemHandler

''' <summary>
''' Exposes the valet ticket operations as SOAP web methods. The public methods are thin entry
''' points: each plain method and its "v2" twin call the same private worker, and the plain one
''' leaves RequestTypeID at the worker's default of 9 while the v2 one passes the caller's value.
''' The valet workers report their outcome as a hand-built JSON string whose "error" field is "0" on
''' success or a negative code on failure. The driver-sync methods return a Boolean, and
''' GetTicketInfo returns the ticket object itself. Apart from the logger, every method builds its
''' own data-access objects, so calls share no state.
''' </summary>
<System.Web.Services.WebService(Namespace:="http://tempuri.org/")> _
<System.Web.Services.WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
<ToolboxItem(False)> _
Public Class WebServicesV1
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' Logger used by every method of the instance. Each worker logs a line on entry and the full
    ''' exception text on failure, and most also log their final result before returning.
    ''' </summary>
    Private _log As LogHandler

    ''' <summary>
    ''' Creates the logger under a fixed category name. The web service runtime builds a new
    ''' instance of the class for each call, so this runs once per request.
    ''' </summary>
    Public Sub New()
        _log = New LogHandler("BRAMEVEX")
    End Sub


#Region "Valet Related Web Methods"
    ''' <summary>
    ''' Entry point without a request type, so the saved call-in uses the worker's optional
    ''' RequestTypeID of 9.
    ''' </summary>
    <WebMethod()> _
    Public Function TicketRequest(ByVal TicketNumber As String, ByVal LocationID As String, _
                                        ByVal SMSNumber As String, ByVal IsHotelCheckOut As Boolean) As String

        Return TicketRequestInternal(TicketNumber, LocationID, SMSNumber, IsHotelCheckOut)

    End Function

    ''' <summary>
    ''' Same as TicketRequest, except that the caller's RequestTypeID is forwarded unchanged to the
    ''' call-in record.
    ''' </summary>
    <WebMethod()>
    Public Function TicketRequestv2(ByVal TicketNumber As String, ByVal LocationID As String, _
                                    ByVal SMSNumber As String, ByVal IsHotelCheckOut As Boolean, ByVal RequestTypeID As Integer) As String

        Return TicketRequestInternal(TicketNumber, LocationID, SMSNumber, IsHotelCheckOut, RequestTypeID)

    End Function

    ''' <summary>
    ''' Records a vehicle request for a ticket without taking payment. The checks run in a fixed
    ''' order, and the first one that fails returns its code: empty ticket number (-1001), location
    ''' (-1012), ticket (-1002), default employee (-1003), already requested (-1010). It then asks
    ''' the request processor for the parking fee. A failed or empty fee result (-1008) stops the
    ''' request from being saved, although the amount itself is never returned. Only after that does
    ''' it store the call-in and answer with the ticket's ParkingTransID as "confirmation" plus the
    ''' configured wait time.
    ''' </summary>
    Private Function TicketRequestInternal(ByVal TicketNumber As String, ByVal LocationID As String, _
                                    ByVal SMSNumber As String, ByVal IsHotelCheckOut As Boolean, Optional ByVal RequestTypeID As Integer = 9) As String

        ' Only the ticket number is logged on entry. The location, phone number and flags do not
        ' appear in the log.
        _log.Info("'TicketRequestInternal' called. Request: TicketNumber:" & TicketNumber)

        ' Placeholder only. Every path out of the method replaces it with a specific result.
        Dim Response As String = "{""error"":""0""}"
        Dim PhoneNumber As String = String.Empty
        Dim RequestType As String = String.Empty
        Dim DefaultEmployeeID As String = String.Empty
        Dim DeviceName As String = String.Empty
        Dim DeviceDAO As New CVPS_DAL.SystemHandler.DeviceDAL
        Dim RequestsDAO As New CVPS_DAL.ValetHandler.RequestsDAL
        Dim TicketsDAO As New CVPS_DAL.ValetHandler.TicketsDAL
        Dim UserDAO As New CVPS_DAL.SystemHandler.UserDAL
        ' VIP status comes only from the hotel check-out flag, and it is passed on to the call-in
        ' record.
        Dim IsVIP As Boolean = False
        Dim ConfigSystemItemsDAO As New CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
        Dim EmployeeDAO As New CVPS_DAL.EmployeesHandler.EmployeesDAL
        Dim CustomProviderDAO As New CVPS_DAL.SystemHandler.CustomProvidersDAL
        Dim LocationDAO As New CVPS_DAL.ParkingHandler.LocationsDAL
        Dim Location As CVPS_Objects.Location = Nothing
        Dim DefaultEmployee As CVPS_Objects.Employee
        Dim IsCreateRequest As Boolean = False
        Dim RequestProcessor As New WELMEZA.RequestProcessor
        Dim RetTicket As CVPS_Objects.TicketInformation
        Dim DiscountDAO As CVPS_DAL.RatesHandler.DiscountsDAL
        Dim AllDates As List(Of String)
        Dim validationCodes As New List(Of String)
        Dim discountRequest As CVPSRequest
        Dim discountResponse As CVPSResponse

        ' Outer handler: any exception that no inner block catches ends up here and becomes error
        ' -0911, carrying the exception message.
        Try

            Dim JSONParser As New JsonTextParser
            ' Only an actual empty string gives -1001. A Nothing ticket number makes Equals throw
            ' a NullReferenceException, which reaches the outer handler and comes back as -0911.
            If TicketNumber.Equals(String.Empty) Then
                Response = "{""error"":""-1001"",""message"":""ticketNumber is empty""}"
                Return Response
            End If

            ' Employee ID configured for requests made through this service, defaulting to "0". It
            ' is read before the location check but used only when the default employee is loaded,
            ' and the -1003 message names this same key.
            DefaultEmployeeID = ConfigSystemItemsDAO.GetConfigByKey("default_employeeID_request_webservice", "0", -1, Nothing, "").ConfigValue

            'VIP
            If IsHotelCheckOut.Equals(True) Then
                IsVIP = True
            End If


            ' Both ways this lookup can fail map to -1012. CInt throws on a non-numeric LocationID
            ' such as "abc", and taking the first element throws when no location matches the ID.
            Try
                Location = LocationDAO.RetrieveLocations(CInt(LocationID), "", Nothing)(0)
            Catch ex As Exception
                Response = "{""error"":""-1012"",""message"":""The location " & " doesn't exist.""}"
                Return Response

            End Try

            ' Covers a lookup that returns a list whose first element is Nothing.
            If Location Is Nothing Then
                Response = "{""error"":""-1012"",""message"":""The location " & " doesn't exist.""}"
                Return Response
            End If

            ' Stays False unless the call-in save returns True. The inner handler also forces it
            ' back to False, so an exception in the fee or save steps is answered with -1011
            ' rather than -0911.
            IsCreateRequest = False

            ' Exceptions thrown between here and the call-in save are logged by the inner handler
            ' and reported only as "Request not saved" (-1011), without the exception message.
            Try
                ' The ticket is looked up by its number. From here on, the record's ParkingTransID
                ' identifies it for the save and the confirmation.
                RetTicket = TicketsDAO.RetrieveTicketByTicketNumber(TicketNumber, "", Nothing)

                If RetTicket Is Nothing Then
                    Response = "{""error"":""-1002"",""message"":""Not able the retrieve the ticket information""}"
                    Return Response
                End If

                ' The employee comes from configuration, not from the caller, so every request
                ' saved by this method is attributed to the same configured employee.
                DefaultEmployee = EmployeeDAO.RetrieveEmployee(DefaultEmployeeID, Nothing, "")
                If DefaultEmployee Is Nothing Then
                    Response = "{""error"":""-1003"",""message"":""Not able to retrieve the default employee for the request process (Stored at setting: [default_employeeID_request_webservice])""}"

                    Return Response
                End If

                ' A ticket whose RequestDateTime is already set is refused with -1010. This also
                ' guarantees that the request date is empty for the rest of the method.
                If Not DBHelper.IsEmptyDotNetDateTime(RetTicket.RequestDateTime) Then
                    Response = "{""error"":""-1010"",""message"":""Ticket was already requested""}"
                    Return Response
                End If

                Dim ConfigSystemItem As CVPS_Objects.ConfigSystemItem
                Dim DateFormatItem As CVPS_Objects.ConfigSystemItem

                'Calculate the Parking Fee

                RequestProcessor = New WELMEZA.RequestProcessor
                ' The fee is calculated through the generic request processor. Method names the
                ' operation, and Parameters holds each input serialized under a fixed key; the
                ' keys are filled in step by step below.
                Dim request As New CVPSRequest
                Dim response2 As New CVPSResponse

                request.Method = "CalculateTicketParkingFee"

                ' OffsetHours shifts the server clock before that time is used as the paid and
                ' request time. For example, a server time of 10:00 with OffsetHours -3 gives
                ' 07:00. A missing setting leaves the offset at 0.
                ConfigSystemItem = ConfigSystemItemsDAO.GetConfigByKey("OffsetHours", "0", -1, Nothing, "")
                DateFormatItem = ConfigSystemItemsDAO.GetConfigByKey("DateFormat", "MM/dd/yyyy", -1, Nothing, "")
                Dim OffsetHours As Integer = 0
                If Not ConfigSystemItem Is Nothing Then OffsetHours = ConfigSystemItem.ConfigValue

                ' Server time comes from GetServerDateTime, which falls back to the web server's
                ' own clock when the data layer fails.
                Dim RequestDateTime As DateTime = GetServerDateTime()
                RequestDateTime = RequestDateTime.AddHours(OffsetHours)
                ' Converting the time to text and back drops the milliseconds, because the default
                ' DateTime format stops at seconds. Parsing uses the current culture, the same
                ' culture that formatted the text.
                Dim RequestDate As String = RequestDateTime.ToString

                Dim DateFormat As String

                ' -1 is sent when no default custom provider exists. Otherwise the first provider
                ' in the returned list is used.
                Dim DefaultCustomProviderID As Integer = -1
                Dim Customproviders As List(Of CVPS_Objects.CustomProviderItem) = CustomProviderDAO.RetrieveDefaultCustomProviders(Nothing)
                If Customproviders IsNot Nothing AndAlso Customproviders.Count > 0 Then
                    DefaultCustomProviderID = Customproviders.FirstOrDefault.CustomProviderID
                End If

                ' Each switch keeps its False or empty starting value unless its configuration
                ' item is found. When the item exists, its ConfigValue is converted to the
                ' switch's type.
                Dim UseCalendarRates As Boolean = False
                Dim UseHybridRates As Boolean = False
                Dim GetBilledAmount As Boolean = False
                Dim CustomLocation As String = String.Empty

                ConfigSystemItem = ConfigSystemItemsDAO.GetConfigByKey("request_usecalendarrates", False, -1, Nothing, "")
                If Not ConfigSystemItem Is Nothing Then UseCalendarRates = ConfigSystemItem.ConfigValue

                ConfigSystemItem = ConfigSystemItemsDAO.GetConfigByKey("request_usehybridrates", False, -1, Nothing, "")
                If Not ConfigSystemItem Is Nothing Then UseHybridRates = ConfigSystemItem.ConfigValue

                ConfigSystemItem = ConfigSystemItemsDAO.GetConfigByKey("request_ShowBilledAmount", False, -1, Nothing, "")
                If Not ConfigSystemItem Is Nothing Then GetBilledAmount = ConfigSystemItem.ConfigValue


                ConfigSystemItem = ConfigSystemItemsDAO.GetConfigByKey("player_interfacelocation", String.Empty, -1, Nothing, "")
                If Not ConfigSystemItem Is Nothing Then CustomLocation = ConfigSystemItem.ConfigValue.ToString

                ' The five settings go in first. Ticket, Discounts and Services follow later under
                ' their own keys, all serialized with the helper's generic Serialize.
                request.Parameters.Add("CustomProvider", Serialize(Of Integer)(DefaultCustomProviderID))
                request.Parameters.Add("UseCalendarRates", Serialize(Of Boolean)(UseCalendarRates))
                request.Parameters.Add("UseHybridRates", Serialize(Of Boolean)(UseHybridRates))
                request.Parameters.Add("GetBilledAmount", Serialize(Of Boolean)(GetBilledAmount))
                request.Parameters.Add("CustomLocation", Serialize(Of String)(CustomLocation))

                If Not DateFormatItem Is Nothing Then
                    If Not DateFormatItem.ConfigValue = "" Then
                        DateFormat = ConfigSystemItem.ConfigValue
                    End If
                End If

                ' Converts the text back to a DateTime. This value is used as the paid and request
                ' time when the ticket has none.
                Dim paidDatetime As DateTime = Convert.ToDateTime(RequestDate)

                ' A ticket with no recorded payment time gets the offset server time as
                ' PaidDateTime before it is serialized. A ticket that already has a payment time
                ' keeps it.
                If DBHelper.IsEmptyDotNetDateTime(RetTicket.PaidDateTime) Then
                    RetTicket.PaidDateTime = paidDatetime
                End If

                ' Already-requested tickets were refused earlier, so this branch always runs here.
                ' The request time sent to the fee calculation is therefore the offset server
                ' time.
                If DBHelper.IsEmptyDotNetDateTime(RetTicket.RequestDateTime) Then
                    RetTicket.RequestDateTime = paidDatetime
                End If

                ' The ticket is added to the request at this point. Its discounts and services are
                ' sent as separate parameters once they are built.
                request.Parameters.Add("Ticket", Serialize(Of CVPS_Objects.TicketInformation)(RetTicket))

                Dim DiscountsToValidate As String = String.Empty

                ' Guarantees a list exists, so the discount entries built below can be appended to
                ' it.
                If RetTicket.Discounts Is Nothing Then
                    RetTicket.Discounts = New List(Of TicketDiscountInformation)
                End If

                DiscountDAO = New CVPS_DAL.RatesHandler.DiscountsDAL
                AllDates = New List(Of String)

                ' Add rate default discount number
                Dim rates As List(Of CVPS_Objects.Rate) =
            New CVPS_DAL.RatesHandler.RatesDAL().RetrieveRates(RetTicket.RateID, "", "NORMAL", Nothing)


                ' The ticket's rate is looked up by RateID among the "NORMAL" rates, and only the
                ' first match is used. Its DefaultDiscountID is queued only when it is positive,
                ' so in this method the queue holds at most one ID.
                If Not rates Is Nothing AndAlso rates.Count > 0 Then
                    Dim rate As CVPS_Objects.Rate = rates(0)

                    If Not rate Is Nothing Then
                        If rate.DefaultDiscountID > 0 Then
                            AllDates.Add(rate.DefaultDiscountID)
                        End If
                    End If
                End If

                ' Look at tickets discounts as well.
                For Each RateDiscount As String In AllDates

                    ' Each queued ID is loaded as a full discount record. If any one cannot be
                    ' found, the whole request stops with -1005 and nothing is saved.
                    Dim Discount As CVPS_Objects.Discount = DiscountDAO.RetrieveDiscount(RateDiscount, Nothing, "")
                    If Discount Is Nothing Then
                        Response = "{""error"":""-1005"", ""message"":""Could not retrieve discount""}"
                        Return Response
                    Else
                        ' The ticket discount entry copies the descriptive fields from the
                        ' discount record. IsOverride is always False for entries built here.
                        Dim Ticketdiscount As New TicketDiscountInformation
                        Ticketdiscount.DiscountID = Discount.DiscountID
                        Ticketdiscount.DiscountDesc = Discount.DiscountDesc
                        Ticketdiscount.DiscountGroupID = Discount.DiscountGroupID
                        Ticketdiscount.DiscountGroupDesc = Discount.DiscountGroupDesc
                        Ticketdiscount.DiscountNumber = Discount.ScanNumber
                        Ticketdiscount.Notes = Discount.Notes

                        Ticketdiscount.IsOverride = False

                        ' Exactly one kind of value is chosen, in this order: a positive
                        ' percentage wins over complimentary hours, which win over a flat fee. For
                        ' example, percentage 10 with 2 complimentary hours gives ConfigPercentage
                        ' 10 and leaves the hours unset. Percentage 0 and hours 0 with a flat fee
                        ' of 5 sets ActualAmount, ConfigAmount and ConfigFlatFee all to 5.
                        If Discount.DiscountPercentage > 0 Then
                            Ticketdiscount.ActualAmount = 0
                            Ticketdiscount.ConfigAmount = 0
                            Ticketdiscount.ConfigFlatFee = 0
                            Ticketdiscount.ConfigPercentage = Discount.DiscountPercentage
                        ElseIf Convert.ToDouble(Discount.DiscountComplimentaryHours) > 0 Then
                            Ticketdiscount.ActualAmount = 0
                            Ticketdiscount.ConfigAmount = 0
                            Ticketdiscount.ConfigFlatFee = 0
                            Ticketdiscount.ConfigComplimentaryHours = Discount.DiscountComplimentaryHours
                            Ticketdiscount.ConfigPercentage = Discount.DiscountPercentage
                        Else
                            Ticketdiscount.ActualAmount = Discount.DiscountFlatFee
                            Ticketdiscount.ConfigAmount = Discount.DiscountFlatFee
                            Ticketdiscount.ConfigFlatFee = Discount.DiscountFlatFee
                            Ticketdiscount.ConfigPercentage = 0
                        End If


                        If Discount.DiscountRateID > 0 Then
                            DiscountsToValidate = Discount.DiscountRateID
                        End If

                        ' Appends to the ticket's own Discounts list, which is later serialized as
                        ' the "Discounts" parameter.
                        RetTicket.Discounts.Add(Ticketdiscount)

                    End If

                Next

                validationCodes = New List(Of String)()

                ' Each validation code is resolved with its own RetrieveDiscountScan request
                ' through the same processor. A processor error gives -1006 with the processor's
                ' message, and a missing result gives -1007. A discount that is found is mapped
                ' with the same precedence rules as the rate discounts above.
                For Each ValidationCode As String In validationCodes

                    discountRequest = New CVPSRequest
                    discountResponse = New CVPSResponse

                    discountRequest.Method = "RetrieveDiscountScan"
                    discountRequest.Parameters.Add("DiscountScan", ValidationCode)

                    RequestProcessor.ProcessRequest(discountRequest, discountResponse)

                    Dim RetrievedDiscount As CVPS_Objects.Discount = Nothing

                    If discountResponse.ResultError <> 0 Then
                        Response = "{""error"":""-1006"", ""message"":""Could not retrieve validation: " & discountResponse.Message & """}"
                        Return Response
                    Else

                        ' ResultsObject is assigned to a Discount variable. A result of another
                        ' type would throw here and end in the inner handler.
                        RetrievedDiscount = discountResponse.ResultsObject

                    End If

                    If RetrievedDiscount Is Nothing Then
                        Response = "{""error"":""-1007"", ""message"":""Could not retrieve validation: Discount is NULL""}"
                        Return Response
                    Else
                        Dim Ticketdiscount As New TicketDiscountInformation
                        Ticketdiscount.DiscountID = RetrievedDiscount.DiscountID
                        Ticketdiscount.DiscountDesc = RetrievedDiscount.DiscountDesc
                        Ticketdiscount.DiscountGroupID = RetrievedDiscount.DiscountGroupID
                        Ticketdiscount.DiscountGroupDesc = RetrievedDiscount.DiscountGroupDesc
                        Ticketdiscount.DiscountNumber = RetrievedDiscount.ScanNumber
                        Ticketdiscount.Notes = RetrievedDiscount.Notes

                        Ticketdiscount.IsOverride = False

                        If RetrievedDiscount.DiscountPercentage > 0 Then
                            Ticketdiscount.ActualAmount = 0
                            Ticketdiscount.ConfigAmount = 0
                            Ticketdiscount.ConfigFlatFee = 0
                            Ticketdiscount.ConfigPercentage = RetrievedDiscount.DiscountPercentage
                        ElseIf Convert.ToDouble(RetrievedDiscount.DiscountComplimentaryHours) > 0 Then
                            Ticketdiscount.ActualAmount = 0
                            Ticketdiscount.ConfigAmount = 0
                            Ticketdiscount.ConfigFlatFee = 0
                            Ticketdiscount.ConfigComplimentaryHours = RetrievedDiscount.DiscountComplimentaryHours
                            Ticketdiscount.ConfigPercentage = RetrievedDiscount.DiscountPercentage
                        Else
                            Ticketdiscount.ActualAmount = RetrievedDiscount.DiscountFlatFee
                            Ticketdiscount.ConfigAmount = RetrievedDiscount.DiscountFlatFee
                            Ticketdiscount.ConfigFlatFee = RetrievedDiscount.DiscountFlatFee
                            Ticketdiscount.ConfigPercentage = 0
                        End If

                        If RetrievedDiscount.DiscountRateID > 0 Then
                            DiscountsToValidate = RetrievedDiscount.DiscountRateID
                        End If

                        RetTicket.Discounts.Add(Ticketdiscount)

                    End If


                Next

                ' When the ticket has no services, an empty list is sent rather than Nothing.
                If RetTicket.Services Is Nothing Then
                    RetTicket.Services = New List(Of TicketServiceInformation)
                End If

                request.Parameters.Add("Discounts", Serialize(Of List(Of TicketDiscountInformation))(RetTicket.Discounts))
                request.Parameters.Add("Services", Serialize(Of List(Of TicketServiceInformation))(RetTicket.Services))

                ' ProcessRequest fills response2 in place. Its ResultError and ResultsObject are
                ' read next.
                RequestProcessor.ProcessRequest(request, response2)

                Dim AmountDue As CVPS_Objects.ParkingFee = Nothing

                ' A non-zero ResultError aborts with -1008, and the processor's message is
                ' appended to the text.
                If Not response2 Is Nothing Then
                    If response2.ResultError <> 0 Then
                        Response = "{""error"":""-1008"", ""message"":""Could not calculate fee: " & response2.Message & """}"
                        Return Response
                    End If

                    ' ResultsObject is taken as a ParkingFee. Nothing here means no fee was
                    ' produced.
                    AmountDue = response2.ResultsObject
                End If

                ' Only the presence of a fee is checked. The calculated total is not part of this
                ' method's answer.
                If Not AmountDue Is Nothing Then
                    Dim fee As String = AmountDue.TotalFee
                Else
                    Response = "{""error"":""-1008"", ""message"":""Could not calculate fee""}"
                    Return Response
                End If

                'Call RequestHandler
                IsCreateRequest = RequestsDAO.SetRequestCallIn(RetTicket.ParkingTransID, DefaultEmployee.EmployeeID, CInt(LocationID), GetServerDateTime(), RequestTypeID, True, IsVIP, "", 0.00, -1)


            Catch ex As Exception

                ' Inner handler: logs the exception in full, forces IsCreateRequest to False and
                ' lets control continue to the result below, which gives -1011.
                IsCreateRequest = False
                If Not ex.InnerException Is Nothing Then
                    Dim InnerMessage As String = ex.InnerException.Message
                End If
                _log.Error(ex.ToString)

            End Try


            ' Success requires the call-in save to have returned True. A False return and an inner
            ' exception both produce -1011.
            If (IsCreateRequest) Then

                'Get the Average Wait Time
                Dim avgWaitTime As Double = 0
                ' DeliveryTime is read first. When it is 0, waittime_defaulttime (default "5") is
                ' used instead: DeliveryTime "0" with waittime_defaulttime "5" answers
                ' "averagewaittime":"5", while DeliveryTime "12" answers "12". This block runs
                ' outside the inner handler, so an exception here gives -0911 even though the
                ' call-in is already saved.
                avgWaitTime = ConfigSystemItemsDAO.GetConfigByKey("DeliveryTime", "0", 1, Nothing, "").ConfigValue
                If (avgWaitTime = 0) Then

                    avgWaitTime = ConfigSystemItemsDAO.GetConfigByKey("waittime_defaulttime", "5", 1, Nothing, "").ConfigValue
                End If
                ' Every value is written as a JSON string, including the numeric confirmation and
                ' the wait time.
                Response = "{""error"":""0"",""confirmation"":""" + RetTicket.ParkingTransID.ToString() + """,""averagewaittime"":""" + avgWaitTime.ToString + """}"
            Else
                Response = "{""error"":""-1011"",""message"":""Request not saved.""}"
            End If


        Catch ex As Exception
            ' The message is escaped with JavaScriptStringEncode so that quotes or backslashes in
            ' it keep the JSON valid.
            _log.Error(ex.ToString)
            Response = "{""error"":""-0911"",""message"":""" + HttpUtility.JavaScriptStringEncode(ex.Message) + """}"
        Finally
            ' The Finally block runs on every exit, including the early Returns, so these resets
            ' happen whether or not a result was produced.
            RequestsDAO = Nothing
            TicketsDAO = Nothing
            RetTicket = Nothing
            ConfigSystemItemsDAO = Nothing
            EmployeeDAO = Nothing
            CustomProviderDAO = Nothing
            LocationDAO = Nothing
            Location = Nothing
            DefaultEmployee = Nothing
            DiscountDAO = Nothing
            AllDates = Nothing
            validationCodes = Nothing
            discountRequest = Nothing
            discountResponse = Nothing
        End Try

        ' Reached only when no early Return fired. Validation failures return before this point
        ' and are therefore never logged as complete.
        _log.Info("'RequestVehicle' complete.  Result: " & Response)
        Return Response

    End Function

    ''' <summary>
    ''' Calculates the fee for a ticket that has not yet been requested. It is declared As Object
    ''' but always returns the worker's JSON string.
    ''' </summary>
    <WebMethod()> _
    Public Function CalculateFee(ByVal TicketNumber As String, ByVal RequestDateTime As DateTime) As Object
        Return CalculateFeeInternal(TicketNumber, RequestDateTime, True)
    End Function

    ''' <summary>
    ''' Same calculation, but an existing request date neither blocks the call nor survives it: both
    ''' the paid date and the request date are replaced by the given time.
    ''' </summary>
    <WebMethod()> _
    Public Function CalculateFeeNoCheckRequestDatetime(ByVal TicketNumber As String, ByVal RequestDateTime As DateTime) As Object
        Return CalculateFeeInternal(TicketNumber, RequestDateTime, False)
    End Function

    ''' <summary>
    ''' Quotes the parking fee for a ticket as of the caller's RequestDateTime and saves nothing. It
    ''' loads the ticket, sets its paid and request dates, attaches the ticket's existing discounts
    ''' plus its rate's default discount, and asks
    ''' RequestProcessor.ReturnParkingFeeObjectWithRateSwitch for a ParkingFee. The answer lists the
    ''' total, parking fee, taxes, discounts, paid-until time and the rate's CompAllRevenue flag.
    ''' Errors share their codes with TicketRequestInternal.
    ''' </summary>
    Private Function CalculateFeeInternal(ByVal TicketNumber As String, ByVal RequestDateTime As DateTime, ByVal CheckRequestDateTime As Boolean) As String

        _log.Info("'CalculateFee' called. Request: TicketNumber" & TicketNumber)

        Dim Response As String = "{""error"":""0""}"
        Dim DefaultComboSeparator As String = String.Empty
        Dim DeviceName As String = String.Empty
        Dim DefaultEmployeeID As String = String.Empty
        Dim requestDateTimeStr As String = String.Empty
        Dim DeviceDAO As New CVPS_DAL.SystemHandler.DeviceDAL
        Dim RequestsDAO As New CVPS_DAL.ValetHandler.RequestsDAL
        Dim TicketsDAO As New CVPS_DAL.ValetHandler.TicketsDAL
        Dim UserDAO As New CVPS_DAL.SystemHandler.UserDAL
        Dim Ticket As CVPS_Objects.TicketInformation
        Dim IsVIP As Boolean = False
        Dim ConfigSystemItemsDAO As New CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
        Dim EmployeeDAO As New CVPS_DAL.EmployeesHandler.EmployeesDAL
        Dim CustomProviderDAO As New CVPS_DAL.SystemHandler.CustomProvidersDAL
        Dim LocationDAO As New CVPS_DAL.ParkingHandler.LocationsDAL
        Dim IsCreateRequest As Boolean = False
        Dim RequestProcessor As New WELMEZA.RequestProcessor
        Dim ParkingResponse As CVPSResponse
        Dim ConfigSystemItem As CVPS_Objects.ConfigSystemItem
        Dim _dateFormat As CVPS_Objects.ConfigSystemItem

        Dim DefaultCustomProviderID As Integer = -1
        Dim Customproviders As List(Of CVPS_Objects.CustomProviderItem)
        Dim UseCalendarRates As Boolean = False
        Dim UseHybridRates As Boolean = False
        Dim GetBilledAmount As Boolean = False
        Dim CustomLocation As String = String.Empty
        Dim paidDatetime As DateTime
        Dim DiscountDAO As CVPS_DAL.RatesHandler.DiscountsDAL
        Dim DiscountsToValidate As String

        Dim AllDates As List(Of String)

        Dim validationCodes As New List(Of String)

        Dim discountRequest As CVPSRequest
        Dim discountResponse As CVPSResponse

        Dim AmountDue As CVPS_Objects.ParkingFee = Nothing
        Dim TaxInfo As String = String.Empty
        Dim DiscountInfo As String = String.Empty
        Dim rates As List(Of CVPS_Objects.Rate)
        Dim CompAllRevenue As Boolean = False

        Try

            If TicketNumber.Equals(String.Empty) Then
                Response = "{""error"":""-1001"",""message"":""ticketNumber is empty""}"
                Return Response
            End If

            ' The caller's time is turned into text with the current culture and parsed back
            ' further down, which drops any milliseconds.
            requestDateTimeStr = RequestDateTime.ToString()

            IsCreateRequest = False

            'Validate Request 
            Try
                Ticket = TicketsDAO.RetrieveTicketByTicketNumber(TicketNumber, "", Nothing)

                If Ticket Is Nothing Then
                    Response = "{""error"":""-1002"",""message"":""Not able the retrieve the ticket information""}"
                    Return Response
                End If

                ' With checking on, a ticket that was already requested is refused with -1010
                ' before any fee work is done.
                If CheckRequestDateTime AndAlso Not DBHelper.IsEmptyDotNetDateTime(Ticket.RequestDateTime) Then
                    Response = "{""error"":""-1010"",""message"":""Ticket was already requested""}"
                    Return Response
                End If

                'Calculate the Parking Fee
                RequestProcessor = New WELMEZA.RequestProcessor
                ' The request parameters are gathered the same way as in a ticket request:
                ' settings first, then the ticket, then discounts and services.
                Dim request As New CVPSRequest
                ParkingResponse = New CVPSResponse

                request.Method = "CalculateTicketParkingFee"

                ConfigSystemItem = ConfigSystemItemsDAO.GetConfigByKey("OffsetHours", "0", -1, Nothing, "")
                _dateFormat = ConfigSystemItemsDAO.GetConfigByKey("DateFormat", "MM/dd/yyyy", -1, Nothing, "")
                Dim OffsetHours As Integer = 0
                If Not ConfigSystemItem Is Nothing Then OffsetHours = ConfigSystemItem.ConfigValue

                'Serialize custom provider to allow choosing different one
                DefaultCustomProviderID = -1
                ' Same provider rule as for ticket requests: -1 when there is no default,
                ' otherwise the first provider in the list.
                Customproviders = CustomProviderDAO.RetrieveDefaultCustomProviders(Nothing)
                If Customproviders IsNot Nothing AndAlso Customproviders.Count > 0 Then
                    DefaultCustomProviderID = Customproviders.FirstOrDefault.CustomProviderID
                End If

                UseCalendarRates = False
                UseHybridRates = False
                GetBilledAmount = False
                CustomLocation = String.Empty

                ConfigSystemItem = ConfigSystemItemsDAO.GetConfigByKey("request_usecalendarrates", False, -1, Nothing, "")
                If Not ConfigSystemItem Is Nothing Then UseCalendarRates = ConfigSystemItem.ConfigValue

                ConfigSystemItem = ConfigSystemItemsDAO.GetConfigByKey("request_usehybridrates", False, -1, Nothing, "")
                If Not ConfigSystemItem Is Nothing Then UseHybridRates = ConfigSystemItem.ConfigValue

                ConfigSystemItem = ConfigSystemItemsDAO.GetConfigByKey("request_ShowBilledAmount", False, -1, Nothing, "")
                If Not ConfigSystemItem Is Nothing Then GetBilledAmount = ConfigSystemItem.ConfigValue


                ConfigSystemItem = ConfigSystemItemsDAO.GetConfigByKey("player_interfacelocation", String.Empty, -1, Nothing, "")
                If Not ConfigSystemItem Is Nothing Then CustomLocation = ConfigSystemItem.ConfigValue.ToString

                request.Parameters.Add("CustomProvider", Serialize(Of Integer)(DefaultCustomProviderID))
                request.Parameters.Add("UseCalendarRates", Serialize(Of Boolean)(UseCalendarRates))
                request.Parameters.Add("UseHybridRates", Serialize(Of Boolean)(UseHybridRates))
                request.Parameters.Add("GetBilledAmount", Serialize(Of Boolean)(GetBilledAmount))
                request.Parameters.Add("CustomLocation", Serialize(Of String)(CustomLocation))

                If Not _dateFormat Is Nothing Then
                    If Not _dateFormat.ConfigValue = "" Then
                        Dim _date As String = ConfigSystemItem.ConfigValue
                    End If
                End If

                ' This reparsed time becomes the ticket's paid date and request date as decided
                ' below.
                paidDatetime = Convert.ToDateTime(requestDateTimeStr)

                ' Worked example for a time of 15:30. Through the no-check variant, a ticket paid
                ' at 13:00 and requested at 14:00 reaches the calculation with both dates at
                ' 15:30. Through the checking variant, a ticket with no payment time gets 15:30 as
                ' its paid time, and an existing paid time is kept.
                If CheckRequestDateTime Then
                    If DBHelper.IsEmptyDotNetDateTime(Ticket.PaidDateTime) Then
                        Ticket.PaidDateTime = paidDatetime
                    End If

                    If DBHelper.IsEmptyDotNetDateTime(Ticket.RequestDateTime) Then
                        Ticket.RequestDateTime = paidDatetime
                    End If
                Else
                    Ticket.PaidDateTime = paidDatetime
                    Ticket.RequestDateTime = paidDatetime
                End If

                ' The serialized ticket is added now. The Ticket object itself, with the discounts
                ' appended below, is what reaches the fee call.
                request.Parameters.Add("Ticket", Serialize(Of CVPS_Objects.TicketInformation)(Ticket))

                DiscountsToValidate = String.Empty

                AllDates = New List(Of String)


                ' Unlike a ticket request, discounts already on the ticket are included here.
                ' Their IDs are queued alongside the rate's default discount, and each one is
                ' reloaded by ID below.
                If Ticket.Discounts Is Nothing Then
                    Ticket.Discounts = New List(Of TicketDiscountInformation)
                Else
                    For Each Discount As TicketDiscountInformation In Ticket.Discounts
                        AllDates.Add(Discount.DiscountID)
                    Next
                End If


                ' Add rate default discount number
                rates = New CVPS_DAL.RatesHandler.RatesDAL().RetrieveRates(Ticket.RateID, "", "NORMAL", Nothing)


                If Not rates Is Nothing AndAlso rates.Count > 0 Then
                    Dim rate As CVPS_Objects.Rate = rates(0)

                    If Not rate Is Nothing Then
                        ' CompAllRevenue comes from the first matching rate and stays False when
                        ' no rate is found. It is echoed in the answer.
                        CompAllRevenue = rate.CompAllRevenue()
                        If rate.DefaultDiscountID > 0 Then
                            AllDates.Add(rate.DefaultDiscountID)
                        End If
                    End If
                End If


                DiscountDAO = New CVPS_DAL.RatesHandler.DiscountsDAL

                ' Look at tickets discounts as well.
                For Each RateDiscount As String In AllDates

                    ' Any queued ID without a discount record stops the quote with -1005.
                    Dim Discount As CVPS_Objects.Discount = DiscountDAO.RetrieveDiscount(RateDiscount, Nothing, "")

                    If Discount Is Nothing Then
                        Response = "{""error"":""-1005"", ""message"":""Could not retrieve discount""}"
                        Return Response
                    Else

                        Dim Ticketdiscount As New TicketDiscountInformation
                        Ticketdiscount.DiscountID = Discount.DiscountID
                        Ticketdiscount.DiscountDesc = Discount.DiscountDesc
                        Ticketdiscount.DiscountGroupID = Discount.DiscountGroupID
                        Ticketdiscount.DiscountGroupDesc = Discount.DiscountGroupDesc
                        Ticketdiscount.DiscountNumber = Discount.ScanNumber
                        Ticketdiscount.Notes = Discount.Notes

                        Ticketdiscount.IsOverride = False
                        ' Entries built here are marked UseInCalculation. Ticket requests leave
                        ' that property at its default.
                        Ticketdiscount.UseInCalculation = True

                        If Discount.DiscountPercentage > 0 Then
                            Ticketdiscount.ActualAmount = 0
                            Ticketdiscount.ConfigAmount = 0
                            Ticketdiscount.ConfigFlatFee = 0
                            Ticketdiscount.ConfigPercentage = Discount.DiscountPercentage
                        ElseIf Convert.ToDouble(Discount.DiscountComplimentaryHours) > 0 Then
                            Ticketdiscount.ActualAmount = 0
                            Ticketdiscount.ConfigAmount = 0
                            Ticketdiscount.ConfigFlatFee = 0
                            Ticketdiscount.ConfigComplimentaryHours = Discount.DiscountComplimentaryHours
                            Ticketdiscount.ConfigPercentage = Discount.DiscountPercentage
                        Else
                            Ticketdiscount.ActualAmount = Discount.DiscountFlatFee
                            Ticketdiscount.ConfigAmount = Discount.DiscountFlatFee
                            Ticketdiscount.ConfigFlatFee = Discount.DiscountFlatFee
                            Ticketdiscount.ConfigPercentage = 0
                        End If

                        If Discount.DiscountRateID > 0 Then
                            DiscountsToValidate = Discount.DiscountRateID
                        End If

                        Ticket.Discounts.Add(Ticketdiscount)

                    End If

                Next

                validationCodes = New List(Of String)


                ' Same per-code lookup and mapping as in a ticket request, with the same -1006 and
                ' -1007 results.
                For Each ValidationCode As String In validationCodes

                    discountRequest = New CVPSRequest
                    discountResponse = New CVPSResponse

                    discountRequest.Method = "RetrieveDiscountScan"
                    discountRequest.Parameters.Add("DiscountScan", ValidationCode)

                    RequestProcessor.ProcessRequest(discountRequest, discountResponse)

                    Dim RetrievedDiscount As CVPS_Objects.Discount = Nothing

                    If discountResponse.ResultError <> 0 Then
                        Response = "{""error"":""-1006"", ""message"":""Could not retrieve validation: " & discountResponse.Message & """}"
                        Return Response
                    Else

                        RetrievedDiscount = discountResponse.ResultsObject

                    End If

                    If RetrievedDiscount Is Nothing Then
                        Response = "{""error"":""-1007"", ""message"":""Could not retrieve validation: Discount is NULL""}"
                        Return Response
                    Else
                        Dim Ticketdiscount As New TicketDiscountInformation
                        Ticketdiscount.DiscountID = RetrievedDiscount.DiscountID
                        Ticketdiscount.DiscountDesc = RetrievedDiscount.DiscountDesc
                        Ticketdiscount.DiscountGroupID = RetrievedDiscount.DiscountGroupID
                        Ticketdiscount.DiscountGroupDesc = RetrievedDiscount.DiscountGroupDesc
                        Ticketdiscount.DiscountNumber = RetrievedDiscount.ScanNumber
                        Ticketdiscount.Notes = RetrievedDiscount.Notes

                        Ticketdiscount.IsOverride = False


                        If RetrievedDiscount.DiscountPercentage > 0 Then
                            Ticketdiscount.ActualAmount = 0
                            Ticketdiscount.ConfigAmount = 0
                            Ticketdiscount.ConfigFlatFee = 0
                            Ticketdiscount.ConfigPercentage = RetrievedDiscount.DiscountPercentage
                        ElseIf Convert.ToDouble(RetrievedDiscount.DiscountComplimentaryHours) > 0 Then
                            Ticketdiscount.ActualAmount = 0
                            Ticketdiscount.ConfigAmount = 0
                            Ticketdiscount.ConfigFlatFee = 0
                            Ticketdiscount.ConfigComplimentaryHours = RetrievedDiscount.DiscountComplimentaryHours
                            Ticketdiscount.ConfigPercentage = RetrievedDiscount.DiscountPercentage
                        Else
                            Ticketdiscount.ActualAmount = RetrievedDiscount.DiscountFlatFee
                            Ticketdiscount.ConfigAmount = RetrievedDiscount.DiscountFlatFee
                            Ticketdiscount.ConfigFlatFee = RetrievedDiscount.DiscountFlatFee
                            Ticketdiscount.ConfigPercentage = 0
                        End If


                        If RetrievedDiscount.DiscountRateID > 0 Then
                            DiscountsToValidate = RetrievedDiscount.DiscountRateID
                        End If

                        Ticket.Discounts.Add(Ticketdiscount)

                    End If


                Next

                If Ticket.Services Is Nothing Then
                    Ticket.Services = New List(Of TicketServiceInformation)
                End If

                request.Parameters.Add("Discounts", Serialize(Of List(Of TicketDiscountInformation))(Ticket.Discounts))
                request.Parameters.Add("Services", Serialize(Of List(Of TicketServiceInformation))(Ticket.Services))

                ' The fee comes from ReturnParkingFeeObjectWithRateSwitch, which receives the
                ' ticket with its discounts, the caller's original RequestDateTime (not the
                ' reparsed value), "Total" and False. The CVPSResponse it returns replaces the one
                ' created above.
                ParkingResponse = RequestProcessor.ReturnParkingFeeObjectWithRateSwitch(Ticket, RequestDateTime, "Total", False)

                AmountDue = Nothing

                ' Here IsCreateRequest only records that a usable fee response was received;
                ' nothing is created.
                If Not ParkingResponse Is Nothing Then
                    If ParkingResponse.ResultError <> 0 Then
                        Response = "{""error"":""-1008"", ""message"":""Could not calculate fee: " & ParkingResponse.Message & """}"
                        Return Response
                    End If

                    AmountDue = ParkingResponse.ResultsObject
                    IsCreateRequest = True
                End If

                ' The total is not used here. All values come from AmountDue when the answer is
                ' built.
                If Not AmountDue Is Nothing Then
                    Dim fee As String = AmountDue.TotalFee
                Else
                    Response = "{""error"":""-1008"", ""message"":""Could not calculate fee""}"
                    Return Response
                End If

            Catch ex As Exception
                ' Inner handler: logs the exception and clears IsCreateRequest; the code below
                ' still runs.
                IsCreateRequest = False
                If Not ex.InnerException Is Nothing Then
                    Dim InnerMessage As String = ex.InnerException.Message
                End If
                _log.Error(ex.ToString)

            End Try

            ' Taxes are joined into one text. The first entry is followed by a comma, and each
            ' later entry is prefixed with " / ". For example, taxes City 1.5 and State 0.75 give
            ' "City:1.5, / State:0.75", and no taxes gives an empty string.
            Dim _taxInfo As String = String.Empty
            For Each tax As TicketTaxesInformation In AmountDue.Taxes

                If String.IsNullOrEmpty(_taxInfo) Then
                    _taxInfo = String.Format("{0}:{1},", tax.TaxDesc, tax.Amount)
                Else
                    _taxInfo += String.Format(" / {0}:{1}", tax.TaxDesc, tax.Amount)
                End If

            Next

            TaxInfo = _taxInfo

            Dim _discountInfo As String = String.Empty

            ' Discounts are taken from the fee result's own list, not from the ticket, with their
            ' ActualAmount. They are joined with " / " and no trailing comma, for example "Valet:2
            ' / Comp:5".
            For Each discount As TicketDiscountInformation In AmountDue.Discounts

                If String.IsNullOrEmpty(_discountInfo) Then
                    _discountInfo = String.Format("{0}:{1}", discount.DiscountDesc, discount.ActualAmount)
                Else
                    _discountInfo += String.Format(" / {0}:{1}", discount.DiscountDesc, discount.ActualAmount)
                End If

            Next

            DiscountInfo = _discountInfo

            ' The answer is assembled by concatenation, with every value written as text. In the
            ' PaidUntil format, "/" is the current culture's date separator, so that text follows
            ' the server's culture. CompAllRevenue is written as "True" or "False".
            If IsCreateRequest Then
                Response = "{""error"":""0"","
                Response += """TicketNumber"":""" + TicketNumber + ""","
                Response += """TotalFee"":""" + AmountDue.TotalFee.ToString + ""","
                Response += """ParkingFee"":""" + AmountDue.ParkingFee.ToString + ""","
                Response += """Taxes"":""" + TaxInfo + ""","
                Response += """TotalTaxes"":""" + AmountDue.TotalTax.ToString + ""","
                Response += """Discounts"":""" + DiscountInfo + ""","
                Response += """TotalDiscounts"":""" + AmountDue.TotalDiscounts.ToString + ""","
                Response += """PaidUntil"":""" + AmountDue.PaidUntil.ToString("yyyy/MM/dd HH:mm:ss") + ""","
                Response += """CompAllRevenue"":""" + CompAllRevenue.ToString + """"
                Response += "}"
            Else
                ' Reached only when the inner handler cleared IsCreateRequest after a fee result
                ' had been received.
                Response = "{""error"":""-1013"",""message"":""Not able to calculate the parking fee.""}"

            End If

        Catch ex As Exception
            _log.Error(ex.ToString)
            Response = "{""error"":""-0911"",""message"":""" + HttpUtility.JavaScriptStringEncode(ex.Message) + """}"
        Finally
            TicketsDAO = Nothing
            Ticket = Nothing
            ConfigSystemItemsDAO = Nothing
            CustomProviderDAO = Nothing
            DiscountDAO = Nothing
            AllDates = Nothing
            validationCodes = Nothing
            discountRequest = Nothing
            discountResponse = Nothing
        End Try

        _log.Info("'CalculateFee' complete.  Result: " & Response)
        Return Response

    End Function

    ''' <summary>
    ''' Returns the ticket record itself, serialized by the web service, rather than JSON. It
    ''' returns Nothing for an empty ticket number and for any exception, including a Nothing ticket
    ''' number, whose Equals call throws and is caught. For an unknown ticket it returns whatever
    ''' the lookup returns.
    ''' </summary>
    <WebMethod()> _
    Public Function GetTicketInfo(ByVal TicketNumber As String) As CVPS_Objects.TicketInformation

        _log.Info("'GetTicketInfo' called. Request: TicketNumber: " & TicketNumber)

        Dim TicketsDAO As New CVPS_DAL.ValetHandler.TicketsDAL
        Dim Ticket As CVPS_Objects.TicketInformation
        Try

            If TicketNumber.Equals(String.Empty) Then
                Return Nothing
            Else
                Ticket = TicketsDAO.RetrieveTicketByTicketNumber(TicketNumber, "", Nothing)
            End If


        Catch ex As Exception
            _log.Error(ex.ToString)
            Return Nothing
        Finally
            TicketsDAO = Nothing
        End Try


        Return Ticket

    End Function

    ''' <summary>
    ''' Cash payment plus vehicle request without a request type, so the worker uses 9.
    ''' </summary>
    <WebMethod()> _
    Public Function ProcessCashPaymentAndRequest(ByVal TicketNumber As String, ByVal EmployeeNumber As String, _
                                                ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, _
                                                ByVal PaymentAmount As Decimal, ByVal DiscountIDs As String, _
                                                ByVal ValidationCodes As String, ByVal EmailAddress As String, _
                                                ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, ByVal TipAmount As Decimal, _
                                                ByVal AmountTendered As Decimal, ByVal ChangeDue As Decimal) As String

        Return ProcessCashPaymentAndRequestInternal(TicketNumber, EmployeeNumber, RequestDateTime, RequestLocationID, UserName, _
                                                    PaymentAmount, DiscountIDs, ValidationCodes, EmailAddress, IsHotelCheckOut, IsPrepaid, TipAmount, _
                                                    AmountTendered, ChangeDue)
    End Function

    ''' <summary>
    ''' Same as the plain cash method, except that the caller's RequestTypeID is forwarded.
    ''' </summary>
    <WebMethod()>
    Public Function ProcessCashPaymentAndRequestv2(ByVal TicketNumber As String, ByVal EmployeeNumber As String, _
                                                    ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, _
                                                    ByVal PaymentAmount As Decimal, ByVal DiscountIDs As String, _
                                                    ByVal ValidationCodes As String, ByVal EmailAddress As String, _
                                                    ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, ByVal TipAmount As Decimal, _
                                                    ByVal AmountTendered As Decimal, ByVal ChangeDue As Decimal, ByVal RequestTypeID As Integer) As String

        Return ProcessCashPaymentAndRequestInternal(TicketNumber, EmployeeNumber, RequestDateTime, RequestLocationID, UserName, _
                                                    PaymentAmount, DiscountIDs, ValidationCodes, EmailAddress, IsHotelCheckOut, IsPrepaid, TipAmount, _
                                                    AmountTendered, ChangeDue, RequestTypeID)

    End Function

    ''' <summary>
    ''' Runs the same checks in the same order as a ticket request, except that the employee comes
    ''' from the caller's EmployeeNumber. It then splits the discount and validation lists and hands
    ''' everything to RequestProcessor.ProcessCashPaymentAndRequest. No status is set after that
    ''' call, so the method returns whatever Response holds once the processor returns.
    ''' </summary>
    Private Function ProcessCashPaymentAndRequestInternal(ByVal TicketNumber As String, ByVal EmployeeNumber As String, _
                                                ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, _
                                                ByVal PaymentAmount As Decimal, ByVal DiscountIDs As String, _
                                                ByVal ValidationCodes As String, ByVal EmailAddress As String, _
                                                ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, ByVal TipAmount As Decimal, _
                                                ByVal AmountTendered As Decimal, ByVal ChangeDue As Decimal, Optional ByVal RequestTypeID As Integer = 9) As String

        _log.Info("'ProcessCashPaymentAndRequest' called. Request: TicketNumber" & TicketNumber)

        Dim Response As String = "{""error"":""0""}"
        Dim TicketsDAO As New CVPS_DAL.ValetHandler.TicketsDAL
        Dim UserDAO As New CVPS_DAL.SystemHandler.UserDAL
        Dim ConfigSystemItemsDAO As New CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
        Dim Ticket As CVPS_Objects.TicketInformation
        Dim EmployeeDAO As New CVPS_DAL.EmployeesHandler.EmployeesDAL
        Dim LocationDAO As New CVPS_DAL.ParkingHandler.LocationsDAL
        Dim Location As CVPS_Objects.Location = Nothing
        Dim Employee As CVPS_Objects.Employee
        Dim RequestProcessor As New WELMEZA.RequestProcessor
        Dim DiscountsToApply As List(Of String)
        Dim ValidationCodesList As New List(Of String)
        Try

            If TicketNumber.Equals(String.Empty) Then
                Response = "{""error"":""-1001"",""message"":""ticketNumber is empty""}"
                Return Response
            End If

            Try
                ' RequestLocationID is already an Integer here, so only a missing or empty
                ' location can fail this lookup.
                Location = LocationDAO.RetrieveLocations(RequestLocationID, "", Nothing)(0)
            Catch ex As Exception
                Response = "{""error"":""-1012"",""message"":""The location " & " doesn't exist.""}"
                Return Response

            End Try

            If Location Is Nothing Then
                Response = "{""error"":""-1012"",""message"":""The location " & " doesn't exist.""}"
                Return Response
            End If

            Ticket = TicketsDAO.RetrieveTicketByTicketNumber(TicketNumber, "", Nothing)

            If Ticket Is Nothing Then
                Response = "{""error"":""-1002"",""message"":""Not able the retrieve the ticket information""}"
                Return Response
            End If

            ' The employee is found by number, and the resulting EmployeeID is passed to the
            ' processor in two argument positions.
            Employee = EmployeeDAO.LookupEmployeeByEmployeeNumber(EmployeeNumber, "")

            If Employee Is Nothing Then
                Response = "{""error"":""-1003"",""message"":""Not able to retrieve the default employee for the request process (By EmployeeNumber)""}"
                Return Response
            End If

            ' A ticket that was already requested is refused with -1010 before any payment is
            ' passed on.
            If Not DBHelper.IsEmptyDotNetDateTime(Ticket.RequestDateTime) Then
                Response = "{""error"":""-1010"",""message"":""Ticket was already requested""}"
                Return Response
            End If

            ' Comma-separated IDs become list items with no trimming. "3,7" gives "3" and "7", "3,
            ' 7" gives "3" and " 7", and "3,,7" gives an empty middle item. An empty or Nothing
            ' argument gives an empty list.
            DiscountsToApply = New List(Of String)
            If Not String.IsNullOrEmpty(DiscountIDs) Then
                DiscountsToApply = DiscountIDs.Split(",").ToList()
            End If

            ValidationCodesList = New List(Of String)
            If Not String.IsNullOrEmpty(ValidationCodes) Then
                ValidationCodesList = ValidationCodes.Split(",").ToList()
            End If

            ' Amount tendered and change due are passed through unchanged. Response goes in
            ' alongside two empty strings and RequestTypeID, and it is the only route by which the
            ' processor's outcome reaches the caller.
            RequestProcessor.ProcessCashPaymentAndRequest(
                Ticket.ParkingTransID, Employee.EmployeeID, RequestDateTime,
                Employee.EmployeeID, RequestLocationID, UserName, PaymentAmount,
                DiscountsToApply, ValidationCodesList, EmailAddress,
                IsHotelCheckOut, IsPrepaid, TipAmount, AmountTendered, ChangeDue,
                Response, String.Empty, String.Empty, RequestTypeID)

        Catch ex As Exception
            _log.Error(ex.ToString)
            Response = "{""error"":""-0911"",""message"":""" + HttpUtility.JavaScriptStringEncode(ex.Message) + """}"
        Finally
            TicketsDAO = Nothing
            Ticket = Nothing
            EmployeeDAO = Nothing
            LocationDAO = Nothing
            Location = Nothing
            Employee = Nothing
            DiscountsToApply = Nothing
            ValidationCodesList = Nothing
        End Try

        _log.Info("'ProcessCashPaymentAndRequest' complete.  Result: " & Response)
        Return Response

    End Function

    <WebMethod()> _
    Public Function ProcessExternalCreditCardPaymentAndRequest(ByVal TicketNumber As String, ByVal EmployeeNumber As String, _
                                                ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, _
                                                ByVal PaymentAmount As Decimal, ByVal CC4LastNumbers As String, ByVal CCTrack2 As String, _
                                                ByVal CCExpirationDate As String, ByVal CCName As String, ByVal CCAddress As String, _
                                                ByVal CardTypeID As Integer, ByVal DiscountIDs As String, _
                                                ByVal ValidationCodes As String, ByVal EmailAddress As String, _
                                                ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, _
                                                ByVal TipAmount As Decimal) As String

        Return ProcessExternalCreditCardPaymentAndRequestInternal(TicketNumber, EmployeeNumber, RequestDateTime, RequestLocationID, UserName, _
                                                    PaymentAmount, CC4LastNumbers, CCTrack2, CCExpirationDate, CCName, CCAddress, CardTypeID, _
                                                    DiscountIDs, ValidationCodes, EmailAddress, IsHotelCheckOut, IsPrepaid, TipAmount)
    End Function

    <WebMethod()>
    Public Function ProcessExternalCreditCardPaymentAndRequestv2(ByVal TicketNumber As String, ByVal EmployeeNumber As String, _
                                                ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, _
                                                ByVal PaymentAmount As Decimal, ByVal CC4LastNumbers As String, ByVal CCTrack2 As String, _
                                                ByVal CCExpirationDate As String, ByVal CCName As String, ByVal CCAddress As String, _
                                                ByVal CardTypeID As Integer, ByVal DiscountIDs As String, _
                                                ByVal ValidationCodes As String, ByVal EmailAddress As String, _
                                                ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, _
                                                ByVal TipAmount As Decimal, ByVal RequestTypeID As Integer) As String

        Return ProcessExternalCreditCardPaymentAndRequestInternal(TicketNumber, EmployeeNumber, RequestDateTime, RequestLocationID, UserName, _
                                                    PaymentAmount, CC4LastNumbers, CCTrack2, CCExpirationDate, CCName, CCAddress, CardTypeID, _
                                                    DiscountIDs, ValidationCodes, EmailAddress, IsHotelCheckOut, IsPrepaid, TipAmount, _
                                                    RequestTypeID)
    End Function

    ''' <summary>
    ''' Same validation as the cash worker. The card fields are passed straight through to the
    ''' processor, and only the ticket number is written to the log.
    ''' </summary>
    Private Function ProcessExternalCreditCardPaymentAndRequestInternal(ByVal TicketNumber As String, ByVal EmployeeNumber As String, _
                                                ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, _
                                                ByVal PaymentAmount As Decimal, ByVal CC4LastNumbers As String, ByVal CCTrack2 As String, _
                                                ByVal CCExpirationDate As String, ByVal CCName As String, ByVal CCAddress As String, _
                                                ByVal CardTypeID As Integer, ByVal DiscountIDs As String, _
                                                ByVal ValidationCodes As String, ByVal EmailAddress As String, _
                                                ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, _
                                                ByVal TipAmount As Decimal, Optional ByVal RequestTypeID As Integer = 9) As String

        _log.Info("'ProcessExternalCreditCardPaymentAndRequest' called. Request: TicketNumber" & TicketNumber)

        Dim Response As String = "{""error"":""0""}"
        Dim TicketsDAO As New CVPS_DAL.ValetHandler.TicketsDAL
        Dim UserDAO As New CVPS_DAL.SystemHandler.UserDAL
        Dim ConfigSystemItemsDAO As New CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
        Dim Ticket As CVPS_Objects.TicketInformation
        Dim EmployeeDAO As New CVPS_DAL.EmployeesHandler.EmployeesDAL
        Dim LocationDAO As New CVPS_DAL.ParkingHandler.LocationsDAL
        Dim Location As CVPS_Objects.Location = Nothing
        Dim Employee As CVPS_Objects.Employee
        Dim RequestProcessor As New WELMEZA.RequestProcessor
        Dim DiscountsToApply As List(Of String)
        Dim ValidationCodesList As New List(Of String)

        Try

            If TicketNumber.Equals(String.Empty) Then
                Response = "{""error"":""-1001"",""message"":""ticketNumber is empty""}"
                Return Response
            End If

            Try
                Location = LocationDAO.RetrieveLocations(RequestLocationID, "", Nothing)(0)
            Catch ex As Exception
                Response = "{""error"":""-1012"",""message"":""The location " & " doesn't exist.""}"
                Return Response

            End Try

            If Location Is Nothing Then
                Response = "{""error"":""-1012"",""message"":""The location " & " doesn't exist.""}"
                Return Response
            End If

            Ticket = TicketsDAO.RetrieveTicketByTicketNumber(TicketNumber, "", Nothing)

            If Ticket Is Nothing Then
                Response = "{""error"":""-1002"",""message"":""Not able the retrieve the ticket information""}"
                Return Response
            End If

            Employee = EmployeeDAO.LookupEmployeeByEmployeeNumber(EmployeeNumber, "")

            If Employee Is Nothing Then
                Response = "{""error"":""-1003"",""message"":""Not able to retrieve the default employee for the request process (By EmployeeNumber)""}"
                Return Response
            End If

            If Not DBHelper.IsEmptyDotNetDateTime(Ticket.RequestDateTime) Then
                Response = "{""error"":""-1010"",""message"":""Ticket was already requested""}"
                Return Response
            End If

            DiscountsToApply = New List(Of String)
            If Not String.IsNullOrEmpty(DiscountIDs) Then
                DiscountsToApply = DiscountIDs.Split(",").ToList()
            End If

            ValidationCodesList = New List(Of String)
            If Not String.IsNullOrEmpty(ValidationCodes) Then
                ValidationCodesList = ValidationCodes.Split(",").ToList()
            End If

            ' The card fields sit between PaymentAmount and CardTypeID in the argument list. A
            ' single empty string precedes RequestTypeID here, where the cash call has two.
            RequestProcessor.ProcessExternalCreditCardPaymentAndRequest(
                Ticket.ParkingTransID, Employee.EmployeeID, RequestDateTime,
                Employee.EmployeeID, RequestLocationID, UserName, PaymentAmount,
                CC4LastNumbers, CCTrack2, CCExpirationDate, CCName, CCAddress,
                CardTypeID, DiscountsToApply, ValidationCodesList,
                EmailAddress, IsHotelCheckOut, IsPrepaid, TipAmount, Response, String.Empty, RequestTypeID)

        Catch ex As Exception
            _log.Error(ex.ToString)
            Response = "{""error"":""-0911"",""message"":""" + HttpUtility.JavaScriptStringEncode(ex.Message) + """}"
        Finally
            TicketsDAO = Nothing
            Ticket = Nothing
            EmployeeDAO = Nothing
            LocationDAO = Nothing
            Location = Nothing
            Employee = Nothing
            DiscountsToApply = Nothing
            ValidationCodesList = Nothing
        End Try

        _log.Info("'ProcessExternalCreditCardPaymentAndRequest' complete.  Result: " & Response)
        Return Response

    End Function

    <WebMethod()> _
    Public Function ProcessPlayerCardPaymentAndRequest(ByVal TicketNumber As String, ByVal EmployeeNumber As String, _
                                                ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, _
                                                ByVal PaymentAmount As Decimal, ByVal PlayerCardNumber As String, ByVal PointsRedeemed As Integer, _
                                                ByVal DiscountIDs As String, _
                                                ByVal ValidationCodes As String, ByVal EmailAddress As String, _
                                                ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, _
                                                ByVal TipAmount As Decimal) As String

        Return ProcessPlayerCardPaymentAndRequestInternal(TicketNumber, EmployeeNumber, RequestDateTime, RequestLocationID, UserName, _
                                                    PaymentAmount, PlayerCardNumber, PointsRedeemed, DiscountIDs, ValidationCodes, _
                                                    EmailAddress, IsHotelCheckOut, IsPrepaid, TipAmount)
    End Function

    <WebMethod()>
    Public Function ProcessPlayerCardPaymentAndRequestv2(ByVal TicketNumber As String, ByVal EmployeeNumber As String, _
                                                    ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, _
                                                    ByVal PaymentAmount As Decimal, ByVal PlayerCardNumber As String, ByVal PointsRedeemed As Integer, _
                                                    ByVal DiscountIDs As String, _
                                                    ByVal ValidationCodes As String, ByVal EmailAddress As String, _
                                                    ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, _
                                                    ByVal TipAmount As Decimal, ByVal RequestTypeID As Integer) As String

        Return ProcessPlayerCardPaymentAndRequestInternal(TicketNumber, EmployeeNumber, RequestDateTime, RequestLocationID, UserName, _
                                                    PaymentAmount, PlayerCardNumber, PointsRedeemed, DiscountIDs, ValidationCodes, _
                                                    EmailAddress, IsHotelCheckOut, IsPrepaid, TipAmount, RequestTypeID)
    End Function

    ''' <summary>
    ''' Same validation as the cash worker, but the processor receives the player card number and
    ''' points redeemed instead of tendered and change amounts. Its -1003 message does not mention
    ''' the default employee.
    ''' </summary>
    Private Function ProcessPlayerCardPaymentAndRequestInternal(ByVal TicketNumber As String, ByVal EmployeeNumber As String, _
                                                ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, _
                                                ByVal PaymentAmount As Decimal, ByVal PlayerCardNumber As String, ByVal PointsRedeemed As Integer, _
                                                ByVal DiscountIDs As String, _
                                                ByVal ValidationCodes As String, ByVal EmailAddress As String, _
                                                ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, _
                                                ByVal TipAmount As Decimal, Optional ByVal RequestTypeID As Integer = 9) As String

        _log.Info("'ProcessPlayerCardPaymentAndRequest' called. Request: TicketNumber" & TicketNumber)

        Dim Response As String = "{""error"":""0""}"
        Dim TicketsDAO As New CVPS_DAL.ValetHandler.TicketsDAL
        Dim UserDAO As New CVPS_DAL.SystemHandler.UserDAL
        Dim ConfigSystemItemsDAO As New CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
        Dim Ticket As CVPS_Objects.TicketInformation
        Dim EmployeeDAO As New CVPS_DAL.EmployeesHandler.EmployeesDAL
        Dim LocationDAO As New CVPS_DAL.ParkingHandler.LocationsDAL
        Dim Location As CVPS_Objects.Location = Nothing
        Dim Employee As CVPS_Objects.Employee
        Dim RequestProcessor As New WELMEZA.RequestProcessor
        Dim DiscountsToApply As List(Of String)
        Dim ValidationCodesList As New List(Of String)
        Try

            If TicketNumber.Equals(String.Empty) Then
                Response = "{""error"":""-1001"",""message"":""ticketNumber is empty""}"
                Return Response
            End If

            Try
                Location = LocationDAO.RetrieveLocations(RequestLocationID, "", Nothing)(0)
            Catch ex As Exception
                Response = "{""error"":""-1012"",""message"":""The location " & " doesn't exist.""}"
                Return Response

            End Try

            If Location Is Nothing Then
                Response = "{""error"":""-1012"",""message"":""The location " & " doesn't exist.""}"
                Return Response
            End If

            Ticket = TicketsDAO.RetrieveTicketByTicketNumber(TicketNumber, "", Nothing)

            If Ticket Is Nothing Then
                Response = "{""error"":""-1002"",""message"":""Not able the retrieve the ticket information""}"
                Return Response
            End If

            Employee = EmployeeDAO.LookupEmployeeByEmployeeNumber(EmployeeNumber, "")

            If Employee Is Nothing Then
                Response = "{""error"":""-1003"",""message"":""Not able to retrieve the employee for the request process""}"
                Return Response
            End If

            If Not DBHelper.IsEmptyDotNetDateTime(Ticket.RequestDateTime) Then
                Response = "{""error"":""-1010"",""message"":""Ticket was already requested""}"
                Return Response
            End If

            DiscountsToApply = New List(Of String)
            If Not String.IsNullOrEmpty(DiscountIDs) Then
                DiscountsToApply = DiscountIDs.Split(",").ToList()
            End If

            ValidationCodesList = New List(Of String)
            If Not String.IsNullOrEmpty(ValidationCodes) Then
                ValidationCodesList = ValidationCodes.Split(",").ToList()
            End If

            ' Response is passed with one empty string and RequestTypeID. As in the other payment
            ' workers, no status is set after this call.
            RequestProcessor.ProcessPlayerCardPaymentAndRequest(
                Ticket.ParkingTransID, Employee.EmployeeID, RequestDateTime,
                Employee.EmployeeID, RequestLocationID, UserName,
                PaymentAmount, PlayerCardNumber, PointsRedeemed,
                DiscountsToApply, ValidationCodesList, EmailAddress,
                IsHotelCheckOut, IsPrepaid, TipAmount, Response, String.Empty, RequestTypeID)

        Catch ex As Exception
            _log.Error(ex.ToString)
            Response = "{""error"":""-0911"",""message"":""" + HttpUtility.JavaScriptStringEncode(ex.Message) + """}"
        Finally
            TicketsDAO = Nothing
            Ticket = Nothing
            EmployeeDAO = Nothing
            LocationDAO = Nothing
            Location = Nothing
            Employee = Nothing
            DiscountsToApply = Nothing
            ValidationCodesList = Nothing
        End Try

        _log.Info("'ProcessPlayerCardPaymentAndRequest' complete.  Result: " & Response)
        Return Response

    End Function

    <WebMethod()> _
    Public Function ProcessPostToHotelInterfacePaymentAndRequest(ByVal TicketNumber As String, ByVal EmployeeNumber As String, _
                                                ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, _
                                                ByVal PaymentAmount As Decimal, ByVal DiscountIDs As String, _
                                                ByVal ValidationCodes As String, ByVal EmailAddress As String, _
                                                ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, _
                                                ByVal TipAmount As Decimal) As String

        Return ProcessPostToHotelInterfacePaymentAndRequestInternal(TicketNumber, EmployeeNumber, RequestDateTime, RequestLocationID, UserName, _
                                                    PaymentAmount, DiscountIDs, ValidationCodes, EmailAddress, IsHotelCheckOut, IsPrepaid, TipAmount)
    End Function

    <WebMethod()>
    Public Function ProcessPostToHotelInterfacePaymentAndRequestv2(ByVal TicketNumber As String, ByVal EmployeeNumber As String, _
                                                    ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, _
                                                    ByVal PaymentAmount As Decimal, ByVal DiscountIDs As String, _
                                                    ByVal ValidationCodes As String, ByVal EmailAddress As String, _
                                                    ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, _
                                                    ByVal TipAmount As Decimal, ByVal RequestTypeID As Integer) As String

        Return ProcessPostToHotelInterfacePaymentAndRequestInternal(TicketNumber, EmployeeNumber, RequestDateTime, RequestLocationID, UserName, _
                                                    PaymentAmount, DiscountIDs, ValidationCodes, EmailAddress, IsHotelCheckOut, IsPrepaid, TipAmount, RequestTypeID)
    End Function

    ''' <summary>
    ''' Same validation and list splitting as the cash worker. The payment is handed to the
    ''' hotel-interface processor call, with no tendered or change amounts.
    ''' </summary>
    Private Function ProcessPostToHotelInterfacePaymentAndRequestInternal(ByVal TicketNumber As String, ByVal EmployeeNumber As String, _
                                                ByVal RequestDateTime As Date, ByVal RequestLocationID As Integer, ByVal UserName As String, _
                                                ByVal PaymentAmount As Decimal, ByVal DiscountIDs As String, _
                                                ByVal ValidationCodes As String, ByVal EmailAddress As String, _
                                                ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean, _
                                                ByVal TipAmount As Decimal, Optional ByVal RequestTypeID As Integer = 9) As String

        _log.Info("'ProcessPostToHotelInterfacePaymentAndRequest' called. Request: TicketNumber" & TicketNumber)

        Dim Response As String = "{""error"":""0""}"
        Dim TicketsDAO As New CVPS_DAL.ValetHandler.TicketsDAL
        Dim UserDAO As New CVPS_DAL.SystemHandler.UserDAL
        Dim ConfigSystemItemsDAO As New CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
        Dim Ticket As CVPS_Objects.TicketInformation
        Dim EmployeeDAO As New CVPS_DAL.EmployeesHandler.EmployeesDAL
        Dim LocationDAO As New CVPS_DAL.ParkingHandler.LocationsDAL
        Dim Location As CVPS_Objects.Location = Nothing
        Dim Employee As CVPS_Objects.Employee
        Dim RequestProcessor As New WELMEZA.RequestProcessor
        Dim DiscountsToApply As List(Of String)
        Dim ValidationCodesList As New List(Of String)
        Try

            If TicketNumber.Equals(String.Empty) Then
                Response = "{""error"":""-1001"",""message"":""ticketNumber is empty""}"
                Return Response
            End If

            Try
                Location = LocationDAO.RetrieveLocations(RequestLocationID, "", Nothing)(0)
            Catch ex As Exception
                Response = "{""error"":""-1012"",""message"":""The location " & " doesn't exist.""}"
                Return Response

            End Try

            If Location Is Nothing Then
                Response = "{""error"":""-1012"",""message"":""The location " & " doesn't exist.""}"
                Return Response
            End If

            Ticket = TicketsDAO.RetrieveTicketByTicketNumber(TicketNumber, "", Nothing)

            If Ticket Is Nothing Then
                Response = "{""error"":""-1002"",""message"":""Not able the retrieve the ticket information""}"
                Return Response
            End If

            Employee = EmployeeDAO.LookupEmployeeByEmployeeNumber(EmployeeNumber, "")

            If Employee Is Nothing Then
                Response = "{""error"":""-1003"",""message"":""Not able to retrieve the default employee for the request process (By EmployeeNumber) ""}"
                Return Response
            End If

            If Not DBHelper.IsEmptyDotNetDateTime(Ticket.RequestDateTime) Then
                Response = "{""error"":""-1010"",""message"":""Ticket was already requested""}"
                Return Response
            End If

            DiscountsToApply = New List(Of String)
            If Not String.IsNullOrEmpty(DiscountIDs) Then
                DiscountsToApply = DiscountIDs.Split(",").ToList()
            End If

            ValidationCodesList = New List(Of String)
            If Not String.IsNullOrEmpty(ValidationCodes) Then
                ValidationCodesList = ValidationCodes.Split(",").ToList()
            End If

            ' Response comes back as the processor leaves it; this method adds nothing after the
            ' call.
            RequestProcessor.ProcessPostToHotelInterfacePaymentAndRequest(
                Ticket.ParkingTransID, Employee.EmployeeID, RequestDateTime,
                Employee.EmployeeID, RequestLocationID, UserName, PaymentAmount,
                DiscountsToApply, ValidationCodesList, EmailAddress,
                IsHotelCheckOut, IsPrepaid, TipAmount, Response, String.Empty, RequestTypeID)

        Catch ex As Exception
            _log.Error(ex.ToString)
            Response = "{""error"":""-0911"",""message"":""" + HttpUtility.JavaScriptStringEncode(ex.Message) + """}"
        Finally
            TicketsDAO = Nothing
            Ticket = Nothing
            EmployeeDAO = Nothing
            LocationDAO = Nothing
            Location = Nothing
            Employee = Nothing
            DiscountsToApply = Nothing
            ValidationCodesList = Nothing
        End Try

        _log.Info("'ProcessPostToHotelInterfacePaymentAndRequest' complete.  Result: " & Response)
        Return Response

    End Function

#End Region


    ''' <summary>
    ''' Web entry point for syncing a driver keyed by VIP number; it returns the worker's Boolean
    ''' unchanged.
    ''' </summary>
    <WebMethod()>
    Public Function UpdateDriverFromCentralDriver(ByVal FirstName As String, ByVal LastName As String, ByVal Address1 As String, ByVal Address2 As String, _
                                                    ByVal City As String, ByVal StateAbbrev As String, ByVal ZipCode As String, ByVal Phone As String, _
                                                    ByVal Company As String, ByVal Email As String, ByVal RateDesc As String, ByVal VIPNumber As String, _
                                                    ByVal IsDelete As Boolean, ByVal Username As String, ByVal ValidThroughDate As Date) As Boolean

        Return UpdateDriverFromCentralDriverInternal(FirstName, LastName, Address1, Address2, City, StateAbbrev, ZipCode, Phone, Company, _
                                                     Email, RateDesc, VIPNumber, IsDelete, Username, ValidThroughDate)
    End Function

    ''' <summary>
    ''' Public but not marked as a WebMethod, so it is callable from other code but not exposed by
    ''' the service. It finds the driver by VIPNumber, then either deactivates the driver and its
    ''' contract parker, or creates or updates the driver and makes sure an active contract parker
    ''' exists. The value returned is the result of the last save attempted.
    ''' </summary>
    Public Function UpdateDriverFromCentralDriverInternal(ByVal FirstName As String, ByVal LastName As String, ByVal Address1 As String, ByVal Address2 As String, _
                                                    ByVal City As String, ByVal StateAbbrev As String, ByVal ZipCode As String, ByVal Phone As String, _
                                                    ByVal Company As String, ByVal Email As String, ByVal RateDesc As String, ByVal VIPNumber As String, _
                                                    ByVal IsDelete As Boolean, ByVal Username As String, ByVal ValidThroughDate As Date) As Boolean

        _log.Info("'UpdateDriverFromCentralDriver' called. VIPNumber: " & VIPNumber & " IsDelete: " & IsDelete.ToString)
        Dim Result As Boolean = False

        Dim DriversDAL As New CVPS_DAL.ValetHandler.DriversDAL()
        Dim RatesDAL As New CVPS_DAL.RatesHandler.RatesDAL()
        Dim ContractParkerDAL As New CVPS_DAL.ValetHandler.ContractParkerDAL()
        Dim ContractParker As CVPS_Objects.ContractParker
        Dim Rates As List(Of CVPS_Objects.Rate)
        Dim outObjectID As Integer

        Try
            ' An empty VIP number is only logged. Nothing changes and the method returns False.
            If String.IsNullOrEmpty(VIPNumber) Then
                _log.Info("VIPNumber is empty.")
            Else
                Dim Driver As CVPS_Objects.Driver = Nothing
                ' The VIP lookup only supplies a DriverID. The full record is then reloaded with
                ' RetrieveDriver, and that reloaded record is what gets saved.
                Dim CentralDriver As CVPS_Objects.Driver = DriversDAL.RetrieveDriverByVIPNumber(VIPNumber)

                If Not CentralDriver Is Nothing Then
                    Driver = DriversDAL.RetrieveDriver(CentralDriver.DriverID, "", "")
                End If

                ' Delete branch: deactivates the existing driver, then deactivates its contract
                ' parker or creates one that is already inactive.
                If IsDelete Then
                    If Not Driver Is Nothing Then
                        Driver.IsActive = False
                        _log.Info("Setting IsActive to False for driver.")
                        ' outObjectID is reused as the output slot for every save in this method.
                        Result = DriversDAL.AddUpdateOrDeleteDriver(Driver, Enums.Actions.Update, Username, outObjectID, Nothing, Nothing)

                        ContractParker = ContractParkerDAL.RetrieveContractParker(-1, "", VIPNumber, "", Nothing)
                        If Not ContractParker Is Nothing Then
                            ' A contract parker with a VehicleID of 0 or below has its Vehicle
                            ' object cleared before it is saved.
                            If ContractParker.VehicleID <= 0 Then
                                ContractParker.Vehicle = Nothing
                            End If
                            ContractParker.Active = False
                            _log.Info("Setting IsActive to False for contract parker.")
                            Result = ContractParkerDAL.AddUpdateOrDeleteContractParker(ContractParker, Enums.Actions.Update, Username, _
                                                                                       outObjectID, "", "", "", "")
                        Else
                            ' When no contract parker exists yet for this VIP number, one is
                            ' created already inactive and linked to the driver.
                            ContractParker = New CVPS_Objects.ContractParker

                            ContractParker.DriverID = Driver.DriverID

                            ContractParker.Active = False
                            _log.Info("Creating contract parker and setting IsActive to False for contract parker.")
                            Result = ContractParkerDAL.AddUpdateOrDeleteContractParker(ContractParker, Enums.Actions.Create, Username, _
                                                                                       outObjectID, "", "", "", "")
                        End If
                    Else
                        ' A delete for a VIP number with no matching driver counts as success.
                        Result = True
                    End If
                Else
                    ' Create-or-update branch. A driver not found by VIP number starts as a new
                    ' record carrying that VIP number.
                    If Driver Is Nothing Then
                        Driver = New CVPS_Objects.Driver()
                        Driver.VIPNumber = VIPNumber
                    End If

                    Driver.FirstName = FirstName
                    Driver.LastName = LastName
                    Driver.Address1 = Address1
                    Driver.Address2 = Address2
                    Driver.City = City
                    Driver.StateAbbrev = StateAbbrev
                    Driver.ZipCode = ZipCode
                    Driver.Phone = Phone
                    Driver.Company = Company
                    Driver.Email = Email
                    ' Every update resets VehicleID to 0 and marks the driver active, whatever the
                    ' previous values were.
                    Driver.VehicleID = 0
                    Driver.IsActive = True

                    ' All "NORMAL" rates are loaded, and RateDesc is matched with =, taking the
                    ' first match. A RateDesc with no match leaves DefaultRateID unchanged, and an
                    ' empty RateDesc sets it to 0. If the rate list comes back as Nothing, Where
                    ' throws and the method returns the last Result.
                    Rates = RatesDAL.RetrieveRates(Int32.MinValue, "", "NORMAL", Nothing)
                    If Not String.IsNullOrEmpty(RateDesc) Then
                        If Rates.Where(Function(r) r.RateDesc = RateDesc).Count > 0 Then
                            Driver.DefaultRateID = Rates.Where(Function(r) r.RateDesc = RateDesc)(0).RateID
                        End If
                    Else
                        Driver.DefaultRateID = 0
                    End If

                    ' A positive DriverID means the record already exists and is updated in place.
                    If Driver.DriverID > 0 Then
                        _log.Info("Updating driver.")
                        Result = DriversDAL.AddUpdateOrDeleteDriver(Driver, Enums.Actions.Update, Username, outObjectID, Nothing, Nothing)

                        ' An existing contract parker is saved only when it is inactive. An active
                        ' one is left as it is, and Result keeps the driver save's value.
                        ContractParker = ContractParkerDAL.RetrieveContractParker(-1, "", VIPNumber, "", Nothing)
                        If Not ContractParker Is Nothing Then
                            If ContractParker.VehicleID <= 0 Then
                                ContractParker.Vehicle = Nothing
                            End If
                            If ContractParker.Active = False Then
                                ContractParker.Active = True
                                _log.Info("Setting IsActive to True for contract parker.")
                                Result = ContractParkerDAL.AddUpdateOrDeleteContractParker(ContractParker, Enums.Actions.Update, Username, _
                                                                                           outObjectID, "", "", "", "")
                            End If
                        Else
                            ContractParker = New CVPS_Objects.ContractParker
                            ContractParker.Driver = Nothing
                            ContractParker.Vehicle = Nothing
                            ContractParker.DriverID = Driver.DriverID
                            ' In Visual Basic, a Date compared with Nothing is compared with the
                            ' default Date (year 1, midnight). A caller that leaves
                            ' ValidThroughDate unset therefore gets the current server time
                            ' instead.
                            If ValidThroughDate <> Nothing Then
                                ContractParker.ValidThroughDate = ValidThroughDate
                            Else
                                ContractParker.ValidThroughDate = GetServerDateTime()
                            End If
                            ContractParker.Active = True
                            _log.Info("Creating contract parker and setting IsActive to True for contract parker.")
                            Result = ContractParkerDAL.AddUpdateOrDeleteContractParker(ContractParker, Enums.Actions.Create, Username, _
                                                                                       outObjectID, "", "", "", "")
                        End If
                    Else
                        _log.Info("Creating driver.")
                        ' New driver: the contract parker steps run only when this create returns
                        ' True. Otherwise False is returned with nothing further saved.
                        Result = DriversDAL.AddUpdateOrDeleteDriver(Driver, Enums.Actions.Create, Username, outObjectID, Nothing, Nothing)

                        If Result = True Then
                            ContractParker = ContractParkerDAL.RetrieveContractParker(-1, "", VIPNumber, "", Nothing)
                            If Not ContractParker Is Nothing Then
                                If ContractParker.VehicleID <= 0 Then
                                    ContractParker.Vehicle = Nothing
                                End If
                                If ContractParker.Active = False Then
                                    ContractParker.Active = True
                                    _log.Info("Setting IsActive to True for contract parker.")
                                    Result = ContractParkerDAL.AddUpdateOrDeleteContractParker(ContractParker, Enums.Actions.Update, Username, _
                                                                                               outObjectID, "", "", "", "")
                                End If
                            Else
                                ContractParker = New CVPS_Objects.ContractParker
                                ContractParker.Driver = Nothing
                                ContractParker.Vehicle = Nothing
                                ContractParker.DriverID = Driver.DriverID
                                If ValidThroughDate <> Nothing Then
                                    ContractParker.ValidThroughDate = ValidThroughDate
                                Else
                                    ContractParker.ValidThroughDate = GetServerDateTime()
                                End If
                                ContractParker.Active = True
                                _log.Info("Creating contract parker.")
                                Result = ContractParkerDAL.AddUpdateOrDeleteContractParker(ContractParker, Enums.Actions.Create, Username, _
                                                                                           outObjectID, "", "", "", "")
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Exceptions are logged, and Result keeps whatever the last completed save returned,
            ' which may be True from an earlier step.
            _log.Error(ex.ToString)
        End Try

        _log.Info("'UpdateDriverFromCentralDriverInternal' complete.  Result: " & Result.ToString)

        ' Result comes from the last save attempted. For example, a driver update returning True
        ' followed by a contract parker update returning False yields False.
        Return Result

    End Function

    ''' <summary>
    ''' Web entry point for syncing drivers from player data; it returns the worker's Boolean
    ''' unchanged.
    ''' </summary>
    <WebMethod()>
    Public Function UpdateDriverFromPlayer(ByVal FirstName As String, ByVal LastName As String, ByVal Address1 As String, ByVal Address2 As String, _
                                           ByVal City As String, ByVal StateAbbrev As String, ByVal ZipCode As String, ByVal Phone As String, _
                                           ByVal Company As String, ByVal Email As String, ByVal RateDesc As String, ByVal VIPNumber As String, _
                                           ByVal IsDelete As Boolean, ByVal Username As String, ByVal License As String, ByVal PlayerCard As String) As Boolean

        Return UpdateDriverFromPlayerInternal(FirstName, LastName, Address1, Address2, City, StateAbbrev, ZipCode, Phone, Company, _
                                                     Email, RateDesc, VIPNumber, IsDelete, Username, License, PlayerCard)
    End Function

    ''' <summary>
    ''' Requires a non-empty PlayerCard, but matches drivers by license plate and the configured
    ''' default license state rather than by card or VIP number. Every matching driver is
    ''' deactivated on delete or overwritten on update. When there is no match, a new driver is
    ''' created, except on delete.
    ''' </summary>
    Public Function UpdateDriverFromPlayerInternal(ByVal FirstName As String, ByVal LastName As String, ByVal Address1 As String, ByVal Address2 As String, _
                                                   ByVal City As String, ByVal StateAbbrev As String, ByVal ZipCode As String, ByVal Phone As String, _
                                                   ByVal Company As String, ByVal Email As String, ByVal RateDesc As String, ByVal VIPNumber As String, _
                                                   ByVal IsDelete As Boolean, ByVal Username As String, ByVal License As String, ByVal PlayerCard As String) As Boolean

        _log.Info("'UpdateDriverFromPlayer' called. PlayerCard: " + PlayerCard)
        Dim Result As Boolean = False
        Dim DriversDAL As New CVPS_DAL.ValetHandler.DriversDAL()
        Dim outObjectID As Integer
        Dim LicenseStateAbbrev As String = String.Empty

        Try

            If String.IsNullOrEmpty(PlayerCard) Then
                _log.Info("PlayerCard is empty.")
            Else
                ' The license state comes only from arrival_defaultLicenseState. It is used both
                ' to look drivers up and as the state written to every driver saved here.
                Dim DefaultLicenseState As CVPS_Objects.ConfigSystemItem = New CVPS_DAL.SystemHandler.ConfigSystemItemsDAL().GetConfigByKey("arrival_defaultLicenseState", "", -1, Nothing, "")

                If DefaultLicenseState IsNot Nothing Then
                    LicenseStateAbbrev = DefaultLicenseState.ConfigValue
                End If

                Dim Driver As CVPS_Objects.Driver = Nothing
                ' One plate can match several drivers, and each of them is processed.
                Dim Drivers As List(Of CVPS_Objects.Driver) = DriversDAL.RetrieveDriverByLicensePlate(License, LicenseStateAbbrev)
                If Not Drivers Is Nothing AndAlso Drivers.Count > 0 Then
                    ' On delete, every matching driver is deactivated, and Result holds the
                    ' outcome of the last save.
                    If IsDelete Then
                        For Each CurrentDriver As CVPS_Objects.Driver In Drivers
                            CurrentDriver.IsActive = False
                            _log.Info(String.Format("Setting IsActive to False for driver {0}.", CurrentDriver.DriverID))
                            Result = DriversDAL.AddUpdateOrDeleteDriver(CurrentDriver, Enums.Actions.Update, Username, outObjectID, Nothing, Nothing)
                        Next
                    End If
                Else
                    ' With no match, a blank driver is queued so that the update loop creates it.
                    ' On delete, this placeholder is never saved and Result stays False.
                    Drivers = New List(Of CVPS_Objects.Driver)()
                    Driver = New CVPS_Objects.Driver()
                    Drivers.Add(Driver)
                End If
                ' Each driver in the list receives the same caller fields, including VIPNumber,
                ' PlayerCard and license. It is then saved as an update or a create depending on
                ' whether DriverID is positive.
                If Not IsDelete Then
                    For Each CurrentDriver As CVPS_Objects.Driver In Drivers

                        CurrentDriver.VIPNumber = VIPNumber

                        CurrentDriver.FirstName = FirstName
                        CurrentDriver.LastName = LastName
                        CurrentDriver.Address1 = Address1
                        CurrentDriver.Address2 = Address2
                        CurrentDriver.City = City
                        CurrentDriver.StateAbbrev = StateAbbrev
                        CurrentDriver.ZipCode = ZipCode
                        CurrentDriver.Phone = Phone
                        CurrentDriver.Company = Company
                        CurrentDriver.Email = Email
                        CurrentDriver.PlayerCard = PlayerCard
                        CurrentDriver.License = License
                        CurrentDriver.LicenseStateAbbrev = LicenseStateAbbrev
                        CurrentDriver.IsActive = True
                        If CurrentDriver.DriverID > 0 Then
                            _log.Info(String.Format("Updating driver {0}.", CurrentDriver.DriverID))
                            Result = DriversDAL.AddUpdateOrDeleteDriver(CurrentDriver, Enums.Actions.Update, Username, outObjectID, Nothing, Nothing)
                        Else
                            _log.Info("Creating driver.")
                            Result = DriversDAL.AddUpdateOrDeleteDriver(CurrentDriver, Enums.Actions.Create, Username, outObjectID, Nothing, Nothing)
                        End If
                    Next
                End If

            End If


        Catch ex As Exception
            ' Errors are logged, and Result keeps the outcome of the last save that finished.
            _log.Error(ex.ToString)
        End Try

        _log.Info("'UpdateDriverFromPlayerInternal' complete.  Result: " & Result.ToString)

        Return Result

    End Function

    ''' <summary>
    ''' Returns the configured api_propertyid as an Integer. Any failure, such as a value like "abc"
    ''' that cannot be converted, is logged and 0 is returned.
    ''' </summary>
    <WebMethod()>
    Public Function GetAPIPropertyID() As Integer

        Dim APIPropertyID As Integer = 0

        Dim configDAL As New CVPS_DAL.SystemHandler.ConfigSystemItemsDAL()

        Try

            _log.Info("'GetAPIPropertyID' called.")

            APIPropertyID = configDAL.GetConfigByKey("api_propertyid", "0", -1, Nothing, "").ConfigValue

        Catch ex As Exception
            _log.Error("Error retrieving API PropertyID. ", ex)
        End Try

        _log.Info("'GetAPIPropertyID' called. Result: " + APIPropertyID.ToString)

        Return APIPropertyID

    End Function

    ''' <summary>
    ''' Asks the Applications data layer for the server time. On any exception it returns Now from
    ''' the web server's own clock, so times produced by the fallback may differ from those produced
    ''' by the data layer.
    ''' </summary>
    Private Shared Function GetServerDateTime() As DateTime
        Dim Applications As New CVPS_DAL.SystemHandler.ApplicationsDAL

        Try

            Return Applications.GetServerDateTime(Nothing, "")

        Catch ex As Exception
            Return Now
        Finally
            Applications = Nothing
        End Try

    End Function


End Class

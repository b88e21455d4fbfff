Imports CommonUtilities
Imports CommonUtilities.SerializationHelper
Imports ZenlaFen.CVPS_Objects
Imports ZenlaFen.CVPS_DAL
Imports ZenlaFen.CVPS_Objects.JSON
Imports ZenlaFen.CVPS_Objects.Enums
Imports ZenlaFen.CVPS_DAL.ConnectionHandler
Imports ZenlaFen.CVPS_DAL.SystemHandler
Imports ZenlaFen.WELMEZA.ParkWhizWS
Imports ZenlaFen.WELMEZA.SpotHeroWS
Imports ZenlaFen.WELMEZA.ParkMobileWS
Partial Public Class RequestProcessor

    ''' <summary>
    ''' Turns a request's parameters into calls on a partner web-service proxy or on the valet data
    ''' layer, and wraps each outcome in a CVPSResponse. ProcessReservation picks one of three
    ''' proxies by the reservation's CreatedBy value and points it at a URL read from system
    ''' configuration. It then reports an arrival or an exit event and hands back the proxy's
    ''' Boolean. The other methods read one key, reject a missing, empty or non-positive value with
    ''' ResultError -2, and return driver records or a ticket-state Boolean from DriversDAL or
    ''' TicketsDAL. Each of those methods picks a serialized Results or a raw ResultsObject through
    ''' the UseWCFCommunication setting. Every method copies Request.Method into MethodProcessed and
    ''' uses -1 for caught exceptions.
    ''' </summary>
    Private Function ProcessReservation(ByVal Request As CVPSRequest) As CVPSResponse

        ' Missing required input and caught exceptions both return ResultError -1 here, unlike the
        ' -2 the lookup methods below use for a missing key; a run that reaches the end returns 0
        ' with the proxy's Boolean in ResultsObject.
        Dim oResponse As New CVPSResponse
        ' All three service URLs are read up front although at most one is used; these reads sit
        ' before the Try, so an exception raised by them reaches the caller instead of becoming a
        ' -1 response.
        Dim oConfig As New ConfigSystemItemsDAL
        Dim ConnectionString As String = String.Empty

        ' Get the location service URLs
        Dim parkWhizUrl As ConfigSystemItem = oConfig.GetConfigByKey("arrival_LocalParkWhizWSURL", "", -1, Nothing, "")
        Dim spotHeroUrl As ConfigSystemItem = oConfig.GetConfigByKey("arrival_LocalSpotHeroWSURL", "", -1, Nothing, "")
        Dim parkMobileUrl As ConfigSystemItem = oConfig.GetConfigByKey("arrival_LocalParkMobileWSURL", "", -1, Nothing, "")

        Dim oReservation As CVPS_Objects.Reservation = Nothing
        Dim oParkingFee As ParkingFee = Nothing
        Dim oTicket As TicketInformation = Nothing
        ' Compared case-sensitively further down against "arrival" and "request" only; any other
        ' non-empty value passes validation but makes no proxy call.
        Dim eventType As String = ""
        Dim errMessage As String = String.Empty
        ' Stays False unless a proxy call runs; it is the value the caller finally receives in
        ' ResultsObject.
        Dim resultOperation As Boolean = False

        Try

            ' Every parameter is optional at read time: a missing key keeps the default above, and
            ' a value of the wrong type makes CType throw, which the Catch turns into ResultError
            ' -1 with the full exception text as Message.
            If Request.Parameters.ContainsKey("Reservation") Then
                oReservation = CType(Request.Parameters("Reservation"), CVPS_Objects.Reservation)
            End If

            If Request.Parameters.ContainsKey("ParkingFee") Then
                oParkingFee = CType(Request.Parameters("ParkingFee"), ParkingFee)
            End If

            If Request.Parameters.ContainsKey("Event") Then
                eventType = CType(Request.Parameters("Event"), String)
            End If

            If Request.Parameters.ContainsKey("Ticket") Then
                oTicket = CType(Request.Parameters("Ticket"), TicketInformation)
            End If

            ' Not validated here; an empty string is handed to whichever proxy runs.
            If Request.Parameters.ContainsKey("ConnectionString") Then
                ConnectionString = CType(Request.Parameters("ConnectionString"), String)
            End If

            ' Reservation and Event are the only inputs every path requires; ParkingFee and Ticket
            ' are checked later, and only for the exit call of the spotherows branch.
            If oReservation Is Nothing Then
                oResponse.Results = Nothing
                oResponse.MethodProcessed = Request.Method
                oResponse.Message = "Reservation is nothing"
                oResponse.ResultError = -1
                Return oResponse
            End If

            ' VB string equality treats Nothing as equal to String.Empty, so a missing key, an
            ' explicit Nothing and an empty string all stop here with -1.
            If eventType = String.Empty Then
                oResponse.Results = Nothing
                oResponse.MethodProcessed = Request.Method
                oResponse.Message = "Event is empty"
                oResponse.ResultError = -1
                Return oResponse
            End If

            ' Read once before branching so the same timestamp is sent as the event time by the
            ' spotherows and parkmobilews branches; the parkwhizws branch does not send it.
            Dim serverTime As DateTime = New ApplicationsDAL().GetServerDateTime(Nothing, "")

            ' ToLower makes the creator match case-insensitive, so "ParkWhizAPI" lands in the
            ' first branch; a creator matching no case skips every proxy and the method still
            ' returns ResultError 0 with ResultsObject False, while a Nothing CreatedBy throws
            ' here and is reported as -1.
            Select Case oReservation.CreatedBy.ToLower()
                Case "parkwhizws", "parkwhizapi"
                    ' Each branch checks only its own URL, so an empty URL configured for another
                    ' partner does not block this one; the check runs before the proxy is built.
                    If parkWhizUrl.ConfigValue = "" Then
                        oResponse.Results = Nothing
                        oResponse.MethodProcessed = Request.Method
                        oResponse.Message = "ParkWhizWSURL is empty"
                        oResponse.ResultError = -1
                        Return oResponse
                    End If
                    Dim oWS As New ParkWhizWS.ParkWhizWS
                    oWS.Url = parkWhizUrl.ConfigValue
                    ' Only the direction string differs between the two events, "entrance" for an
                    ' arrival and "exit" for a request, both keyed by ReservationNumber; any other
                    ' event leaves resultOperation False.
                    Select Case eventType
                        Case "arrival"
                            resultOperation = oWS.CheckIn(oReservation.ReservationNumber, "entrance", ConnectionString)
                        Case "request"
                            resultOperation = oWS.CheckIn(oReservation.ReservationNumber, "exit", ConnectionString)
                    End Select
                Case "spotherows"
                    If spotHeroUrl.ConfigValue = "" Then
                        oResponse.Results = Nothing
                        oResponse.MethodProcessed = Request.Method
                        oResponse.Message = "SpotHeroWSURL is empty"
                        oResponse.ResultError = -1
                        Return oResponse
                    End If
                    ' Url is assigned from configuration before any call, so the proxy never uses
                    ' whatever default address it was built with.
                    Dim oWS As New SpotHeroWS.SpotHeroWS
                    oWS.Url = spotHeroUrl.ConfigValue
                    Select Case eventType
                        Case "arrival"
                            ' The arrival push sends the prepaid amount and the booked stay length
                            ' in minutes from ArrivalDateTime to ReturnDate; for example 09:00 to
                            ' 11:30 gives 150, and a ReturnDate earlier than ArrivalDateTime gives
                            ' a negative count.
                            resultOperation = oWS.PushEntryExitData(oReservation.ReservationNumber, "enter",
                                                                    serverTime, CStr(oReservation.PrePaidAmount),
                                                                    CInt(DateDiff(DateInterval.Minute, oReservation.ArrivalDateTime, oReservation.ReturnDate)), ConnectionString)
                        Case "request"
                            ' These two checks run only when an exit is reported through this
                            ' branch, so the same missing objects are accepted for an arrival or
                            ' for the other partners.
                            If oParkingFee Is Nothing Then
                                oResponse.Results = Nothing
                                oResponse.MethodProcessed = Request.Method
                                oResponse.Message = "ParkingFee is nothing"
                                oResponse.ResultError = -1
                                Return oResponse
                            End If
                            If oTicket Is Nothing Then
                                oResponse.Results = Nothing
                                oResponse.MethodProcessed = Request.Method
                                oResponse.Message = "Ticket is nothing"
                                oResponse.ResultError = -1
                                Return oResponse
                            End If
                            ' The exit push reports the actual stay rather than the booked one:
                            ' TotalFee from the fee calculation, and minutes from the ticket's
                            ' CheckInDateTime to PaidDateTime, so a ticket checked in at 10:00 and
                            ' paid at 12:15 sends 135.
                            resultOperation = oWS.PushEntryExitData(oReservation.ReservationNumber, "exit",
                                                                    serverTime, CStr(oParkingFee.TotalFee),
                                                                    CInt(DateDiff(DateInterval.Minute, oTicket.CheckInDateTime, oTicket.PaidDateTime)), ConnectionString)
                    End Select
                Case "parkmobilews"
                    If parkMobileUrl.ConfigValue = "" Then
                        oResponse.Results = Nothing
                        oResponse.MethodProcessed = Request.Method
                        oResponse.Message = "ParkMobileWSURL is empty"
                        oResponse.ResultError = -1
                        Return oResponse
                    End If
                    Dim oWS As New ParkMobileWS.ParkMobileWS
                    oWS.Url = parkMobileUrl.ConfigValue
                    Select Case eventType
                        Case "arrival"
                            ' This branch identifies the reservation by BarCode rather than
                            ' ReservationNumber, and uses "entry" where the first branch uses
                            ' "entrance"; errMessage is passed along with the event.
                            resultOperation = oWS.PushEntryExitData(oReservation.BarCode, "entry", serverTime,
                                                                    errMessage, ConnectionString)
                        Case "request"
                            resultOperation = oWS.PushEntryExitData(oReservation.BarCode, "exit", serverTime,
                                                                    errMessage, ConnectionString)
                    End Select
                    ' Only this branch writes Message on the normal path: it is cleared, then set
                    ' to whatever errMessage holds when the push returns False, while ResultError
                    ' below is still 0; the other branches leave Message as it was.
                    oResponse.Message = ""
                    If Not resultOperation Then
                        oResponse.Message = errMessage
                    End If
            End Select
        Catch ex As Exception
            ' Message holds the full ex.ToString text and nothing is written to _log here, unlike
            ' the lookup methods below.
            oResponse.Results = Nothing
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = ex.ToString
            oResponse.ResultError = -1
            Return oResponse
        End Try

        ' A False proxy result still ends with ResultError 0, so callers must read ResultsObject
        ' to learn whether the partner accepted the event; Results is left unset on this path.
        oResponse.ResultsObject = resultOperation
        oResponse.ResultError = 0
        oResponse.MethodProcessed = Request.Method
        Return oResponse

    End Function

    ' GET
    ' http://localhost/Document.asmx/RetrieveDrivers?Test=True&Debug=False&SystemID=1&Method=RetrieveDrivers&LastOrFirstNameSearch=
    ' This function retrieves Drivers
    Private Function RetrieveDrivers(Request As CVPSRequest) As CVPSResponse

        ' The search text is optional; when the key is missing, an empty string is passed straight
        ' to DriversDAL.RetrieveDrivers, and the DAL decides what an empty search returns.
        Dim oResponse As New CVPSResponse
        Dim oDrivers As New ZenlaFen.CVPS_DAL.ValetHandler.DriversDAL
        Dim LastOrFirstNameSearch As String = String.Empty

        Try

            ' -- Extract Parameters to local variables --

            If Request.Parameters.ContainsKey("LastOrFirstNameSearch") Then
                LastOrFirstNameSearch = CType(Request.Parameters("LastOrFirstNameSearch"), String)
            End If

            ' --- Call method --

            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                ' UseWCFCommunication, False when unset, decides the payload's shape: True
                ' serializes the List(Of Driver) into Results, False puts the list object itself
                ' in ResultsObject, so callers must read the field that matches the setting.
                oResponse.Results = SerializationHelpers.Serialize(Of List(Of Driver))(oDrivers.RetrieveDrivers(LastOrFirstNameSearch))
            Else
                oResponse.ResultsObject = oDrivers.RetrieveDrivers(LastOrFirstNameSearch)
            End If
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = ""
            oResponse.ResultError = 0

        Catch ex As Exception
            ' The exception detail goes only to the log; the caller gets a fixed message naming
            ' the method and ResultError -1.
            _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", "RetrieveDrivers"), ex)
            oResponse.Results = Nothing
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = "An error ocurred on method {RetrieveDrivers}, ValetProcessor."
            oResponse.ResultError = -1
        End Try

        Return oResponse

    End Function

    ' GET
    ' http://localhost/Document.asmx/RetrieveDriver?Test=True&Debug=False&SystemID=1&Method=RetrieveDriver&DriverID=1
    ' This function retrieves Driver
    Private Function RetrieveDriver(Request As CVPSRequest) As CVPSResponse

        Dim oResponse As New CVPSResponse
        Dim oDrivers As New ZenlaFen.CVPS_DAL.ValetHandler.DriversDAL
        ' Left at 0 when the key is missing, which the guard below treats the same as an explicit
        ' 0 or a negative ID.
        Dim nDriverID As Long

        Try

            ' -- Extract Parameters to local variables --

            If Request.Parameters.ContainsKey("DriverID") Then
                ' CType converts a numeric value or numeric string to Long; any other value throws
                ' and is reported by the Catch as -1 rather than the -2 used for a missing ID.
                nDriverID = CType(Request.Parameters("DriverID"), Long)
            End If

            ' A missing or non-positive ID returns ResultError -2 before the DAL is queried;
            ' DriverID=0 and DriverID=-3 both stop here.
            If nDriverID <= 0 Then
                oResponse.Results = Nothing
                oResponse.MethodProcessed = Request.Method
                oResponse.Message = "No driver ID supplied."
                oResponse.ResultError = -2
                Return oResponse
            End If

            ' --- Call method --
            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                ' The two trailing empty strings are fixed arguments to DriversDAL.RetrieveDriver,
                ' and the serialized form is typed as a single Driver rather than a list.
                oResponse.Results = SerializationHelpers.Serialize(Of Driver)(oDrivers.RetrieveDriver(nDriverID, "", ""))
            Else
                oResponse.ResultsObject = oDrivers.RetrieveDriver(nDriverID, "", "")
            End If
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = ""
            oResponse.ResultError = 0

        Catch ex As Exception
            ' Same pattern as RetrieveDrivers: details go to the log, and the caller gets fixed
            ' text and -1.
            _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", "RetrieveDriver"), ex)
            oResponse.Results = Nothing
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = "An error ocurred on method {RetrieveDriver}, ValetProcessor."
            oResponse.ResultError = -1
        End Try

        Return oResponse

    End Function

    ' GET
    ' http://localhost/Document.asmx/RetrieveDriverByFullName?Test=True&Debug=False&SystemID=1&Method=RetrieveDriverByFullName&FullName=
    ' This function retrieves Driver
    Private Function RetrieveDriverByFullName(Request As CVPSRequest) As CVPSResponse

        Dim FullName As String = String.Empty
        Dim oResponse As New CVPSResponse
        Dim oDrivers As New ZenlaFen.CVPS_DAL.ValetHandler.DriversDAL
        Dim ConnectionString As String = String.Empty

        Try

            ' -- Extract Parameters to local variables --

            If Request.Parameters.ContainsKey("FullName") Then
                FullName = CType(Request.Parameters("FullName"), String)
            End If

            ' FullName is validated before ConnectionString is read, so a missing name returns -2
            ' whatever else was sent.
            If FullName = String.Empty Then
                oResponse.Results = Nothing
                oResponse.MethodProcessed = Request.Method
                oResponse.Message = "No driver full name supplied."
                oResponse.ResultError = -2
                Return oResponse
            End If

            ' Optional; when absent, an empty ConnectionString is handed to the DAL.
            If Request.Parameters.ContainsKey("ConnectionString") Then
                ConnectionString = CType(Request.Parameters("ConnectionString"), String)
            End If

            ' --- Call method --

            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                ' Unlike RetrieveDriver, this lookup forwards the caller's ConnectionString to the
                ' DAL.
                oResponse.Results = SerializationHelpers.Serialize(Of Driver)(oDrivers.RetrieveDriverByFullName(FullName, ConnectionString))
            Else
                oResponse.ResultsObject = oDrivers.RetrieveDriverByFullName(FullName, ConnectionString)
            End If
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = ""
            oResponse.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", "RetrieveDriverByFullName"), ex)
            oResponse.Results = Nothing
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = "An error ocurred on method {RetrieveDriverByFullName}, ValetProcessor."
            oResponse.ResultError = -1
        End Try

        Return oResponse

    End Function

    ' GET
    ' Is Issued Ticket
    Private Function IsIssuedTicket(Request As CVPSRequest) As CVPSResponse

        ' The ticket-state checks share one shape: read TicketNumber, return -2 when it is missing
        ' or empty, then ask TicketsDAL for a Boolean and return it serialized or as an object
        ' according to UseWCFCommunication.
        Dim oResponse As New CVPSResponse
        Dim TicketNumber As String = String.Empty
        Dim oTicket As New ZenlaFen.CVPS_DAL.ValetHandler.TicketsDAL

        Try

            ' -- Extract Parameters to local variables --
            ' TicketNumber
            If Request.Parameters.ContainsKey("TicketNumber") Then
                TicketNumber = CType(Request.Parameters("TicketNumber"), String)
            End If
            ' TicketNumber starts empty, so this one comparison covers a missing key, an explicit
            ' Nothing and an empty string.
            If TicketNumber = String.Empty Then
                oResponse.Results = Nothing
                oResponse.MethodProcessed = Request.Method
                oResponse.Message = "No ticket number supplied."
                oResponse.ResultError = -2
                Return oResponse
            End If

            ' --- Call method --
            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                ' Serialize(Of Boolean) is used for a single flag, so both transport modes carry
                ' the same True/False answer in different fields.
                oResponse.Results = SerializationHelpers.Serialize(Of Boolean)(oTicket.IsIssuedTicket(TicketNumber))
            Else
                oResponse.ResultsObject = oTicket.IsIssuedTicket(TicketNumber)
            End If
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = ""
            oResponse.ResultError = 0

        Catch ex As Exception
            ' Any exception, including a non-string TicketNumber failing CType, is logged and
            ' answered with a fixed message and -1.
            _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", "IsIssuedTicket"), ex)
            oResponse.Results = Nothing
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = "An error ocurred on method {IsIssuedTicket}, ValetProcessor."
            oResponse.ResultError = -1
        End Try

        Return oResponse

    End Function

    ' GET
    ' Is Requested Ticket
    Private Function IsRequestedTicket(Request As CVPSRequest) As CVPSResponse

        ' Same flow as IsIssuedTicket, except the DAL call takes a second argument, passed here as
        ' an empty string.
        Dim oResponse As New CVPSResponse
        Dim TicketNumber As String = String.Empty
        Dim oTicket As New ZenlaFen.CVPS_DAL.ValetHandler.TicketsDAL

        Try

            ' -- Extract Parameters to local variables --
            ' TicketNumber
            If Request.Parameters.ContainsKey("TicketNumber") Then
                TicketNumber = CType(Request.Parameters("TicketNumber"), String)
            End If
            If TicketNumber = String.Empty Then
                oResponse.Results = Nothing
                oResponse.MethodProcessed = Request.Method
                oResponse.Message = "No ticket number supplied."
                oResponse.ResultError = -2
                Return oResponse
            End If

            ' --- Call method --
            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                oResponse.Results = SerializationHelpers.Serialize(Of Boolean)(oTicket.IsRequestedTicket(TicketNumber, ""))
            Else
                oResponse.ResultsObject = oTicket.IsRequestedTicket(TicketNumber, "")
            End If
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = ""
            oResponse.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", "IsRequestedTicket"), ex)
            oResponse.Results = Nothing
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = "An error ocurred on method {IsRequestedTicket}, ValetProcessor."
            oResponse.ResultError = -1
        End Try

        Return oResponse

    End Function

    ''' <summary>
    ''' Returns the Boolean from TicketsDAL.IsRequestedUnpaidTicket for the given ticket number;
    ''' unlike IsRequestedTicket, the DAL call takes the ticket number alone.
    ''' </summary>
    Private Function IsRequestedUnpaidTicket(Request As CVPSRequest) As CVPSResponse

        Dim oResponse As New CVPSResponse
        Dim TicketNumber As String = String.Empty
        Dim oTicket As New ZenlaFen.CVPS_DAL.ValetHandler.TicketsDAL

        Try

            ' -- Extract Parameters to local variables --
            ' TicketNumber
            If Request.Parameters.ContainsKey("TicketNumber") Then
                TicketNumber = CType(Request.Parameters("TicketNumber"), String)
            End If
            If TicketNumber = String.Empty Then
                oResponse.Results = Nothing
                oResponse.MethodProcessed = Request.Method
                oResponse.Message = "No ticket number supplied."
                oResponse.ResultError = -2
                Return oResponse
            End If

            ' --- Call method --
            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                oResponse.Results = SerializationHelpers.Serialize(Of Boolean)(oTicket.IsRequestedUnpaidTicket(TicketNumber))
            Else
                oResponse.ResultsObject = oTicket.IsRequestedUnpaidTicket(TicketNumber)
            End If
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = ""
            oResponse.ResultError = 0

        Catch ex As Exception
            ' As in the other lookups, the exception goes only to the log and the caller sees
            ' fixed text with -1.
            _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", "IsRequestedUnpaidTicket"), ex)
            oResponse.Results = Nothing
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = "An error ocurred on method {IsRequestedUnpaidTicket}, ValetProcessor."
            oResponse.ResultError = -1
        End Try

        Return oResponse

    End Function

    ' GET
    ' Is Retrieved Ticket
    Private Function IsRetrievedTicket(Request As CVPSRequest) As CVPSResponse

        ' Passes an empty second argument to TicketsDAL.IsRetrievedTicket, as IsRequestedTicket
        ' and IsDeliveredTicket do with their DAL calls.
        Dim oResponse As New CVPSResponse
        Dim TicketNumber As String = String.Empty
        Dim oTicket As New ZenlaFen.CVPS_DAL.ValetHandler.TicketsDAL

        Try

            ' -- Extract Parameters to local variables --
            ' TicketNumber
            If Request.Parameters.ContainsKey("TicketNumber") Then
                TicketNumber = CType(Request.Parameters("TicketNumber"), String)
            End If
            If TicketNumber = String.Empty Then
                oResponse.Results = Nothing
                oResponse.MethodProcessed = Request.Method
                oResponse.Message = "No ticket number supplied."
                oResponse.ResultError = -2
                Return oResponse
            End If

            ' --- Call method --
            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                oResponse.Results = SerializationHelpers.Serialize(Of Boolean)(oTicket.IsRetrievedTicket(TicketNumber, ""))
            Else
                oResponse.ResultsObject = oTicket.IsRetrievedTicket(TicketNumber, "")
            End If
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = ""
            oResponse.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", "IsRetrievedTicket"), ex)
            oResponse.Results = Nothing
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = "An error ocurred on method {IsRetrievedTicket}, ValetProcessor."
            oResponse.ResultError = -1
        End Try

        Return oResponse

    End Function

    ' GET
    ' Is Delivered Ticket
    Private Function IsDeliveredTicket(Request As CVPSRequest) As CVPSResponse

        ' Validation and error codes match the other ticket checks; only the DAL method called
        ' differs.
        Dim oResponse As New CVPSResponse
        Dim TicketNumber As String = String.Empty
        Dim oTicket As New ZenlaFen.CVPS_DAL.ValetHandler.TicketsDAL

        Try

            ' -- Extract Parameters to local variables --
            ' TicketNumber
            If Request.Parameters.ContainsKey("TicketNumber") Then
                TicketNumber = CType(Request.Parameters("TicketNumber"), String)
            End If
            If TicketNumber = String.Empty Then
                oResponse.Results = Nothing
                oResponse.MethodProcessed = Request.Method
                oResponse.Message = "No ticket number supplied."
                oResponse.ResultError = -2
                Return oResponse
            End If

            ' --- Call method --
            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                oResponse.Results = SerializationHelpers.Serialize(Of Boolean)(oTicket.IsDeliveredTicket(TicketNumber, ""))
            Else
                oResponse.ResultsObject = oTicket.IsDeliveredTicket(TicketNumber, "")
            End If
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = ""
            oResponse.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", "IsDeliveredTicket"), ex)
            oResponse.Results = Nothing
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = "An error ocurred on method {IsDeliveredTicket}, ValetProcessor."
            oResponse.ResultError = -1
        End Try

        Return oResponse

    End Function

    ' GET
    ' Is Paid Ticket
    Private Function IsPaidTicket(Request As CVPSRequest) As CVPSResponse

        ' Calls TicketsDAL.IsPaidTicket with the ticket number alone: a missing number gives -2, a
        ' DAL exception gives -1, and otherwise ResultError 0 with the Boolean in Results or
        ' ResultsObject.
        Dim oResponse As New CVPSResponse
        Dim TicketNumber As String = String.Empty
        Dim oTicket As New ZenlaFen.CVPS_DAL.ValetHandler.TicketsDAL

        Try

            ' -- Extract Parameters to local variables --
            ' TicketNumber
            If Request.Parameters.ContainsKey("TicketNumber") Then
                TicketNumber = CType(Request.Parameters("TicketNumber"), String)
            End If
            If TicketNumber = String.Empty Then
                oResponse.Results = Nothing
                oResponse.MethodProcessed = Request.Method
                oResponse.Message = "No ticket number supplied."
                oResponse.ResultError = -2
                Return oResponse
            End If

            ' --- Call method --
            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                oResponse.Results = SerializationHelpers.Serialize(Of Boolean)(oTicket.IsPaidTicket(TicketNumber))
            Else
                oResponse.ResultsObject = oTicket.IsPaidTicket(TicketNumber)
            End If
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = ""
            oResponse.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", "IsPaidTicket"), ex)
            oResponse.Results = Nothing
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = "An error ocurred on method {IsPaidTicket}, ValetProcessor."
            oResponse.ResultError = -1
        End Try

        ' Every path through the Try either returns early with its own response or falls through
        ' to this single return.
        Return oResponse

    End Function

End Class

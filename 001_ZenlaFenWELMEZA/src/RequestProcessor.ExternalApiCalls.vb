Imports ZenlaFen.CVPS_DAL.ParkingHandler
Imports ZenlaFen.CVPS_Objects.ValetHandler
Imports ZenlaFen.CVPS_Objects.CustomerHandler
Imports ZenlaFen.CVPS_DAL.ValetHandler

Imports ZenlaFen.CVPS_DAL.CustomerHandler

Imports CommonUtilities

Imports System.Data.SqlClient
Imports EvvoTia
Imports ElriRia

Imports System.Data.SqlTypes
Imports ZenlaFen.CVPS_DAL.SystemHandler
Imports ZenlaFen.CVPS_Objects
Imports ZenlaFen.CVPS_DAL
Imports ZenlaFen.CVPS_DAL.ParkingHandler.FrequentParker
Imports System.IO
Imports System.Web
Imports ZenlaFen.WELMEZA.RequestService
Imports System.Linq
Imports System.Reflection
Imports System.Net

Imports ZenlaFen.WELMEZA.SmsService


Partial Public Class RequestProcessor

#Region "Private Functions"


    ''' <summary>
    ''' Reads six optional string parameters, rejects the request with ResultError -2 when the
    ''' frequent parker number or points are unusable, then issues an HTTP GET to the configured
    ''' redeem endpoint. ResultError is 0 when the call completes and -1 when anything throws,
    ''' including an "Error - " reply from HttpPostNoContent.
    ''' </summary>
    Private Function SendFrequentParkerPoints(ByVal Request As ZenlaFen.CVPS_Objects.CVPSRequest) As ZenlaFen.CVPS_Objects.CVPSResponse
        Dim response As New ZenlaFen.CVPS_Objects.CVPSResponse

        Dim iFreqParkNum As String = ""
        Dim iPropertyID As String = ""
        Dim iExternalID As String = ""
        Dim iPoints As String = ""
        Dim iStatus As String = ""
        Dim iTotalFee As String = ""

        Dim parkoPropertyUrl As String = ""
        Dim ConnectionString As String = ""

        Try

            ' Each parameter stays an empty string when its key is absent, so the validations
            ' below treat a missing key and an empty value the same way.
            If Request.Parameters.ContainsKey("FPP_Number") Then
                iFreqParkNum = CType(Request.Parameters("FPP_Number"), String)
            End If

            If Request.Parameters.ContainsKey("PropertyID") Then
                iPropertyID = CType(Request.Parameters("PropertyID"), String)
            End If

            If Request.Parameters.ContainsKey("ExternalID") Then
                iExternalID = CType(Request.Parameters("ExternalID"), String)
            End If

            If Request.Parameters.ContainsKey("Points") Then
                iPoints = CType(Request.Parameters("Points"), String)
            End If

            If Request.Parameters.ContainsKey("Status") Then
                iStatus = CType(Request.Parameters("Status"), String)
            End If

            If Request.Parameters.ContainsKey("TotalFee") Then
                iTotalFee = CType(Request.Parameters("TotalFee"), String)
            End If


            If String.IsNullOrEmpty(iFreqParkNum) Then
                response.Parameters.Clear()
                response.Results = Nothing
                response.MethodProcessed = Request.Method
                response.Message = "Frequent Parker Number is not valid."
                response.ResultError = -2
                Return response

            End If

			' IsNumeric("") is False, so a missing Points value is rejected here along with text
			' such as "abc". Zero in any numeric form, such as "0" or "0.00", is also rejected.
			' Negative values such as "-5" pass and are sent unchanged.
			If Not IsNumeric(iPoints) OrElse CDbl(iPoints) = 0 Then
                response.Parameters.Clear()
                response.Results = Nothing
                response.MethodProcessed = Request.Method
                response.Message = "No points sent."
                response.ResultError = -2
                Return response

            End If

            ' A missing or non-numeric fee is not an error; it is replaced so the query always
            ' carries a number, giving externalTotalAmount=0.0.
            If Not IsNumeric(iTotalFee) Then iTotalFee = "0.0"

            ' The optional connection string is passed to the config lookup below, so callers can
            ' read the redeem URL from a database other than the default one.
            If Request.Parameters.ContainsKey("ConnectionString") Then ConnectionString = CType(Request.Parameters("ConnectionString"), String)

            Dim oConfigSystemItems As New ConfigSystemItemsDAL

            ' A failed config lookup is only logged here. parkoPropertyUrl then stays empty and
            ' the check below turns that into a -2 response instead of a -1.
            Try
                parkoPropertyUrl = oConfigSystemItems.GetConfigByKey("reservation_parkonect_url", "", -1, Nothing, ConnectionString).ConfigValue

            Catch ex As Exception
                _log.Error("Error retrieving reservations URL.", ex)
            End Try

            If String.IsNullOrEmpty(parkoPropertyUrl) Then
                response.Parameters.Clear()
                response.Results = Nothing
                response.MethodProcessed = Request.Method
                response.Message = "Frequent Parker system URL is not valid."
                response.ResultError = -2
                Return response
            End If

            ' The endpoint name is appended directly, so a base ending in "api" must become "api/"
            ' to form the path "api/AddExternalRedeem" rather than "apiAddExternalRedeem".
            If Right(parkoPropertyUrl, 1) <> "/" Then
                parkoPropertyUrl = parkoPropertyUrl & "/"
            End If

            Dim _sasc As SimpleApiApplicationContext = SASC
            Dim liu As LoggedinUser = _sasc.CurrentUser

            ' The token comes from the logged-in user of the current application context and is
            ' URL-encoded. sTokenArg is kept separate so its length can be used to mask it in the
            ' log line below.
            Dim sTokenArg As String = "?authenticationToken=" & HttpUtility.UrlEncode(liu.AuthenticationToken)
            Dim sArgs As String = sTokenArg & "&fppNo=" & iFreqParkNum &
                                  "&propertyId=" & iPropertyID & "&externalId=" & iExternalID & "&points=" & iPoints & "&status=" & iStatus &
                                  "&externalTotalAmount=" & iTotalFee

            ' Skipping sTokenArg.Length characters leaves the rest of the query, starting at
            ' "&fppNo=", so the log shows every argument except the token.
            _log.Info(parkoPropertyUrl & "AddExternalRedeem" & "?authenticationToken=***" & sArgs.Substring(sTokenArg.Length))

            ' sArgs already begins with "?", and HttpPostNoContent joins the URL and the arguments
            ' directly, so the method name must not end with a slash or question mark.
            Dim resultText As String = HttpPostNoContent("GET", parkoPropertyUrl & "AddExternalRedeem", sArgs.ToString)

            _log.Info(resultText)

            ' HttpPostNoContent reports transport and HTTP-status failures as a returned "Error -
            ' " string rather than an exception. Rethrowing it here routes those failures to the
            ' outer Catch, which sets ResultError -1.
            If resultText IsNot Nothing AndAlso resultText.StartsWith("Error - ") Then Throw New WebException(resultText)

            'Since the webservice is returning a string "Success", we pass either true or false.
            If resultText.ToLower = """success""" Then
                ' The expected body includes the double quotes, as in "Success" sent as a quoted
                ' string, and ToLower makes the match case-insensitive. Any other body gives False
                ' while ResultError is still 0, so callers must check ResultsObject as well as
                ' ResultError.
                response.ResultsObject = True
            Else
                response.ResultsObject = False
            End If

            response.MethodProcessed = Request.Method
            response.ResultError = 0


        Catch ex As Exception
            ' Logging and the response message both use the same fixed text, so the exception
            ' detail appears only in the log.
            _log.Error(String.Format("An error ocurred on method {0}, ParkingProcessor.", "SendFrequentParkerPoints"), ex)
            response.Results = Nothing
            response.Parameters.Clear()
            response.MethodProcessed = Request.Method
            response.Message = String.Format("An error ocurred on method {0}, ParkingProcessor.", "SendFrequentParkerPoints")
            response.ResultError = -1
        End Try


        Return response

    End Function

    ''' <summary>
    ''' Validates a ticket number and a paid time, then asks the request service for the ticket fee.
    ''' The property ID always comes from config, never from the request. The service's response
    ''' object is returned as is in ResultsObject.
    ''' </summary>
    Private Function GetTicketFeeAPI(ByVal Request As ZenlaFen.CVPS_Objects.CVPSRequest) As ZenlaFen.CVPS_Objects.CVPSResponse
        Dim response As New ZenlaFen.CVPS_Objects.CVPSResponse
        Dim ConfigSystemItemsDAL As New ConfigSystemItemsDAL
        Dim RequestsDAL As New RequestsDAL
        Dim sTicketNumber As String = ""
        Dim sCalculateToPaidDateTime As String = ""
        ' A DateTime assigned Nothing holds DateTime.MinValue. The check further down uses that
        ' value to mean "no usable paid time was supplied".
        Dim sPaidDateTime As DateTime = Nothing

        Try

            If Request.Parameters.ContainsKey("TicketNumber") Then
                sTicketNumber = CType(Request.Parameters("TicketNumber"), String)
            End If

            If Request.Parameters.ContainsKey("CalculateToPaidDateTime") Then
                sCalculateToPaidDateTime = CType(Request.Parameters("CalculateToPaidDateTime"), String)
            End If

            If Request.Parameters.ContainsKey("PaidDateTime") Then
                Try
                    ' A value that cannot convert to Date is ignored and sPaidDateTime keeps
                    ' DateTime.MinValue, so a bad date is reported below as an invalid paid time
                    ' rather than as an exception.
                    sPaidDateTime = CType(Request.Parameters("PaidDateTime"), Date)
                Catch ex As Exception
                    ' Do nothing
                End Try
            End If

            ' Any value other than "true" in any letter case, including an empty one, becomes
            ' "FALSE". A value such as "True" is left as written; the later checks handle it
            ' through ToUpper or by comparing against "FALSE".
            If Not sCalculateToPaidDateTime.ToUpper = "TRUE" Then
                sCalculateToPaidDateTime = "FALSE"
            End If

            ' The ticket must parse as a number of at least 1. For example, "0" and "abc" are
            ' rejected, while "0012" passes and is sent as the original string.
            If Not IsNumeric(sTicketNumber) OrElse CDbl(sTicketNumber) < 1 Then
                response.Parameters.Clear()
                response.Results = Nothing
                response.MethodProcessed = Request.Method
                response.Message = "Ticket number not valid."
                response.ResultError = -2
                Return response
            End If

            ' When the fee is not calculated to a paid time, an explicit paid time is needed.
            ' Comparing with Nothing tests for DateTime.MinValue, which covers both a missing key
            ' and a failed conversion.
            If sCalculateToPaidDateTime = "FALSE" And sPaidDateTime = Nothing Then
                response.Parameters.Clear()
                response.Results = Nothing
                response.MethodProcessed = Request.Method
                response.Message = "Invalid Paid Date/Time."
                response.ResultError = -2
                Return response
            End If

            ' API specific (for this project only -
            ' Don't allow calling service with any property ID - only property ID assigned
            ' to this site from config
            Dim apiPropId As Integer = CType(ConfigSystemItemsDAL.GetConfigByKey("api_propertyid", CType(0, String)).ConfigValue, Integer)


            ' The client is created outside the inner Try so that its Finally can always close it,
            ' whether GetTicketFee succeeds or throws.
            Dim request_service_client = New RequestService.RequestServiceGatewayClient()
            Dim gtfr = New RequestService.GetTicketFeeRequest

            Try
                gtfr.TicketNumber = sTicketNumber
                gtfr.PropertyId = apiPropId
                ' The same fixed caller ID is sent by GarageAccessAPI.
                gtfr.ServiceCallerId = 300
                If sCalculateToPaidDateTime.ToUpper = "TRUE" Then
                    gtfr.CalculateToPaidDateTime = True
                Else
                    gtfr.CalculateToPaidDateTime = False
                End If
                ' ToUniversalTime treats a parsed time of unspecified kind as local time, so the
                ' service receives UTC.
                gtfr.DateTimeStamp = sPaidDateTime.ToUniversalTime
                Dim _sasc As SimpleApiApplicationContext = SASC
                Dim liu As LoggedinUser = _sasc.CurrentUser
                gtfr.AuthenticationToken = liu.AuthenticationToken

                ' ResultError is set to 0 whenever the call returns, whatever the service's own
                ' result says. Callers must inspect the returned GetTicketFeeResponse for the
                ' service's outcome.
                Dim gtfres As RequestService.GetTicketFeeResponse = request_service_client.GetTicketFee(gtfr)

                response.ResultsObject = gtfres
                response.MethodProcessed = Request.Method
                response.ResultError = 0

            Catch ex As Exception
                _log.Error("Error getting ticket fee from request service. ", ex)
                response.Results = Nothing
                response.Parameters.Clear()
                response.MethodProcessed = Request.Method
                response.Message = String.Format("An error ocurred on method {0}, ParkingProcessor.", "GetTicketFeeAPI")
                response.ResultError = -1

            Finally
                CloseServiceClient(request_service_client)
            End Try

        Catch ex As Exception
            ' The outer Catch handles failures before the service call, for example an
            ' api_propertyid config value that does not convert to Integer.
            _log.Error(String.Format("An error ocurred on method {0}, ParkingProcessor.", "GetTicketFeeAPI"), ex)
            response.Results = Nothing
            response.Parameters.Clear()
            response.MethodProcessed = Request.Method
            response.Message = String.Format("An error ocurred on method {0}, ParkingProcessor.", "GetTicketFeeAPI")
            response.ResultError = -1

        End Try


        Return response

    End Function

    ''' <summary>
    ''' Collects the employee, ticket, property, device, direction and commit values and sends one
    ''' garage access request to the request service. Unlike GetTicketFeeAPI, the service's own
    ''' success flag, message and message code are copied into the response.
    ''' </summary>
    Private Function GarageAccessAPI(ByVal Request As ZenlaFen.CVPS_Objects.CVPSRequest) As ZenlaFen.CVPS_Objects.CVPSResponse

        Dim response As New ZenlaFen.CVPS_Objects.CVPSResponse
        Dim ConfigSystemItemsDAL As New ConfigSystemItemsDAL
        Dim RequestsDAL As New RequestsDAL
        Dim sEmpNum As String = ""
        Dim sTicket As String = ""
        Dim bIn As Boolean = False
        Dim bCommit As Boolean = False
        Dim iPropertyID As Integer = 0
        Dim iDeviceID As Integer = 0
        Try

            If Request.Parameters.ContainsKey("EmployeeNumber") Then
                sEmpNum = CType(Request.Parameters("EmployeeNumber"), String)
            End If

            If Request.Parameters.ContainsKey("TicketNumber") Then
                sTicket = CType(Request.Parameters("TicketNumber"), String)
            End If

            If Request.Parameters.ContainsKey("PropertyID") Then
                Try
                    ' A PropertyID that fails to convert is logged and leaves iPropertyID at 0,
                    ' and the block below then replaces it with the local property.
                    iPropertyID = CType(Request.Parameters("PropertyID"), Integer)
                Catch ex As Exception
                    ' Property ID not a valid integer.  Log error - default to local property ID
                    _log.Error("Invalid garage access Property ID - setting to local Property ID. ", ex)
                End Try
            End If

            ' Zero means either no PropertyID was given or it was unusable. In both cases the
            ' request is sent for the property configured as api_propertyid.
            If iPropertyID = 0 Then
                ' Garage Access request for external property not given.  Default to local
                Dim apiPropId As Integer = CType(ConfigSystemItemsDAL.GetConfigByKey("api_propertyid", CType(0, String)).ConfigValue, Integer)
                iPropertyID = apiPropId
            End If

            If Request.Parameters.ContainsKey("DeviceID") Then
                ' This conversion is not guarded, so a non-integer DeviceID reaches the outer
                ' Catch and the whole call returns ResultError -1.
                iDeviceID = CType(Request.Parameters("DeviceID"), Integer)
            End If

            If Request.Parameters.ContainsKey("DirectionIn") Then
                Try
                    ' Only the text "true", in any letter case, sets the flag. Any other value
                    ' keeps False, and a value whose ToString throws is logged and also leaves
                    ' False.
                    If Request.Parameters("DirectionIn").ToString.ToUpper = "TRUE" Then
                        bIn = True
                    End If
                Catch ex As Exception
                    ' Do nothing, just set to False (same as default)
                    _log.Error("Error setting garage access direction. ", ex)
                End Try
            End If

            If Request.Parameters.ContainsKey("Commit") Then
                Try
                    If Request.Parameters("Commit").ToString.ToUpper = "TRUE" Then
                        bCommit = True
                    End If
                Catch ex As Exception
                    ' Do nothing, just set to False (same as default)
                    _log.Error("Error setting garage access commit flag. ", ex)
                End Try

            End If

            ' Parameters are parsed before validation, so a missing employee number is reported
            ' first even when the ticket number is missing too.
            If String.IsNullOrEmpty(sEmpNum) Then
                response.Parameters.Clear()
                response.Results = Nothing
                response.MethodProcessed = Request.Method
                response.Message = "Employee number not provided."
                response.ResultError = -2
                Return response
            End If

            If String.IsNullOrEmpty(sTicket) Then
                response.Parameters.Clear()
                response.Results = Nothing
                response.MethodProcessed = Request.Method
                response.Message = "Ticket number not provided."
                response.ResultError = -2
                Return response
            End If


            ' Created outside the inner Try so that its Finally always closes the client.
            Dim request_service_client = New RequestService.RequestServiceGatewayClient()
            Dim garred = New RequestService.GarageAccessRequest

            Try
                garred.EmployeeNumber = sEmpNum
                garred.TicketNumber = sTicket
                garred.DirectionIn = bIn
                garred.Commit = bCommit
                garred.PropertyId = iPropertyID
                garred.DeviceId = iDeviceID
                garred.ServiceCallerId = 300
                Dim _sasc As SimpleApiApplicationContext = SASC
                Dim liu As LoggedinUser = _sasc.CurrentUser
                garred.AuthenticationToken = liu.AuthenticationToken

                Dim garres As RequestService.GarageAccessResponse = request_service_client.GarageAccess(garred)

                If Not garres Is Nothing Then
                    ' On this path ResultError carries the service's MessageCode instead of this
                    ' class's 0/-1/-2 convention, and ResultsObject holds the service's IsSuccess
                    ' flag.
                    response.ResultsObject = garres.IsSuccess
                    response.Message = garres.BriefErrorMessage
                    response.MethodProcessed = Request.Method
                    response.ResultError = garres.MessageCode


                Else
                    ' A null service reply is treated as a failure with ResultError -1, not as an
                    ' exception.
                    response.ResultsObject = False
                    response.Message = "No response"
                    response.MethodProcessed = Request.Method
                    response.ResultError = -1

                End If

            Catch ex As Exception
                _log.Error("Error calling API garage access from request service. ", ex)
                response.Results = Nothing
                response.Parameters.Clear()
                response.MethodProcessed = Request.Method
                response.Message = String.Format("An error ocurred on method {0}, ParkingProcessor.", "GarageAccessAPI")
                response.ResultError = -1

            Finally
                CloseServiceClient(request_service_client)
            End Try

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ParkingProcessor.", "GarageAccessAPI"), ex)
            response.Results = Nothing
            response.Parameters.Clear()
            response.MethodProcessed = Request.Method
            response.Message = String.Format("An error ocurred on method {0}, ParkingProcessor.", "GarageAccessAPI")
            response.ResultError = -1

        End Try


        Return response

    End Function

#End Region



    ''' <summary>
    ''' Sends a request with no body using the given HTTP verb, with the arguments appended to the
    ''' URL as written. It returns the trimmed response body, or Nothing if no response object is
    ''' returned. Any exception, including a WebException from a non-success HTTP status, comes back
    ''' as "Error - " followed by the exception text, never as a thrown exception.
    ''' </summary>
    Private Function HttpPostNoContent(ByVal sMethod As String, _
                         ByVal url As String, _
                         ByVal args As String) As String
        ' The result of WebRequest.Create is used as an HttpWebRequest, which holds for http and
        ' https URLs. Creation happens before the Try, so a malformed URL throws to the caller
        ' instead of becoming an "Error - " string.
        Dim request As HttpWebRequest = WebRequest.Create(url & args)
        Dim results As String = ""
        Dim response As HttpWebResponse = Nothing

        Try

            request.Method = sMethod
            ' The timeout is in milliseconds, so 30000 lets the request wait up to 30 seconds.
            ' HTTP/1.0 without keep-alive means each call opens and then drops its own connection.
            request.Timeout = 30000
            request.UserAgent = "CVPS API"
            request.ProtocolVersion = HttpVersion.Version10
            request.KeepAlive = False

            'Get response  
            response = request.GetResponse()

            ' Check if response is nothing
            If response Is Nothing Then Return Nothing


            Dim receiveStream As Stream = response.GetResponseStream()
            Dim readStream As New StreamReader(receiveStream)

            'Read the response
            results = readStream.ReadToEnd.Trim()
            readStream.Close()
            receiveStream.Close()
            response.Close()
        Catch ex As Exception
            ' The caller detects failure by this "Error - " prefix, as SendFrequentParkerPoints
            ' does before checking for success.
            results = String.Format("Error - {0}", ex.ToString)
        Finally
            ' On the error path the explicit Close above was never reached, so the Finally
            ' releases the response there.
            If response IsNot Nothing Then response.Close()
            request = Nothing
        End Try

        'Return string of site response
        Return results
    End Function

    ''' <summary>
    ''' Shuts down a WCF client. Close on a faulted channel throws, so a faulted client is aborted
    ''' instead. Any exception from Close also falls back to Abort, so callers can use this in a
    ''' Finally block without the exception escaping.
    ''' </summary>
    Private Sub CloseServiceClient(ByVal client As System.ServiceModel.ICommunicationObject)
        If client Is Nothing Then Return
        Try
            If client.State = System.ServiceModel.CommunicationState.Faulted Then
                client.Abort()
            Else
                client.Close()
            End If
        Catch ex As Exception
            client.Abort()
        End Try
    End Sub


    ''' <summary>
    ''' Sends a ticket request link by SMS to the ticket's phone. The steps run in order: check the
    ''' ticketless config flag and URL, pick the property, log in to the user service, get a request
    ''' hash, build the link, then send it. Each service call depends on the one before it, because
    ''' the login token authorises both the hash request and the SMS. It returns True only when the
    ''' SMS service reports success. Failures set ErrorOut to a message for the user.
    ''' </summary>
    Public Function SendSMSTicketless(ByVal newTicket As ZenlaFen.CVPS_Objects.TicketInformation, Optional ByRef ErrorOut As String = "") As Boolean
        _log.Info(String.Format("Begin {0} - {1}.", MethodBase.GetCurrentMethod().ReflectedType.FullName, MethodBase.GetCurrentMethod().Name))
        Dim sc As New SmsServiceClient
        Dim smsRequest As New SmsService.SendSmsMessageRequest
        Dim smsResponse As New SmsService.SendSmsMessageResponse
        Dim ticketlessUrl As String
        Dim cdao As New ZenlaFen.CVPS_DAL.SystemHandler.ConfigSystemItemsDAL

        Dim rhreq As New RequestService.CreateRequestHashRequest
        Dim rhres As New RequestService.CreateRequestHashResponse

        Dim rsc As New RequestService.RequestServiceGatewayClient

        Dim usc As New UserService.UserServiceClient
        Dim lreq As New UserService.LoginRequest
        Dim lres As New UserService.LoginResponse

        Dim bSMSSent As Boolean = False

        Dim HashCode As String = String.Empty

        Dim mel As New ManagersLogEventDAL

        Try

            ' When the flag is missing, the default "false" applies and ticketless sending is
            ' disabled. Only "true", in any letter case, enables it.
            Dim allow_ticketless As String = cdao.GetConfigByKey("valetapp_allowticketless", "false").ConfigValue

            If allow_ticketless.ToLower.Equals("true") Then
                _log.Info("valetapp_allowticketless = true")

                ticketlessUrl = cdao.GetConfigByKey("vp_ticketless_url", String.Empty).ConfigValue
                _log.Info(String.Format("Original Ticketless URL: {0}", ticketlessUrl))

                ' Both the ticketless URL and the ticket's phone must be non-empty. If either is
                ' missing, the method falls to the "Ticketless URL is empty" message and returns
                ' False.
                If (Not String.IsNullOrEmpty(ticketlessUrl)) And (Not String.IsNullOrEmpty(newTicket.Phone)) Then

                    smsRequest.VirtualNumber = cdao.GetConfigByKey("smsrequests_VirtualNumber", String.Empty).ConfigValue
                    _log.Info(String.Format("{0}={1}", "smsrequests_VirtualNumber", smsRequest.VirtualNumber))

                    _log.Info(String.Format("Ticket.Phone : {0}", newTicket.Phone))
                    smsRequest.To = newTicket.Phone
                    ' Request hash request
                    rhreq.PhoneNumber = smsRequest.To

                    Try
                        'Default to 0 to verify error and stop process
                        rhreq.PropertyId = CType(cdao.GetConfigByKey("api_propertyid", "0").ConfigValue, Integer)
                    Catch ex As Exception
                        ErrorOut = "NO able to send the ticketless. Please ask the administrator."
                        _log.Info("Error converting api_propertyid to Integer.", ex)
                        ' Exit Function returns the Boolean default, False, and the Finally block
                        ' still closes all three service clients.
                        Exit Function
                    End Try

                    _log.Info(String.Format("{0}={1}", "rhreq.PropertyId", rhreq.PropertyId))

                    'If ticket came from an alternate property (split shift) we will
                    'need to use that property's API property ID
                    If newTicket.ParkingCustom IsNot Nothing AndAlso (Not String.IsNullOrEmpty(newTicket.ParkingCustom.CustomField9)) AndAlso newTicket.ParkingCustom.ExternalAPIPropertyID > 0 Then
                        ' For a ticket from an alternate property, CustomField9 holds the ticket
                        ' number there. The hash request keeps the local ticket and property as
                        ' the current ones and targets the external ticket and property.
                        rhreq.CurrentTicketNumber = newTicket.TicketNumber
                        rhreq.CurrentPropertyId = rhreq.PropertyId

                        rhreq.TicketNumber = newTicket.ParkingCustom.CustomField9
                        rhreq.PropertyId = newTicket.ParkingCustom.ExternalAPIPropertyID

                        Dim strCurrentProperty As String = GetAPIPropertyNameFromID(rhreq.CurrentPropertyId.Value)
                        Dim strExternalProperty As String = GetAPIPropertyNameFromID(rhreq.PropertyId)
                        _log.Info(String.Format("Current property name/propertyID - {0}/{1} - External property name/propertyID - {2}/{3}",
                                                strCurrentProperty, rhreq.CurrentPropertyId.ToString, strExternalProperty, rhreq.PropertyId.ToString))
                        ' The link is moved to the external property by replacing the local
                        ' property name with the external one inside the URL. For example, a URL
                        ' path containing "SiteA" becomes "SiteB". Replace is case-sensitive here,
                        ' and a URL that does not contain the local name is left unchanged.
                        ticketlessUrl = Replace(ticketlessUrl, strCurrentProperty, strExternalProperty)
                    Else
                        ' Without a usable alternate property, the hash targets this ticket at the
                        ' configured API property.
                        rhreq.TicketNumber = newTicket.TicketNumber

                        _log.Info(String.Format("{0}={1}", "rhreq.TicketNumber", rhreq.TicketNumber))
                    End If

                    ' API login
                    lreq.PropertyId = rhreq.PropertyId
                    ' Login uses rhreq.PropertyId, so after a split-shift switch the session is
                    ' opened on the external property, with the same credentials for both cases.
                    lreq.Username = cdao.GetConfigByKey("api_username_ticketless", "").ConfigValue
                    _log.Info(String.Format("{0}={1}", "api_username_ticketless", lreq.Username))
                    lreq.Password = cdao.GetConfigByKey("api_password_ticketless", "").ConfigValue
                    lreq.ModuleId = 8

                    Try
                        _log.Info("Login..")
                        lres = usc.Login(lreq)
                        If Not lres Is Nothing Then
                            _log.Info("Not lres Is Nothing ...")
                            If lres.IsSuccess Then
                                _log.Info("lres.IsSuccess ...")
                                ' The login token authorises both the hash request here and the
                                ' SMS request below, so both run under the same session.
                                rhreq.AuthenticationToken = lres.AuthenticationToken
                                _log.Info("CreateRequestHash...")
                                rhres = rsc.CreateRequestHash(rhreq)

                                If Not rhres Is Nothing Then
                                    _log.Info("Not rhres Is Nothing ...")
                                    If rhres.IsSuccess Then
                                        _log.Info("rhres.IsSuccess ...")
                                        _log.Info(String.Format("{0}={1}", "HashCode", rhres.response.HashValue))

                                        HashCode = rhres.response.HashValue

                                        ' The hash is appended as the first query argument, so the
                                        ' configured URL is expected to carry no query string of
                                        ' its own.
                                        ticketlessUrl = ticketlessUrl & String.Format("?Hash={0}", HashCode)
                                        _log.Info(String.Format("{0}={1}", "ticketlessurl", ticketlessUrl))

                                        smsRequest.Body = "Please use the following link to request your ticket : " & ticketlessUrl
                                        _log.Info(String.Format("{0}={1}", "msr.Body", smsRequest.Body))

                                        _log.Info("Calling msc.SendSmsMessage(msr)...")
                                        smsRequest.AuthenticationToken = lres.AuthenticationToken
                                        ' The SMS is sent under the same property used for login
                                        ' and hashing, which is the external property in the
                                        ' split-shift case.
                                        smsRequest.PropertyId = rhreq.PropertyId
                                        smsResponse = sc.SendSmsMessage(smsRequest)

                                        If Not smsResponse Is Nothing Then
                                            If Not smsResponse.IsSuccess Then
                                                _log.Info("msres.IsSuccess = False")
                                                _log.Info(String.Format("{0}={1}", "msres.ErrorMessage", smsResponse.ErrorMessage))
                                                ErrorOut = "NO able to send the ticketless. Please ask the administrator."

                                                bSMSSent = False

                                            Else
                                                _log.Info("msres.IsSuccess = True")
                                                ' The manager event is written only after a
                                                ' confirmed send, recording the greeter and the
                                                ' local ticket number.
                                                mel.AddManagersEventLog(22,
                                                                newTicket.GreeterEmployeeID,
                                                                 newTicket.TicketNumber, "TicketLessSent.")
                                                bSMSSent = True
                                            End If
                                        Else
                                            ErrorOut = "NO able to send the ticketless. Please ask the administrator."
                                            _log.Info("msres Is Nothing")
                                        End If
                                    Else
                                        ' When hash creation reports failure, only the service's
                                        ' message is logged and ErrorOut keeps whatever value the
                                        ' caller passed in.
                                        _log.Info("rhres.IsSuccess = False")
                                        _log.Info(String.Format("{0}={1}", "rhres.ErrorMessage", rhres.ErrorMessage))
                                    End If
                                Else
                                    _log.Info("rhres Is Nothing. Not able to GetHashCode.")
                                    ErrorOut = "NO able to send the ticketless. Please ask the administrator."
                                End If
                            Else
                                _log.Info("lres.IsSuccess = False")
                                _log.Info(String.Format("{0}={1}", "lres.ErrorMessage", lres.ErrorMessage))
                                ErrorOut = "NO able to send the ticketless. Please ask the administrator."
                            End If
                        Else
                            _log.Info("lres Is Nothing. Not able to GetHashCode.")
                            ErrorOut = "NO able to send the ticketless. Please ask the administrator."
                        End If

                    Catch ex As Exception
                        ' Covers exceptions from login, hash creation, the SMS call and the event
                        ' log write. bSMSSent stays False, unless the exception came from the
                        ' event log write after bSMSSent was set True.
                        _log.Info("Not able to GetHashCode.", ex)
                        ErrorOut = "NO able to send the ticketless. Please ask the administrator."
                    End Try

                Else
                    ErrorOut = "Ticketless URL is empty"
                    _log.Info("vp_ticketless_url or phone  are empty.")
                End If
            Else
                ErrorOut = "Ticketless is disabled"
                _log.Info("valetapp_allowticketless is false.")
            End If

        Catch ex As Exception
            ' Reached mainly by config lookups that throw before the service calls. As with every
            ' other failure path, the method returns False.
            _log.Error("An error ocurred sending the sms for ValetPlease.", ex)
            ErrorOut = "NO able to send the ticketless. Please ask the administrator."
        Finally
            ' Each client goes through CloseServiceClient, so a faulted channel from a failed call
            ' is aborted rather than closed.
            CloseServiceClient(sc)
            CloseServiceClient(rsc)
            CloseServiceClient(usc)
            sc = Nothing
            smsRequest = Nothing
            smsResponse = Nothing

            cdao = Nothing

            rhreq = Nothing

            rsc = Nothing

            usc = Nothing
            lreq = Nothing
            lres = Nothing

            mel = Nothing
        End Try

        Return bSMSSent
    End Function

End Class

' Sends SMS messages through a remote SMS service, publishes printer-paper events, stores cash
' machine activity and reads access groups, all as members of RequestProcessor. Both SMS senders
' follow the same chain: read configuration items, log in to the user service with the ticketless
' credentials to get a token, then pass that token and a property ID to the SMS service. The
' expired-ticket sender also asks the request service for a hash and builds a ticketless link from
' it. The remaining handlers take their inputs from a CVPSRequest's Parameters dictionary. They
' return a CVPSResponse whose ResultError is 0 on success, -2 for bad input and -1 after a caught
' exception; AddCashMachineActivity rethrows instead.
Imports ZenlaFen.CVPS_DAL
Imports ZenlaFen.CVPS_Objects
Imports ZenlaFen.WELMEZA.ValidCardService
Imports CommonUtilities
Imports CommonUtilities.SerializationHelper
Imports ZenlaFen.WELMEZA.OperatorsService
Imports ZenlaFen.WELMEZA.EmailService
Imports ZenlaFen.WELMEZA.UserService
Imports ZenlaFen.CVPS_DAL.SecurityHandler
Imports ZenlaFen.CVPS_DAL.ParkingHandler
Imports ZenlaFen.WELMEZA.AccessGroupService
Imports ZenlaFen.WELMEZA.ParkingService
Imports ZenlaFen.WELMEZA.ParkingRatesService
Imports ZenlaFen.WELMEZA.RequestService
Imports ZenlaFen.CVPS_DAL.LogHandler
Imports System.Data.SqlClient
Imports ZenlaFen.WELMEZA.ParkingManagerService
Imports ZenlaFen.WELMEZA.TenantsService
Imports ZenlaFen.WELMEZA.SmsService
Imports ZenlaFen.WELMEZA.EventHandlingService
Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports CvpsServices
Imports ZenlaFen.CVPS_Objects.eQue
Imports System.Web.Script.Serialization
Imports CommonUtilities.ServicesAPICallsUtils
Imports EvvoTia
Imports System.Net.Json
Imports CommonUtilities.ServicesUtils

Partial Public Class RequestProcessor

    ''' <summary>
    ''' Texts the driver a link to the ticketless page for newTicket. The steps must run in this
    ''' order: read the URL, normalize the phone, choose the property, log in for that property,
    ''' create the hash, fill the template, send, then log the event. ErrorOut receives a
    ''' user-facing message on most failures. conn is passed to every config read and to the event
    ''' log call, so they can share the caller's connection. success becomes True only when the SMS
    ''' service returns a response object; every other path returns False.
    ''' </summary>
    Public Function SendSMSExpiredTicket(ByVal newTicket As TicketInformation,
                                         Optional ByVal Phone As String = "",
                                         Optional ByRef ErrorOut As String = "",
                                         Optional ByRef conn As SqlConnection = Nothing) As Boolean

        _log.Info($"Begin {System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName} - {System.Reflection.MethodBase.GetCurrentMethod().Name}.")

        ' Each call creates its own service clients and request objects. The Finally block closes
        ' all three clients on every exit path, including the early Exit Function below.
        Dim msc As New SmsService.SmsServiceClient
        Dim msreq As New SmsService.SendSmsMessageRequest()
        Dim msres As New SmsService.SendSmsMessageResponse()

        Dim csidal As New CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
        Dim rhreq As New RequestService.CreateRequestHashRequest
        Dim rhres As New RequestService.CreateRequestHashResponse
        Dim rq As New RequestService.RequestServiceGatewayClient
        Dim msc2 As New UserService.UserServiceClient
        Dim lreq As New UserService.LoginRequest()
        Dim lres As New UserService.LoginResponse()

        Dim success As Boolean = False
        Dim Hash As String = String.Empty

        Dim subject As String
        Dim emailBody As String
        Dim ticketlessurl As String

        ' Used only after the SMS service reports success, to record a TicketLessSent managers
        ' event.
        Dim mel As New ManagersLogEventDAL
        Try
            ' read message template from DB
            ticketlessurl = csidal.GetConfigByKey("vp_ticketless_url", String.Empty, -1, conn, "").ConfigValue
            _log.Info($"Ticketless URL: {ticketlessurl}")
            ' Both a configured ticketless URL and at least one phone number are required. VB's
            ' And/Or evaluate both sides, but String.IsNullOrEmpty accepts Nothing, so a ticket
            ' with no phone does not throw here.
            If (Not String.IsNullOrEmpty(ticketlessurl) And
                (Not String.IsNullOrEmpty(newTicket.Phone) Or Not String.IsNullOrEmpty(Phone))) Then
                ' The sending number comes from the smsrequests_VirtualNumber config item, read
                ' over the same conn.
                msreq.VirtualNumber = csidal.GetConfigByKey("smsrequests_VirtualNumber", String.Empty, -1, conn, "").ConfigValue
                _log.Info($"smsrequests_VirtualNumber={msreq.VirtualNumber}")

                ' Use the phone number from Ticket parameter.
                If (String.IsNullOrEmpty(newTicket.Phone)) Then
                    If (Phone.First.Equals("1"c)) Then
                        msreq.To = Phone
                    Else
                        msreq.To = "1" & Phone
                    End If
                    _log.Info($"Driver Phone : {msreq.To}")
                Else
                    If (newTicket.Phone.First.Equals("1"c)) Then
                        msreq.To = newTicket.Phone
                    Else
                        msreq.To = "1" & newTicket.Phone
                    End If
                    _log.Info($"Ticket.Phone : {msreq.To}")
                End If

                ' The hash request carries the same normalized number that the SMS is sent to.
                rhreq.PhoneNumber = msreq.To
                Try
                    ' api_propertyid must convert to Integer, with "0" as the default. If the
                    ' value is not numeric, CInt throws and the handler below sets ErrorOut. Exit
                    ' Function still runs Finally and returns False, because the function's own
                    ' return variable was never assigned.
                    rhreq.PropertyId = CInt(csidal.GetConfigByKey("api_propertyid", "0", -1, conn, "").ConfigValue)
                Catch ex As Exception
                    ErrorOut = "NO able to send the ticketless. Please ask the administrator."
                    _log.Info($"Error converting api_propertyid to Integer.", ex)
                    Exit Function
                End Try
                _log.Info($"rhreq.PropertyId={rhreq.PropertyId}")

                ' Cross-property case: when ParkingCustom has CustomField9 and a positive
                ' ExternalAPIPropertyID, the hash is requested for that external ticket number and
                ' property. The local ticket and the configured property move into the Current*
                ' fields. Otherwise the local ticket number is used with the configured property.
                If (newTicket.ParkingCustom IsNot Nothing AndAlso
                    Not String.IsNullOrEmpty(newTicket.ParkingCustom.CustomField9) AndAlso
                    newTicket.ParkingCustom.ExternalAPIPropertyID > 0) Then
                    Dim currentPropertyName As String
                    Dim externalPropertyName As String

                    rhreq.CurrentTicketNumber = newTicket.TicketNumber
                    rhreq.CurrentPropertyId = rhreq.PropertyId
                    rhreq.TicketNumber = newTicket.ParkingCustom.CustomField9
                    rhreq.PropertyId = newTicket.ParkingCustom.ExternalAPIPropertyID

                    ' CurrentPropertyId is read through .Value; it was assigned just above, so it
                    ' holds a value.
                    currentPropertyName = GetAPIPropertyNameFromID(rhreq.CurrentPropertyId.Value)
                    externalPropertyName = GetAPIPropertyNameFromID(rhreq.PropertyId)

                    _log.Info($"Current property name/propertyID - {currentPropertyName}/{rhreq.CurrentPropertyId.ToString} - External property name/propertyID - {externalPropertyName}/{rhreq.PropertyId.ToString}")
                    ' VB Replace swaps every occurrence of the local property name in the URL for
                    ' the external one. For example, a URL segment "Alpha", with current name
                    ' "Alpha" and external name "Beta", becomes "Beta". If the current name does
                    ' not appear, the URL stays unchanged.
                    ticketlessurl = Replace(ticketlessurl, currentPropertyName, externalPropertyName)
                Else
                    rhreq.TicketNumber = newTicket.TicketNumber
                    _log.Info($"rhreq.TicketNumber={rhreq.TicketNumber}")
                End If


                ' Login uses rhreq.PropertyId as it stands after the branch above. In the
                ' cross-property case, the token is therefore obtained for the external property,
                ' and the SMS is later sent under that same property.
                lreq.PropertyId = rhreq.PropertyId
                lreq.Username = csidal.GetConfigByKey("api_username_ticketless", "", -1, conn, "").ConfigValue
                _log.Info($"api_username_ticketless={lreq.Username}")
                lreq.Password = csidal.GetConfigByKey("api_password_ticketless", "", -1, conn, "").ConfigValue
                lreq.ModuleId = 8
                ' This handler catches exceptions from the login, hash, template and send calls
                ' and sets ErrorOut. Failures earlier, such as config reads, fall to the outer
                ' handler, which only logs them.
                Try
                    _log.Info("Login..")
                    lres = msc2.Login(lreq)
                    If (lres IsNot Nothing) Then
                        _log.Info("Not lres Is Nothing ...")
                        If (lres.IsSuccess) Then
                            _log.Info("lres.IsSuccess ...")
                            ' One login token authorizes both the hash request and the SMS send.
                            rhreq.AuthenticationToken = lres.AuthenticationToken

                            _log.Info("CreateRequestHash...")
                            rhres = rq.CreateRequestHash(rhreq)
                            If (rhres IsNot Nothing) Then
                                _log.Info("Not rhres Is Nothing ...")
                                If (rhres.IsSuccess) Then
                                    _log.Info("rhres.IsSuccess ...")
                                    _log.Info($"HashCode={rhres.response.HashValue}")
                                    Hash = rhres.response.HashValue
                                    ' The hash is appended as a Hash query parameter, so a URL U
                                    ' becomes U?Hash=H.
                                    ticketlessurl = ticketlessurl & $"?Hash={Hash}"
                                    _log.Info($"{NameOf(ticketlessurl)}={ticketlessurl}")

                                    '17321
                                    msreq.Body = csidal.GetConfigByKey("smsAlert_ExpirationMessage", "", -1, conn, "").ConfigValue
                                    ' The smsAlert_ExpirationMessage template has every
                                    ' [TicketNumber] replaced with the local ticket number and
                                    ' every [Link] replaced with the finished URL. In the
                                    ' cross-property case, the ticket number shown is the local
                                    ' one, not the external one the hash was made for. A template
                                    ' without these placeholders is sent as it is.
                                    msreq.Body = msreq.Body.Replace("[TicketNumber]", newTicket.TicketNumber)
                                    msreq.Body = msreq.Body.Replace("[Link]", ticketlessurl)
                                    'End 17321
                                    _log.Info($"msr.Body={msreq.Body}")


                                    _log.Info("Calling msc.SendSmsMessage(msr)...")
                                    ' The SMS goes out under the same token and property ID used
                                    ' for the hash.
                                    msreq.AuthenticationToken = lres.AuthenticationToken
                                    msreq.PropertyId = rhreq.PropertyId

                                    msres = msc.SendSmsMessage(msreq)
                                    If (msres IsNot Nothing) Then
                                        ' Any non-null response sets success to True. Only a
                                        ' response with IsSuccess writes the managers event.
                                        If Not msres.IsSuccess Then
                                            _log.Info("msres.IsSuccess = False")
                                            _log.Info($"msres.ErrorMessage={msres.ErrorMessage}")
                                            ErrorOut = "NO able to send the ticketless. Please ask the administrator."
                                            success = True
                                        Else
                                            _log.Info("msres.IsSuccess = True")
                                            ' The TicketLessSent event is attributed to the
                                            ' ticket's greeter employee and written over conn.
                                            mel.AddManagersEventLog(ManagersLogEventDAL.SystemEventCatalog.TicketLessSent,
                                                                    newTicket.GreeterEmployeeID,
                                                                    newTicket.TicketNumber, "TicketLessSent." _
                                                                    , conn)
                                            success = True
                                        End If
                                    Else
                                        ErrorOut = "NO able to send the ticketless. Please ask the administrator."
                                        _log.Info("msres Is Nothing")
                                    End If
                                Else
                                    _log.Info("rhres.IsSuccess = False")
                                    _log.Info($"rhres.ErrorMessage={rhres.ErrorMessage}")
                                End If
                            Else
                                _log.Info("rhres Is Nothing. Not able to GetHashCode.")
                                ErrorOut = "NO able to send the ticketless. Please ask the administrator."
                            End If
                        Else
                            _log.Info("lres.IsSuccess = False")
                            _log.Info($"lres.ErrorMessage={lres.ErrorMessage}")
                            ErrorOut = "NO able to send the ticketless. Please ask the administrator."
                        End If
                    Else
                        _log.Info("lres Is Nothing. Not able to GetHashCode.")
                        ErrorOut = "NO able to send the ticketless. Please ask the administrator."
                    End If
                Catch ex As Exception
                    _log.Info("Not able to GetHashCode.", ex)
                    ErrorOut = "NO able to send the ticketless. Please ask the administrator."
                End Try
            Else
                ErrorOut = "Ticketless URL is empty"
                _log.Info("vp_ticketless_url or phone  are empty.")
            End If
        Catch ex As Exception
            ' Logs only; ErrorOut keeps whatever value it had when the exception was raised.
            _log.Error("An error ocurred sending the sms for ValetPlease.", ex)
        Finally
            ' Runs on every exit, including Exit Function, so no service client is left open.
            CloseServiceClient(msc)
            CloseServiceClient(rq)
            CloseServiceClient(msc2)
            msc = Nothing
            msreq = Nothing
            msres = Nothing
            csidal = Nothing
            rhreq = Nothing
            rq = Nothing
            msc2 = Nothing
            lreq = Nothing
            lres = Nothing
            mel = Nothing
        End Try

        Return success
    End Function


    ''' <summary>
    ''' Sends the given Message as-is to NumbersCVS. It uses the same config items and login as
    ''' SendSMSExpiredTicket but skips the hash step and the template. Config reads and the event
    ''' log receive Nothing as the connection. When the SMS service reports success, an SMSOverdue
    ''' event is recorded for EmployeeID and TicketNumber. success becomes True only when a response
    ''' object comes back.
    ''' </summary>
    Public Function SendSMS(ByVal Message As String, ByVal NumbersCVS As String, ByVal EmployeeID As Integer, ByVal TicketNumber As String, Optional ByRef ErrorOut As String = "") As Boolean

        _log.Info($"Begin {System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName} - {System.Reflection.MethodBase.GetCurrentMethod().Name}.")

        Dim msc As New SmsService.SmsServiceClient
        Dim msreq As New SmsService.SendSmsMessageRequest()
        Dim msres As New SmsService.SendSmsMessageResponse()

        Dim csidal As New CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
        Dim rhreq As New RequestService.CreateRequestHashRequest
        Dim rhres As New RequestService.CreateRequestHashResponse
        Dim rq As New RequestService.RequestServiceGatewayClient
        Dim msc2 As New UserService.UserServiceClient
        Dim lreq As New UserService.LoginRequest()
        Dim lres As New UserService.LoginResponse()

        Dim success As Boolean = False
        Dim Hash As String = String.Empty

        Dim ticketlessurl As String

        Dim mel As New ManagersLogEventDAL
        Try

            msreq.VirtualNumber = csidal.GetConfigByKey("smsrequests_VirtualNumber", String.Empty, -1, Nothing, "").ConfigValue
            _log.Info($"smsrequests_VirtualNumber={msreq.VirtualNumber}")

            ' Normalized the same way as in SendSMSExpiredTicket: "5551234567" becomes
            ' "15551234567". If NumbersCVS is Nothing, StartsWith throws and the outer handler
            ' logs it; the method then returns False without setting ErrorOut.
            If Not NumbersCVS.StartsWith("1") Then
                msreq.To = "1" & NumbersCVS
            Else
                msreq.To = NumbersCVS
            End If


            rhreq.PhoneNumber = msreq.To
            Try
                ' As in SendSMSExpiredTicket, a non-numeric api_propertyid sets ErrorOut and
                ' leaves through Exit Function, which returns False after Finally runs.
                rhreq.PropertyId = CInt(csidal.GetConfigByKey("api_propertyid", "0", -1, Nothing, "").ConfigValue)
            Catch ex As Exception
                ErrorOut = "NO able to send the ticketless. Please ask the administrator."
                _log.Info($"Error converting api_propertyid to Integer.", ex)
                Exit Function
            End Try


            _log.Info($"rhreq.PropertyId={rhreq.PropertyId}")

            rhreq.TicketNumber = NumbersCVS
            _log.Info($"rhreq.TicketNumber={rhreq.TicketNumber}")

            ' The configured property ID held in rhreq is reused for both the login and the SMS
            ' request.
            lreq.PropertyId = rhreq.PropertyId
            lreq.Username = csidal.GetConfigByKey("api_username_ticketless", "", -1, Nothing, "").ConfigValue
            _log.Info($"api_username_ticketless={lreq.Username}")

            lreq.Password = csidal.GetConfigByKey("api_password_ticketless", "", -1, Nothing, "").ConfigValue
            lreq.ModuleId = 8
            Try
                _log.Info("Login..")
                lres = msc2.Login(lreq)
                If (lres IsNot Nothing) Then
                    _log.Info("Not lres Is Nothing ...")
                    If (lres.IsSuccess) Then
                        _log.Info("lres.IsSuccess ...")
                        rhreq.AuthenticationToken = lres.AuthenticationToken

                        ' No placeholder substitution happens here; the caller supplies the final
                        ' text.
                        msreq.Body = Message
                        _log.Info($"msr.Body={msreq.Body}")
                        _log.Info("Calling msc.SendSmsMessage(msr)...")
                        msreq.AuthenticationToken = lres.AuthenticationToken
                        msreq.PropertyId = rhreq.PropertyId

                        msres = msc.SendSmsMessage(msreq)
                        If (msres IsNot Nothing) Then
                            ' As in SendSMSExpiredTicket, any non-null response sets success to
                            ' True. Only a successful send records the SMSOverdue event.
                            If Not msres.IsSuccess Then
                                _log.Info("msres.IsSuccess = False")
                                _log.Info($"msres.ErrorMessage={msres.ErrorMessage}")
                                ErrorOut = "NO able to send the sms. Please ask the administrator."
                                success = True
                            Else
                                _log.Info("msres.IsSuccess = True")
                                mel.AddManagersEventLog(ManagersLogEventDAL.SystemEventCatalog.SMSOverdue, EmployeeID, TicketNumber, "SMSOverdue.", Nothing)
                                success = True
                            End If
                        Else
                            ErrorOut = "NO able to send the sms. Please ask the administrator."
                            _log.Info("msres Is Nothing")
                        End If
                    Else
                        _log.Info("lres.IsSuccess = False")
                        _log.Info($"lres.ErrorMessage={lres.ErrorMessage}")
                        ErrorOut = "NO able to send the sms. Please ask the administrator."
                    End If
                Else
                    _log.Info("lres Is Nothing. Not able to GetHashCode.")
                    ErrorOut = "NO able to send the sms. Please ask the administrator."
                End If
            Catch ex As Exception
                _log.Info("Not able to GetHashCode.", ex)
                ErrorOut = "NO able to send the sms. Please ask the administrator."
            End Try
        Catch ex As Exception
            _log.Error("An error ocurred sending the sms for ValetPlease.", ex)
        Finally
            ' Every exit path closes the three service clients, including the Exit Function above.
            CloseServiceClient(msc)
            CloseServiceClient(rq)
            CloseServiceClient(msc2)
            msc = Nothing
            msreq = Nothing
            msres = Nothing
            csidal = Nothing
            rhreq = Nothing
            rhres = Nothing
            rq = Nothing
            msc2 = Nothing
            lreq = Nothing
            lres = Nothing
            mel = Nothing
        End Try

        Return success
    End Function

    ''' <summary>
    ''' Stores the CashMachineActivity parameter through the DAL and returns the DAL's result in
    ''' ResultsObject, with ResultError 0. If the parameter is absent, a default-constructed
    ''' CashMachineActivity is passed instead. Unlike the other handlers, exceptions are logged and
    ''' then rethrown, so the caller receives them rather than a response with ResultError -1.
    ''' </summary>
    Private Function AddCashMachineActivity(ByVal Request As CVPSRequest) As CVPSResponse
        Dim rp As New CVPSResponse
        Dim cmadal As New CashMachineActivityDAL
        Dim cma As New CashMachineActivity

        Dim errorcode As Integer = 0
        Dim errordesc As String = String.Empty

        Dim csidal As New CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
        Dim emailBody As String = ""
        Dim sendmail As Boolean = False

        Try
            If Request.Parameters.ContainsKey("Action") Then
                Dim action As Integer = CType(Request.Parameters("Action"), Integer)
            End If


            If Request.Parameters.ContainsKey("CashMachineActivity") Then
                cma = CType(Request.Parameters("CashMachineActivity"), CashMachineActivity)

            End If

            rp.ResultsObject = cmadal.AddCashMachineActivity(cma, Nothing)
            rp.MethodProcessed = Request.Method
            rp.Message = String.Empty
            rp.ResultError = 0

            If errorcode <> 0 Then
                rp.ResultError = errorcode
            End If
        Catch ex As Exception
            _log.Error($"An error ocurred on method {NameOf(AddCashMachineActivity)}, RatesProcessor.", ex)
            Throw ex
        End Try


        Return rp
    End Function


    ''' <summary>
    ''' Checks four parameters in this order: AlertType, APIPropertyID, APIDeviceID, DeviceName. The
    ''' first one that is missing, empty or zero returns ResultError -2 with a message naming it.
    ''' After that, a paper event is published to the event-handling service. A non-numeric ID makes
    ''' CInt throw, and the handler returns ResultError -1.
    ''' </summary>
    Private Function SendPaperAlert(ByVal Request As CVPSRequest) As CVPSResponse

        Dim rp As New CVPSResponse
        Dim AlertType As String = ""
        Dim APIPropertyID As Integer = 0
        Dim APIDeviceID As Integer = 0
        Dim DeviceName As String = ""

        Try
            If (Request.Parameters.ContainsKey("AlertType")) Then
                AlertType = CStr(Request.Parameters("AlertType"))
            End If

            If (String.IsNullOrEmpty(AlertType)) Then
                rp.Parameters.Clear()
                rp.Results = Nothing
                rp.MethodProcessed = Request.Method
                rp.Message = "AlertType is not valid."
                rp.ResultError = -2
                Return rp
            End If

            _log.Info($"Publish - sending paper {AlertType} alert")
            ' send paper missing alert

            If (Request.Parameters.ContainsKey("APIPropertyID")) Then
                APIPropertyID = CInt(Request.Parameters("APIPropertyID"))
            End If

            ' A missing APIPropertyID stays 0, so it is rejected the same way as an explicit 0.
            If (APIPropertyID = 0) Then
                rp.Parameters.Clear()
                rp.Results = Nothing
                rp.MethodProcessed = Request.Method
                rp.Message = "APIPropertyID is not valid."
                rp.ResultError = -2
                Return rp
            End If

            If (Request.Parameters.ContainsKey("APIDeviceID")) Then
                APIDeviceID = CInt(Request.Parameters("APIDeviceID"))
            End If

            If (APIDeviceID = 0) Then
                rp.Parameters.Clear()
                rp.Results = Nothing
                rp.MethodProcessed = Request.Method
                rp.Message = "APIDeviceID is not valid."
                rp.ResultError = -2
                Return rp
            End If

            If (Request.Parameters.ContainsKey("DeviceName")) Then
                DeviceName = CStr(Request.Parameters("DeviceName"))
            End If

            If (String.IsNullOrEmpty(DeviceName)) Then
                rp.Parameters.Clear()
                rp.Results = Nothing
                rp.MethodProcessed = Request.Method
                rp.Message = "DeviceName is not valid."
                rp.ResultError = -2
                Return rp
            End If

            Dim EventHandlingService As New EventHandlingServiceClient()
            Dim PublishRequest As New PublishRequest()
            Dim PublishResponse As New PublishResponse()
            Dim EventData As EventData
            Dim EventDatas As List(Of EventData)

            ' add authentication token to request 
            PublishRequest.AuthenticationToken = SASC.CurrentUser.AuthenticationToken
            ' The request is authenticated with the current user's token, set just above, and
            ' addressed to the validated property.
            PublishRequest.ServiceCallerId = 8
            PublishRequest.PropertyId = APIPropertyID


            PublishRequest.Event = New EventDefinition()
            ' "LOW" and "OUT" map to the two event names. Any other non-empty AlertType passes
            ' validation but leaves Event.Name unassigned.
            Select Case AlertType
                Case "LOW"
                    PublishRequest.Event.Name = "Printer Paper Is Low"
                Case "OUT"
                    PublishRequest.Event.Name = "Printer Paper Is Out"
            End Select
            PublishRequest.Event.ModuleId = 8

            ' The event carries two name/value pairs: DeviceId as text (42 becomes "42") and
            ' DeviceName.
            EventDatas = New List(Of EventData)
            EventData = New EventData()
            EventData.Name = "DeviceId"
            EventData.Value = CStr(APIDeviceID)
            EventDatas.Add(EventData)

            EventData = New EventData()
            EventData.Name = "DeviceName"
            EventData.Value = DeviceName
            EventDatas.Add(EventData)

            PublishRequest.EventData = EventDatas.ToArray

            PublishResponse = EventHandlingService.Publish(PublishRequest)

            ' The publish outcome is only logged; it does not change rp in either case.
            If (PublishResponse IsNot Nothing) Then
                If (PublishResponse.IsSuccess) Then
                    _log.Info($"Publish successful - paper alert sent")
                Else
                    _log.Info($"Publish unsuccessful - paper alert not sent - {PublishResponse.ErrorMessage}")
                End If

            Else
                _log.Info("Publish response is nothing")
            End If

        Catch ex As Exception
            _log.Error("Error sending paper alert. ", ex)
            rp.Results = Nothing
            rp.Parameters.Clear()
            rp.MethodProcessed = Request.Method
            rp.Message = $"An error ocurred on method {NameOf(SendPaperAlert)}, ParkingProcessor."
            rp.ResultError = -1
        End Try

        Return rp

    End Function


    ''' <summary>
    ''' Returns access groups from the DAL, called with -1 and an empty string instead of a specific
    ''' ID. The UseWCFCommunication setting, False by default, chooses the shape of the result. True
    ''' puts the serialized List(Of AccessGroup) in Results; False puts the list object in
    ''' ResultsObject. Callers must read the property that matches the setting.
    ''' </summary>
    Private Function RetrieveAccessGroups(ByVal Request As CVPSRequest) As CVPSResponse

        Dim rp As New CVPSResponse
        Dim acgdal As New AccessGroupDAL

        Try

            If CommonUtilities.ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                rp.Results = SerializationHelpers.Serialize(Of List(Of CVPS_Objects.AccessGroup))(acgdal.RetrieveAccessGroups(-1, "", Nothing))
            Else
                rp.ResultsObject = acgdal.RetrieveAccessGroups(-1, "", Nothing)
            End If


            rp.MethodProcessed = Request.Method
            rp.Message = ""
            rp.ResultError = 0

        Catch ex As Exception
            _log.Error($"An error ocurred on method {NameOf(RetrieveAccessGroups)}, ParkingProcessor.", ex)
            rp.Results = Nothing
            rp.Parameters.Clear()
            rp.MethodProcessed = Request.Method
            rp.Message = $"An error ocurred on method {NameOf(RetrieveAccessGroups)}, ParkingProcessor."
            rp.ResultError = -1
        End Try

        Return rp

    End Function

    ''' <summary>
    ''' Same as RetrieveAccessGroups, but for the single ID given in AccessGroupID. A missing, zero
    ''' or negative ID returns ResultError -2 before the DAL is called. A non-numeric value makes
    ''' CInt throw, which is caught and returned as -1. The result is still a list even for one ID.
    ''' </summary>
    Private Function RetrieveAccessGroup(ByVal Request As CVPSRequest) As CVPSResponse

        Dim AccessGroupID As Integer = 0

        Dim rp As New CVPSResponse
        Dim acgdal As New AccessGroupDAL

        Try
            If (Request.Parameters.ContainsKey("AccessGroupID")) Then
                AccessGroupID = CInt(Request.Parameters("AccessGroupID"))
            End If

            If (AccessGroupID <= 0) Then
                rp.Results = Nothing
                rp.MethodProcessed = Request.Method
                rp.Message = "No access group ID supplied."
                rp.ResultError = -2
                Return rp
            End If

            ' The same UseWCFCommunication switch as in RetrieveAccessGroups decides between
            ' Results and ResultsObject.
            If CommonUtilities.ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                rp.Results = SerializationHelpers.Serialize(Of List(Of CVPS_Objects.AccessGroup))(acgdal.RetrieveAccessGroups(AccessGroupID, "", Nothing))
            Else
                rp.ResultsObject = acgdal.RetrieveAccessGroups(AccessGroupID, "", Nothing)
            End If


            rp.MethodProcessed = Request.Method
            rp.Message = ""
            rp.ResultError = 0

        Catch ex As Exception
            _log.Error($"An error ocurred on method {NameOf(RetrieveAccessGroup)}, ParkingProcessor.", ex)
            rp.Results = Nothing
            rp.Parameters.Clear()
            rp.MethodProcessed = Request.Method
            rp.Message = $"An error ocurred on method {NameOf(RetrieveAccessGroup)}, ParkingProcessor."
            rp.ResultError = -1
        End Try

        Return rp

    End Function

End Class

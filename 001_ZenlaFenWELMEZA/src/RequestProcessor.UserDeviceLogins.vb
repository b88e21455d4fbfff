' Partial class members that turn a parameter-dictionary request into a response for user
' maintenance, login/logout records, device lookup by a MACs string and ticket TransID lookup,
' plus public helpers that send an SMS survey request, a password-reset e-mail and SMS messages
' through service clients. Each request handler reads optional keys from Request.Parameters, calls
' one DAL method and fills MethodProcessed, Message and ResultError, using 0 for success, -2 for a
' missing required input and -1 for a caught exception. Several handlers check the
' UseWCFCommunication setting on every call to choose between a serialized Results string and a
' raw ResultsObject. The messaging helpers read their switches from configuration, take an
' authentication token from SASC.CurrentUser and close their service client in a Finally block.
Imports CommonUtilities
Imports CommonUtilities.Enums

Partial Public Class RequestProcessor

#Region "Private Members"

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Missing keys leave the defaults declared below: action 0, a new User, update-password flag 0
    ''' and empty dictionaries, so the DAL always receives non-Nothing collections. The value
    ''' returned by the DAL goes into ResultsObject even when the result code later marks the call
    ''' as failed.
    ''' </summary>
    Private Function AddUpdateOrDeleteUser(Request As ZenlaFen.CVPS_Objects.CVPSRequest) As ZenlaFen.CVPS_Objects.CVPSResponse
        Dim vResponse As New ZenlaFen.CVPS_Objects.CVPSResponse
        Dim vDAL As New ZenlaFen.CVPS_DAL.SystemHandler.UserDAL

        Dim vAction As Integer
        Dim vUser As New ZenlaFen.CVPS_Objects.User
        Dim vUpdatePassword As Integer
        Dim vAdditionalPermissions As New Dictionary(Of Integer, CommonUtilities.Enums.AccessLevel)
        Dim vAdditionalReports As New Dictionary(Of Long, CommonUtilities.Enums.AccessLevel)
        Dim vAdditionalDiscounts As New Dictionary(Of Long, CommonUtilities.Enums.AccessLevel)
        Dim vAdditionalRates As New Dictionary(Of Long, CommonUtilities.Enums.AccessLevel)
        Dim vAdditionalDiscountReasons As New Dictionary(Of Long, CommonUtilities.Enums.AccessLevel)
        Dim vAdditionalAccessApplication As New Dictionary(Of Long, CommonUtilities.Enums.AccessLevel)
        Dim vAdditionalAccessReports As New Dictionary(Of Long, CommonUtilities.Enums.AccessLevel)
        Dim iExpirationDays As Integer
        ' vResultCode and vResult are passed to the DAL and inspected afterwards. They start at 0
        ' and empty, so the success path is taken unless the DAL sets them.
        Dim vResultCode As Integer
        Dim vResult As String = String.Empty

        Try
            If Request.Parameters.ContainsKey("Action") = True Then vAction = Request.Parameters.Item("Action")
            If Request.Parameters.ContainsKey("User") = True Then vUser = Request.Parameters.Item("User")
            If Request.Parameters.ContainsKey("UpdatePassword") = True Then vUpdatePassword = Request.Parameters.Item("UpdatePassword")
            If Request.Parameters.ContainsKey("AdditionalPermissions") = True Then vAdditionalPermissions = Request.Parameters.Item("AdditionalPermissions")
            If Request.Parameters.ContainsKey("AdditionalReports") = True Then vAdditionalReports = Request.Parameters.Item("AdditionalReports")
            If Request.Parameters.ContainsKey("AdditionalDiscounts") = True Then vAdditionalDiscounts = Request.Parameters.Item("AdditionalDiscounts")
            If Request.Parameters.ContainsKey("AdditionalRates") = True Then vAdditionalRates = Request.Parameters.Item("AdditionalRates")
            If Request.Parameters.ContainsKey("AdditionalDiscountReasons") = True Then vAdditionalDiscountReasons = Request.Parameters.Item("AdditionalDiscountReasons")
            If Request.Parameters.ContainsKey("AdditionalUserAccessApplications") = True Then vAdditionalAccessApplication = Request.Parameters.Item("AdditionalUserAccessApplications")
            If Request.Parameters.ContainsKey("AdditionalUserAccessReports") = True Then vAdditionalAccessReports = Request.Parameters.Item("AdditionalUserAccessReports")

            ' If the config value is missing or not an integer, TryParse sets iExpirationDays to
            ' 0, and that 0 is passed on.
            Integer.TryParse(New ZenlaFen.CVPS_DAL.SystemHandler.ConfigSystemItemsDAL().GetConfigByKey("PasswordExpirationDays", "", -1, Nothing, "").ConfigValue, iExpirationDays)
            vResponse.ResultsObject = vDAL.AddUpdateOrDeleteUser(vUser, vAction, vUpdatePassword, iExpirationDays, vAdditionalPermissions,
                                                                 vAdditionalReports, vResultCode, vResult, vAdditionalDiscounts, vAdditionalRates,
                                                                 vAdditionalDiscountReasons, vAdditionalAccessApplication, vAdditionalAccessReports, "")

            vResponse.MethodProcessed = Request.Method
            vResponse.Message = String.Empty
            vResponse.ResultError = 0

            ' UserID is read from vUser after the DAL call. It is added for every insert, even
            ' when vResultCode then reports a failure.
            If vAction = CommonUtilities.Enums.AddUpdateUserAction.Insert Then
                vResponse.Parameters.Add("UserID", vUser.UserID)
            End If

            ' Known DAL result texts map to fixed codes: "Duplicate Email" gives -100, "Employee
            ' Already assigned" gives -102, and any other non-zero result gives -1. The
            ' disabled-duplicate case passes vResultCode through unchanged. The match is exact and
            ' case-sensitive.
            If vResultCode <> 0 Then

                If vResult = "Duplicate Email" Then
                    vResponse.Message = "This e-mail address already exists in this organization"
                    vResponse.ResultError = -100

                ElseIf vResult = "Duplicate Email User Status Disable" Then

                    vResponse.Message = "This e-mail address already exists in this organization, current status disable"
                    vResponse.ResultError = vResultCode

                ElseIf vResult = "Employee Already assigned" Then
                    vResponse.Message = "Employee Already assigned"
                    vResponse.ResultError = -102

                Else
                    vResponse.Message = "An error ocurred trying to perform the operation."
                    vResponse.ResultError = -1
                End If


            End If

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, SystemProcessor.", "AddUpdateOrDeleteUser"), ex)

            'response error
            vResponse.Results = Nothing
            ' Clearing Parameters drops any UserID added before the exception, so a failed call
            ' never returns an ID.
            vResponse.Parameters.Clear()

            vResponse.MethodProcessed = Request.Method
            vResponse.Message = String.Format("An error ocurred on method {0}, SystemProcessor.", "AddUpdateOrDeleteUser")
            vResponse.ResultError = -1
        End Try

        Return vResponse
    End Function

    ''' <summary>
    ''' The handler requires UserID and DeviceID and treats -1 as "not supplied", so a caller that
    ''' sends -1 explicitly gets the same -2 reply. If LogInDateTime is absent, the DAL receives the
    ''' default DateTime.
    ''' </summary>
    Private Function InsertLILO(Request As ZenlaFen.CVPS_Objects.CVPSRequest) As ZenlaFen.CVPS_Objects.CVPSResponse
        Dim iUserID As Integer = -1
        Dim iDeviceID As Integer = -1
        Dim sLogInDateTime As DateTime = Nothing

        Dim vResponse As New ZenlaFen.CVPS_Objects.CVPSResponse
        Dim vDAL As New ZenlaFen.CVPS_DAL.SystemHandler.LogInOutDAL

        Try

            ' The assignments rely on implicit conversion from the dictionary value. A value that
            ' cannot convert throws, and the Catch turns it into ResultError -1.
            If Request.Parameters.ContainsKey("UserID") = True Then iUserID = Request.Parameters.Item("UserID")
            If Request.Parameters.ContainsKey("DeviceID") = True Then iDeviceID = Request.Parameters.Item("DeviceID")
            If Request.Parameters.ContainsKey("LogInDateTime") = True Then sLogInDateTime = Request.Parameters.Item("LogInDateTime")
            If iUserID = -1 Then
                'response error
                vResponse.Results = Nothing

                vResponse.MethodProcessed = Request.Method
                vResponse.Message = "No userid supplied."
                vResponse.ResultError = -2
                Return vResponse
            End If
            If iDeviceID = -1 Then
                'response error
                vResponse.Results = Nothing

                vResponse.MethodProcessed = Request.Method
                vResponse.Message = "No device id supplied."
                vResponse.ResultError = -2
                Return vResponse
            End If
            ' With UseWCFCommunication true, the Boolean from the DAL is serialized into Results.
            ' Otherwise it is stored unchanged in ResultsObject. A missing setting defaults to
            ' False.
            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) = True Then
                vResponse.Results = CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(Of Boolean)(vDAL.InsertLILO(iUserID, iDeviceID, sLogInDateTime))
            Else
                vResponse.ResultsObject = vDAL.InsertLILO(iUserID, iDeviceID, sLogInDateTime)
            End If

            vResponse.MethodProcessed = Request.Method
            vResponse.Message = ""
            vResponse.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, SystemProcessor.", "InsertLILO"), ex)

            'response error
            vResponse.Results = Nothing

            vResponse.MethodProcessed = Request.Method
            vResponse.Message = "An error ocurred on method {InsertLILO}, SystemProcessor."
            vResponse.ResultError = -1
        End Try

        Return vResponse
    End Function

    ''' <summary>
    ''' Same validation and result shaping as InsertLILO. The difference is that both login and
    ''' logout times are forwarded, and either defaults to the empty DateTime when its key is
    ''' absent.
    ''' </summary>
    Private Function UpdateLILO(Request As ZenlaFen.CVPS_Objects.CVPSRequest) As ZenlaFen.CVPS_Objects.CVPSResponse
        Dim iUserID As Integer = -1
        Dim iDeviceID As Integer = -1
        Dim sLogInDateTime As DateTime = Nothing
        Dim sLogOutDateTime As DateTime = Nothing

        Dim vResponse As New ZenlaFen.CVPS_Objects.CVPSResponse
        Dim vDAL As New ZenlaFen.CVPS_DAL.SystemHandler.LogInOutDAL

        Try

            If Request.Parameters.ContainsKey("UserID") = True Then iUserID = Request.Parameters.Item("UserID")
            If Request.Parameters.ContainsKey("DeviceID") = True Then iDeviceID = Request.Parameters.Item("DeviceID")
            If Request.Parameters.ContainsKey("LogInDateTime") = True Then sLogInDateTime = Request.Parameters.Item("LogInDateTime")
            If Request.Parameters.ContainsKey("LogOutDateTime") = True Then sLogOutDateTime = Request.Parameters.Item("LogOutDateTime")
            If iUserID = -1 Then
                'response error
                vResponse.Results = Nothing

                vResponse.MethodProcessed = Request.Method
                vResponse.Message = "No userid supplied."
                vResponse.ResultError = -2
                Return vResponse
            End If
            If iDeviceID = -1 Then
                'response error
                vResponse.Results = Nothing

                vResponse.MethodProcessed = Request.Method
                vResponse.Message = "No device id supplied."
                vResponse.ResultError = -2
                Return vResponse
            End If
            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) = True Then
                vResponse.Results = CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(Of Boolean)(vDAL.UpdateLILO(iUserID, iDeviceID, sLogInDateTime, sLogOutDateTime))
            Else
                vResponse.ResultsObject = vDAL.UpdateLILO(iUserID, iDeviceID, sLogInDateTime, sLogOutDateTime)
            End If

            vResponse.MethodProcessed = Request.Method
            vResponse.Message = ""
            vResponse.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, SystemProcessor.", "UpdateLILO"), ex)

            'response error
            vResponse.Results = Nothing

            vResponse.MethodProcessed = Request.Method
            vResponse.Message = "An error ocurred on method {UpdateLILO}, SystemProcessor."
            vResponse.ResultError = -1
        End Try

        Return vResponse
    End Function

    ''' <summary>
    ''' No input is required here. Without a "MACs" key, an empty string is still passed to the DAL,
    ''' and the returned Device is either serialized or stored raw, depending on
    ''' UseWCFCommunication.
    ''' </summary>
    Private Function RetrieveDeviceByMACAddresses(Request As ZenlaFen.CVPS_Objects.CVPSRequest) As ZenlaFen.CVPS_Objects.CVPSResponse

        Dim vResponse As New ZenlaFen.CVPS_Objects.CVPSResponse
        Dim oDeviceDAL As New ZenlaFen.CVPS_DAL.SystemHandler.DeviceDAL
        Dim sMACs As String = ""

        Try

            If Request.Parameters.ContainsKey("MACs") = True Then
                sMACs = Request.Parameters("MACs")
            End If

            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) = True Then
                vResponse.Results = CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(Of ZenlaFen.CVPS_Objects.Device)(oDeviceDAL.RetrieveDeviceByMACAddresses(sMACs, ""))
            Else
                vResponse.ResultsObject = oDeviceDAL.RetrieveDeviceByMACAddresses(sMACs, "")
            End If


            vResponse.MethodProcessed = Request.Method
            vResponse.Message = ""
            vResponse.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, SystemProcessor.", "RetrieveDeviceByMACAddresses"), ex)

            'response error
            vResponse.Results = Nothing
            vResponse.Parameters.Clear()

            vResponse.MethodProcessed = Request.Method
            vResponse.Message = String.Format("An error ocurred on method {0}, SystemProcessor.", "RetrieveDeviceByMACAddresses")
            vResponse.ResultError = -1
        End Try

        Return vResponse
    End Function

#End Region

    ''' <summary>
    ''' Nothing is sent unless three conditions hold: vp_SendSMSSurvey equals "true" in any letter
    ''' case, the ticket has a phone number, and api_propertyid is non-zero. Each skipped case is
    ''' only logged. Exceptions are logged and not rethrown, so callers cannot tell success from
    ''' failure.
    ''' </summary>
    Public Sub SendInfoToAPIForHandleSMSSurvey(oticket As ZenlaFen.CVPS_Objects.TicketInformation)
        Dim request As New ZenlaFen.WELMEZA.RequestService.SaveExternalRequestRequest
        Dim oclient As New ZenlaFen.WELMEZA.RequestService.RequestServiceGatewayClient
        Dim response As New ZenlaFen.WELMEZA.RequestService.SaveExternalRequestResponse
        Dim oConfigBLL As New ZenlaFen.CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
        Try
            ' The "false" argument is the fallback passed for a missing key. The comparison
            ' lowercases the value, so "True" or "TRUE" also enable sending.
            Dim vsendsurvey As String = oConfigBLL.GetConfigByKey("vp_SendSMSSurvey", "false", -1, Nothing, "").ConfigValue

            If vsendsurvey.ToLower.Equals("true") Then
                _log.Info("vp_SendSMSSurvey = true")
                If Not String.IsNullOrEmpty(oticket.Phone) Then
                    request.IsCheckingOut = oticket.HotelIsCheckedOut
                    request.PhoneNumber = oticket.Phone
                    request.ServiceCallerId = CommonUtilities.Enums.ServiceCallers.TiqueteCVPSVB
                    request.TicketNumber = oticket.TicketNumber
                    ' CInt throws on a non-numeric setting, which is caught and logged. A value of
                    ' "0", including the fallback, stops the process at the check below.
                    request.PropertyId = CInt(oConfigBLL.GetConfigByKey("api_propertyid", "0", -1, Nothing, "").ConfigValue)
                    request.RequestSchedule = oticket.RequestDateTime
                    If request.PropertyId = 0 Then
                        _log.Info("Setting api_propertyid = 0, Skip the process.")
                        ' Exit Sub inside the Try still runs the Finally block, so the client is
                        ' closed on this path too.
                        Exit Sub
                    End If

                    ' If CurrentUser is Nothing, reading the token throws and the Catch below
                    ' handles it.
                    Dim oLogged As EvvoTia.LoggedinUser = SASC.CurrentUser
                    request.AuthenticationToken = oLogged.AuthenticationToken
                    response = oclient.SaveExternalRequest(request)
                    If response.IsSuccess Then
                        _log.Info("IsSuccessk__BackingField = True")
                    Else
                        _log.Error("IsSuccessk__BackingField = False")
                        _log.Error(response.ErrorMessage)
                    End If
                Else
                    _log.Info("Phone is empty.")
                End If
            Else
                _log.Info("vp_SendSMSSurvey is false.")
            End If

        Catch ex As Exception
            _log.Error($"{System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName} - {System.Reflection.MethodBase.GetCurrentMethod().Name}", ex)
        Finally
            ' The client is closed on every path, including the early exits and exceptions, before
            ' the locals are released.
            CloseServiceClient(oclient)
            request = Nothing
            oclient = Nothing
            response = Nothing
            oConfigBLL = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' The template placeholders #login# and #password# are filled from the user and the temporary
    ''' password. The user record is saved only if the mail is sent, and the method returns False on
    ''' a send failure or an exception.
    ''' </summary>
    Public Function SendForgotPasswordEmail(ByRef user As ZenlaFen.CVPS_Objects.User, tempPassword As String) As Boolean
        Dim oConfigDAL As New ZenlaFen.CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
        Dim vEmailBody As String = String.Empty
        Dim vSystemDAL As New ZenlaFen.CVPS_DAL.SystemHandler.UserDAL
        Dim iResult As Integer
        Dim emailAddresses As New List(Of String)
        Dim result As Boolean = False

        Try
            vEmailBody = oConfigDAL.GetConfigByKey("message_forgot_password", "", -1, Nothing, "").ConfigValue
            vEmailBody = vEmailBody.Replace("#login#", user.Username).Replace("#password#", tempPassword)
            ' The expiration date is set one day in the past, so it is already passed when the
            ' record is saved. Because user is ByRef, the caller sees these two changes even when
            ' sending fails.
            user.NextPasswordExpirationDate = Now.AddDays(-1)
            user.PasswordExpirationDays = 90

            emailAddresses.Add(user.EmailAddress)
            ' The sender comes from the MailFrom setting, with a built-in fallback. The single
            ' recipient is the user's stored address.
            If SendMail(ConfigHandler.GetConfigValue(Of String)("MailFrom", "noreply@mailer.example"), emailAddresses, String.Empty, "Password Reset", vEmailBody, Nothing) = True Then
                vSystemDAL.AddUpdateUser(user, CommonUtilities.Enums.AddUpdateUserAction.UpdateInfo, iResult, String.Empty, "")
                result = True
            Else
                result = False
            End If

        Catch ex As Exception
            _log.Error($"{System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName} - {System.Reflection.MethodBase.GetCurrentMethod().Name}", ex)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Or does not short-circuit, so SendSMS runs for every number. The result is True if at least
    ''' one send succeeded. For example, results False, True, False give True, and an empty array
    ''' gives False. A Nothing array throws from the loop and is not caught here.
    ''' </summary>
    Public Function SendMultipleSMS(Message As String, DestinationNumbers As String()) As Boolean
        Dim sendsuccess As Boolean = False
        For Each num As String In DestinationNumbers
            sendsuccess = sendsuccess Or SendSMS(Message, num)
        Next
        Return sendsuccess
    End Function

    ''' <summary>
    ''' An empty smsrequests_VirtualNumber setting disables sending and returns False. Otherwise a
    ''' "1" is prefixed to numbers that do not already start with it, and True is returned only when
    ''' the response reports IsSuccess.
    ''' </summary>
    Public Function SendSMS(Message As String, DestinationNumber As String) As Boolean
        _log.Info($"Begin {System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName} - {System.Reflection.MethodBase.GetCurrentMethod().Name}.")

        Dim msc As New WELMEZA.SmsService.SmsServiceClient
        Dim msr As New WELMEZA.SmsService.SendSmsMessageRequest
        Dim msres As New WELMEZA.SmsService.SendSmsMessageResponse
        Dim configdal As New ZenlaFen.CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
        Dim success As Boolean = False

        Try
            msr.VirtualNumber = configdal.GetConfigByKey("smsrequests_VirtualNumber", String.Empty, -1, Nothing, "").ConfigValue

            _log.Info($"{"smsrequests_VirtualNumber"}={msr.VirtualNumber}")

            If Not String.IsNullOrEmpty(msr.VirtualNumber) Then
                ' For example, "5551234567" becomes "15551234567", while "15551234567" is sent
                ' unchanged. If DestinationNumber is Nothing, StartsWith throws, which is caught,
                ' and the method returns False.
                If Not DestinationNumber.StartsWith("1") Then
                    msr.To = "1" + DestinationNumber
                Else
                    msr.To = DestinationNumber
                End If

                msr.Body = Message
                _log.Info($"{"msr.Body"}={msr.Body}")
                _log.Info("Calling msc.SendSmsMessage(msr)...")
                Dim oLogged As EvvoTia.LoggedinUser = SASC.CurrentUser
                msr.AuthenticationToken = oLogged.AuthenticationToken
                msres = msc.SendSmsMessage(msr)
                ' A Nothing response is logged and leaves success False, the same as an explicit
                ' failure.
                If Not msres Is Nothing Then
                    If msres.IsSuccess = False Then
                        _log.Info("msres.IsSuccess = False")
                        _log.Info($"{"msres.ErrorMessage"}={msres.ErrorMessage}")
                    Else
                        success = True
                        _log.Info("msres.IsSuccess = True")
                    End If
                Else
                    _log.Info("msres Is Nothing")
                End If
            Else
                _log.Info("msr.VirtualNumber is Empty. Message won't be send. Check smsrequests_VirtualNumber setting. ")
            End If


        Catch ex As Exception
            ' Failures are logged at Info level with the exception, and the method returns False.
            _log.Info($"{System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName} - {System.Reflection.MethodBase.GetCurrentMethod().Name}.", ex)
        Finally
            ' The Finally block closes the SMS client whether sending succeeded, was skipped or
            ' threw.
            CloseServiceClient(msc)
            msc = Nothing
            msr = Nothing
            msres = Nothing
            configdal = Nothing
        End Try

        Return success
    End Function

    ''' <summary>
    ''' The TransID is returned in Parameters rather than Results, and Results stays Nothing on
    ''' every path.
    ''' </summary>
    Private Function RetrieveTicketTransID(Request As ZenlaFen.CVPS_Objects.CVPSRequest) As ZenlaFen.CVPS_Objects.CVPSResponse
        Dim sTicketNumber As String = String.Empty

        Dim vResponse As New ZenlaFen.CVPS_Objects.CVPSResponse
        Dim vDAL As New ZenlaFen.CVPS_DAL.ValetHandler.TicketsDAL

        Try

            ' The round trip through CInt normalizes the number, so "00123" becomes "123". A
            ' non-numeric value throws, which the Catch turns into -1.
            If Request.Parameters.ContainsKey("TicketNumber") = True Then sTicketNumber = CStr(CInt(Request.Parameters.Item("TicketNumber")))

            ' After the conversion above, the string can only be empty when the TicketNumber key
            ' is absent.
            If sTicketNumber = String.Empty Then
                'response error
                vResponse.Results = Nothing

                vResponse.MethodProcessed = Request.Method
                vResponse.Message = "No ticket number supplied."
                vResponse.ResultError = -2
                Return vResponse
            End If

            'response ok
            vResponse.Results = Nothing
            ' Parameters is cleared first so that "TransID" is the only entry returned.
            vResponse.Parameters.Clear()
            vResponse.Parameters.Add("TransID", vDAL.RetrieveTicketTransID(sTicketNumber))

            vResponse.MethodProcessed = Request.Method
            vResponse.Message = ""
            vResponse.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", "RetrieveTicketTransID"), ex)

            'response error
            vResponse.Results = Nothing

            vResponse.MethodProcessed = Request.Method
            vResponse.Message = "An error ocurred on method {RetrieveTicketTransID}, ValetProcessor."
            vResponse.ResultError = -1
        End Try

        Return vResponse
    End Function

End Class

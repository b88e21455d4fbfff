#Region "Imports statements"

Imports CommonUtilities
Imports ZenlaFen.EvvoTia
Imports ZenlaFen.CVPS_DAL
Imports ZenlaFen.CVPS_Objects
Imports System.Reflection

#End Region

Partial Public Class RequestProcessor

#Region "Tickets Functions"
    ''' <summary>
    ''' Cancels a ticket by looking it up by ticket number and choosing one of three paths from
    ''' whether the garage exit and delivery times are empty. Each path resubmits the ticket through
    ''' SaveNewTicket, and the later two also call UpdateTicket. An open connection passed in as
    ''' conn takes priority over any connection string. A ticket that matches none of the three date
    ''' combinations (exit empty but delivery set) falls through, and the initial response is
    ''' returned unchanged.
    ''' </summary>
    Public Function CancelRequest(Request As ZenlaFen.CVPS_Objects.CVPSRequest, Optional conn As SqlClient.SqlConnection = Nothing, Optional conn_str As String = "") As ZenlaFen.CVPS_Objects.CVPSResponse

        _log.Info("Calling CancelRequest....")

        Dim oticket As New ZenlaFen.CVPS_Objects.TicketInformation
        Dim Response As New ZenlaFen.CVPS_Objects.CVPSResponse

        Dim oConfig_DAL As New ZenlaFen.CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
        Dim connection As String = ""
        Dim oNewticket As New ZenlaFen.CVPS_Objects.TicketInformation
        Dim oTicketDAL As New ZenlaFen.CVPS_DAL.ValetHandler.TicketsDAL
        Dim value As String = String.Empty
        Dim CancelResult As Boolean
        Dim ivalue As String = String.Empty
        Try

            ' A missing TicketNumber parameter leaves ivalue empty, and that empty number is still
            ' passed to the lookup below.
            If Request.Parameters.ContainsKey("TicketNumber") Then
                ivalue = CommonUtilities.SerializationHelper.SerializationHelpers.Deserialize(Of String)(Request.Parameters("TicketNumber"))
            End If

            ' The connection string is read from the request only when no open connection was
            ' supplied, so a caller's SqlConnection always wins over a string in the parameters.
            If Request.Parameters.ContainsKey("ConnectionString") AndAlso conn Is Nothing Then
                connection = CommonUtilities.SerializationHelper.SerializationHelpers.Deserialize(Of String)(Request.Parameters("ConnectionString"))
            End If


            ' This runs both when the request had no ConnectionString and when conn was supplied.
            ' In either case the optional conn_str argument becomes the connection string handed
            ' to the DAL and to the nested requests.
            If String.IsNullOrEmpty(connection) Then
                connection = conn_str
            End If

            _log.Info("Retrieving Ticket")
            ' Both the connection string and the connection object go to the DAL. Which one it
            ' uses is decided there.
            oticket = oTicketDAL.RetrieveTicketByTicketNumber(ivalue, connection, conn)

            If oticket IsNot Nothing Then
                ' Case one: the car has neither left the garage nor been delivered. Because And is
                ' used rather than AndAlso, both date checks are always evaluated.
                If CommonUtilities.DBHelper.IsEmptyDotNetDateTime(oticket.GarageExitDateTime) And CommonUtilities.DBHelper.IsEmptyDotNetDateTime(oticket.DeliveryDateTime) Then
                    _log.Info("CommonUtilities.DBHelper.IsEmptyDotNetDateTime(oticket.GarageExitDateTime) And CommonUtilities.DBHelper.IsEmptyDotNetDateTime(oticket.DeliveryDateTime)")
                    ' ReuseKeepInfo is called on the retrieved ticket before it is serialized and
                    ' resubmitted. The same step appears in all three branches.
                    oticket.ReuseKeepInfo()
                    oNewticket = oticket
                    oNewticket.ParkedSpace = oticket.ParkedSpace
                    ' The incoming Request and Response are replaced with fresh objects, so the
                    ' nested call receives only the two parameters added next and not the caller's
                    ' parameters.
                    Request = New ZenlaFen.CVPS_Objects.CVPSRequest
                    Response = New ZenlaFen.CVPS_Objects.CVPSResponse
                    Request.Parameters.Add("Ticket", CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(oNewticket))
                    ' ConnectionString is added as a plain string, while Ticket (and UserName
                    ' further down) are serialized values.
                    Request.Parameters.Add("ConnectionString", connection)
                    ' SaveNewTicket receives no conn argument, so the nested save depends on the
                    ' connection string alone.
                    Response = SaveNewTicket(Request)
                    If Response IsNot Nothing Then
                        If Response.ResultError <> ZenlaFen.CVPS_Objects.CVPSResponse.ResultErrorCode.NoError Then
                            CancelResult = False
                            _log.Error("An error ocurred performing the operation. " & Response.Message)
                        Else
                            ' On success the save's ResultsObject is converted to a Long and
                            ' stored as the ticket's ParkingTransID. A non-numeric result throws
                            ' and ends in the Catch below.
                            oNewticket.ParkingTransID = CLng(Response.ResultsObject)
                            CancelResult = True
                        End If
                    End If
                ElseIf Not CommonUtilities.DBHelper.IsEmptyDotNetDateTime(oticket.GarageExitDateTime) And CommonUtilities.DBHelper.IsEmptyDotNetDateTime(oticket.DeliveryDateTime) Then
                    _log.Info("Not CommonUtilities.DBHelper.IsEmptyDotNetDateTime(oticket.GarageExitDateTime) And CommonUtilities.DBHelper.IsEmptyDotNetDateTime(oticket.DeliveryDateTime)")
                    Dim iPickupBy As Integer = oticket.RetrievalByEmployeeID
                    oticket.ReuseKeepInfo()
                    oNewticket = oticket

                    Request = New ZenlaFen.CVPS_Objects.CVPSRequest
                    Response = New ZenlaFen.CVPS_Objects.CVPSResponse
                    Request.Parameters.Add("Ticket", CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(oNewticket))
                    Request.Parameters.Add("ConnectionString", connection)
                    Response = SaveNewTicket(Request)

                    If Response IsNot Nothing Then
                        If Response.ResultError <> ZenlaFen.CVPS_Objects.CVPSResponse.ResultErrorCode.NoError Then
                            CancelResult = False
                            _log.Error("An error ocurred performing the operation. " & Response.Message)
                        Else
                            ' The save result is converted to Long, then Boolean, then Integer
                            ' before it is assigned to ParkingTransID. The assignment is made to
                            ' the object that is replaced on the next line.
                            Dim bvalue As Boolean = CBool(CLng(Response.ResultsObject))
                            Dim tempID As Integer = CInt(bvalue)
                            oNewticket.ParkingTransID = tempID
                            ' The ticket is read again by the same ticket number, and the returned
                            ' object replaces oNewticket. The update below is therefore built from
                            ' what the store returns now, not from the copy that was just saved.
                            oNewticket = oTicketDAL.RetrieveTicketByTicketNumber(ivalue, connection, conn)
                            ' This restores the employee captured before ReuseKeepInfo, as the
                            ' pickup employee on the re-read ticket's custom parking data.
                            oNewticket.ParkingCustom.PickupBy_EmployeeID = iPickupBy
                            Request = New ZenlaFen.CVPS_Objects.CVPSRequest
                            Response = New ZenlaFen.CVPS_Objects.CVPSResponse
                            Request.Parameters.Add("Ticket", CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(oNewticket))
                            Request.Parameters.Add("ConnectionString", connection)
                            ' UpdateTicket receives a fixed, serialized user name for this API
                            ' path.
                            Request.Parameters.Add("UserName", CommonUtilities.SerializationHelper.SerializationHelpers.Serialize("ApiUser"))
                            Response = UpdateTicket(Request)
                            ' The UpdateTicket result is logged on error, but CancelResult is set
                            ' to True by the next statement in either case.
                            If Response.ResultError <> ZenlaFen.CVPS_Objects.CVPSResponse.ResultErrorCode.NoError Then
                                CancelResult = False
                                _log.Error("An error ocurred performing the operation. " & Response.Message)
                            End If
                            CancelResult = True
                        End If
                    End If
                ElseIf Not CommonUtilities.DBHelper.IsEmptyDotNetDateTime(oticket.GarageExitDateTime) And Not CommonUtilities.DBHelper.IsEmptyDotNetDateTime(oticket.DeliveryDateTime) Then
                    _log.Info("Not CommonUtilities.DBHelper.IsEmptyDotNetDateTime(oticket.GarageExitDateTime) And Not CommonUtilities.DBHelper.IsEmptyDotNetDateTime(oticket.DeliveryDateTime)")
                    Dim iDeliverylocID As Integer = oticket.DeliveryLocationID
                    oticket.ReuseKeepInfo()
                    oNewticket = oticket
                    Request = New ZenlaFen.CVPS_Objects.CVPSRequest
                    Response = New ZenlaFen.CVPS_Objects.CVPSResponse
                    Request.Parameters.Add("Ticket", CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(oNewticket))
                    Request.Parameters.Add("ConnectionString", connection)
                    Response = SaveNewTicket(Request)

                    If Response IsNot Nothing Then
                        If Response.ResultError <> ZenlaFen.CVPS_Objects.CVPSResponse.ResultErrorCode.NoError Then
                            CancelResult = False
                            _log.Error("An error ocurred performing the operation. " & Response.Message)
                        Else
                            Dim bvalue As Boolean = CBool(CLng(Response.ResultsObject))
                            Dim tempID As Integer = CInt(bvalue)
                            oNewticket.ParkingTransID = tempID
                            oNewticket = oTicketDAL.RetrieveTicketByTicketNumber(ivalue, connection, conn)
                            ' The old delivery location is written as the arrival location before
                            ' UpdateTicket. For example, a ticket delivered to location 7 is
                            ' re-read and updated with ArrivalLocationID = 7.
                            oNewticket.ArrivalLocationID = iDeliverylocID
                            Request = New ZenlaFen.CVPS_Objects.CVPSRequest
                            Response = New ZenlaFen.CVPS_Objects.CVPSResponse
                            Request.Parameters.Add("Ticket", CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(oNewticket))
                            Request.Parameters.Add("ConnectionString", connection)
                            Request.Parameters.Add("UserName", CommonUtilities.SerializationHelper.SerializationHelpers.Serialize("ApiUser"))
                            Response = UpdateTicket(Request)
                            If Response.ResultError <> ZenlaFen.CVPS_Objects.CVPSResponse.ResultErrorCode.NoError Then
                                CancelResult = False
                                _log.Error("An error ocurred performing the operation. " & Response.Message)
                            End If
                            CancelResult = True
                        End If
                    End If
                End If
            Else
                ' A lookup that returns Nothing produces a ValidationError response with the
                ' message "Ticket not found.", and no save or update is attempted.
                CancelResult = False
                Response.MethodProcessed = Request.Method
                Response.Message = "Ticket not found."
                Response.ResultError = ZenlaFen.CVPS_Objects.CVPSResponse.ResultErrorCode.ValidationError
            End If

        Catch ex As Exception
            ' Any exception in the lookup, the conversions or the nested calls ends here. The full
            ' exception text, including the stack trace, goes into both the log and the response
            ' message.
            _log.Error(String.Format("An error ocurred on method {0}, RequestProcessor. Message: {1}", "CancelRequest", ex.ToString()), ex)
            Response.Results = Nothing
            ' If the exception happens after Request was replaced, Request.Method here is that of
            ' the internally built request, not the caller's.
            Response.MethodProcessed = Request.Method
            Response.Message = String.Format("An error ocurred on method CancelRequest, RequestProcessor.  Message: {0}", ex.ToString())
            Response.ResultError = ZenlaFen.CVPS_Objects.CVPSResponse.ResultErrorCode.ExceptionError
        End Try

        Return Response

    End Function


#End Region

#Region "Send Email Utility"
    ''' <summary>
    ''' Sends an alert email and reports success as a Boolean instead of throwing. Every exception
    ''' is logged and turned into False, and entry and exit are logged through reflection on the
    ''' current method.
    ''' </summary>
    Public Function SendMailForAlerts(ByVal strFrom As String, ByVal strTo As List(Of String), ByVal strCC As String, ByVal strSubject As String, ByVal strBody As String, ByVal strAttachments As List(Of String)) As Boolean
        _log.Info(String.Format("Entering {0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name))
        Try
            Dim strSMTPServer As String = CommonUtilities.ConfigHandler.GetConfigValue(Of String)("MailServer_Alerts", "127.0.0.1")
            Dim strUsername As String
            Dim strPassword As String
            Dim strPort As String = CommonUtilities.ConfigHandler.GetConfigValue(Of String)("MailPort_Alerts", "2525")

            Dim oConfig_DAL As New ZenlaFen.CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
            ' Login and password are looked up first as system configuration items in the
            ' database. The same key names are used as a fallback in application configuration
            ' below.
            Dim oConfigItemLogin As ConfigSystemItem = oConfig_DAL.GetConfigByKey("MailLogin_Alerts", "", -1, Nothing, "")
            Dim oConfigItemPassword As ConfigSystemItem = oConfig_DAL.GetConfigByKey("MailPassword_Alerts", "", -1, Nothing, "")
            ' ConfigValue is read straight from the returned items. Any exception here is caught
            ' at the bottom of the method and reported as False.
            strUsername = oConfigItemLogin.ConfigValue
            strPassword = oConfigItemPassword.ConfigValue

            ' The fallback replaces both values whenever the database login is empty, so a
            ' database password without a login is discarded in favour of the configuration pair.
            If strUsername Is Nothing Or String.IsNullOrEmpty(strUsername) Then
                strUsername = CommonUtilities.ConfigHandler.GetConfigValue(Of String)("MailLogin_Alerts", "")
                strPassword = CommonUtilities.ConfigHandler.GetConfigValue(Of String)("MailPassword_Alerts", "")
            End If

            String.Format("strSMTPServer = {0}", strSMTPServer)
            String.Format("strUsername = {0}", strUsername)
            String.Format("strPassword = {0}", strPassword)
            String.Format("strPort = {0}", strPort)
            String.Format("strFrom = {0}", strFrom)

            _log.Info(String.Format("strSMTPServer {0}", strSMTPServer))
            _log.Info(String.Format("strUsername {0}", strUsername))
            ' Only whether a password exists is logged: it is shown as asterisks, or as empty when
            ' no password is set.
            _log.Info(String.Format("strPassword {0}", If(String.IsNullOrEmpty(strPassword), String.Empty, "********")))
            _log.Info(String.Format("strPort {0}", strPort))
            _log.Info(String.Format("strFrom {0}", strFrom))


            Using insMail As New System.Net.Mail.MailMessage
                insMail.From = New System.Net.Mail.MailAddress(strFrom)
                ' Each entry in strTo is added on its own. A Nothing list throws and the method
                ' returns False.
                For Each mailTo As String In strTo
                    insMail.To.Add(mailTo)
                Next
                ' CC takes a single string. An empty or Nothing value adds no CC recipient.
                If Not String.IsNullOrEmpty(strCC) Then
                    insMail.CC.Add(strCC)
                End If
                insMail.Subject = strSubject
                insMail.Body = strBody

                If strAttachments IsNot Nothing Then
                    ' Each entry is treated as a file path and opened as an attachment. A missing
                    ' file throws and leads to a False result. Disposing the MailMessage at the
                    ' end of the Using also disposes these attachments.
                    For Each attach As String In strAttachments
                        insMail.Attachments.Add(New System.Net.Mail.Attachment(attach))
                    Next
                End If

                If Not strSMTPServer.Equals(String.Empty) Then
                    Using smtp As New System.Net.Mail.SmtpClient
                        ' A non-empty password selects explicit credentials with SSL enabled. With
                        ' no password, the process's default credentials are used and SSL is left
                        ' at its default.
                        If Not String.IsNullOrEmpty(strPassword) Then
                            _log.Info(String.Format(" smtp.UseDefaultCredentials = False"))
                            smtp.UseDefaultCredentials = False
                            smtp.Credentials = New Net.NetworkCredential(strUsername, strPassword)
                            smtp.EnableSsl = True
                        Else
                            _log.Info(String.Format(" smtp.UseDefaultCredentials = True"))
                            smtp.UseDefaultCredentials = True
                        End If
                        If String.IsNullOrEmpty(strSMTPServer) Then
                            _log.Info("WARNING: The strSMTPServer is empty. Email won't be sent")
                            Return False
                        Else
                            smtp.Host = strSMTPServer
                        End If
                        ' An empty port from configuration falls back to 2525. A non-numeric port
                        ' makes CInt throw, which ends in the Catch and a False result.
                        If String.IsNullOrEmpty(strPort) Then
                            _log.Info("WARNING: The Port is empty. will use 2525 by default")
                            strPort = "2525"
                        End If
                        smtp.Port = CInt(strPort)
                        _log.Info("Going to smtp.Send(insMail)")
                        ' Send is synchronous, so SMTP failures surface here as exceptions and
                        ' become a False return.
                        smtp.Send(insMail)
                    End Using
                Else
                    If String.IsNullOrEmpty(strSMTPServer) Then
                        _log.Info("WARNING: The strSMTPServer is empty. Email won't be sent")
                        Return False
                    End If
                End If
            End Using

            Return True

        Catch ex As Exception
            _log.Error("An error occured on SendMailForAlerts. ", ex)
            Return False
        Finally
            ' The Finally block runs after every Return above, so the exit log line is written on
            ' success, on early False and on exception alike.
            _log.Info(String.Format("Ending {0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name))
        End Try
    End Function

    ''' <summary>
    ''' Sends a general email with the same flow as SendMailForAlerts, with three differences. It
    ''' uses the configuration keys without the _Alerts suffix, writes no entry, exit or settings
    ''' log lines, and switches to an HTML body based on its content.
    ''' </summary>
    Public Function SendMail(ByVal strFrom As String, ByVal strTo As List(Of String), ByVal strCC As String, ByVal strSubject As String, ByVal strBody As String, ByVal strAttachments As List(Of String)) As Boolean
        Try
            Dim strSMTPServer As String = CommonUtilities.ConfigHandler.GetConfigValue(Of String)("MailServer", "127.0.0.1")
            ' The "anonymous" default is overwritten two lines below by the database value. If
            ' that value is empty, the login is re-read from configuration with an empty default.
            Dim strUsername As String = CommonUtilities.ConfigHandler.GetConfigValue(Of String)("MailLogin", "anonymous")
            Dim strPassword As String = CommonUtilities.ConfigHandler.GetConfigValue(Of String)("MailPassword", "")
            Dim strPort As String = CommonUtilities.ConfigHandler.GetConfigValue(Of String)("MailPort", "2525")
            Dim oConfig_DAL As New ZenlaFen.CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
            Dim oConfigItemLogin As ConfigSystemItem = oConfig_DAL.GetConfigByKey("MailLogin", "", -1, Nothing, "")
            Dim oConfigItemPassword As ConfigSystemItem = oConfig_DAL.GetConfigByKey("MailPassword", "", -1, Nothing, "")
            strUsername = oConfigItemLogin.ConfigValue
            ' A password found in the database replaces the configuration password read above,
            ' unless the fallback below runs.
            strPassword = oConfigItemPassword.ConfigValue

            If strUsername Is Nothing Or String.IsNullOrEmpty(strUsername) Then
                strUsername = CommonUtilities.ConfigHandler.GetConfigValue(Of String)("MailLogin", "")
                strPassword = CommonUtilities.ConfigHandler.GetConfigValue(Of String)("MailPassword", "")
            End If

            String.Format("strSMTPServer = {0}", strSMTPServer)
            String.Format("strUsername = {0}", strUsername)
            String.Format("strPassword = {0}", strPassword)
            String.Format("strPort = {0}", strPort)
            String.Format("strFrom = {0}", strFrom)

            Using insMail As New System.Net.Mail.MailMessage
                insMail.From = New System.Net.Mail.MailAddress(strFrom)
                For Each mailTo As String In strTo
                    insMail.To.Add(mailTo)
                Next
                If Not String.IsNullOrEmpty(strCC) Then
                    insMail.CC.Add(strCC)
                End If
                insMail.Subject = strSubject
                insMail.Body = strBody

                If strAttachments IsNot Nothing Then
                    For Each attach As String In strAttachments
                        insMail.Attachments.Add(New System.Net.Mail.Attachment(attach))
                    Next
                End If

                ' The body is sent as HTML only when it contains the exact, case-sensitive text
                ' "<table>". For example, "<table><tr>..." is sent as HTML, while "<TABLE>" or
                ' "<p>Hi</p>" is sent as plain text. A Nothing body throws here and the method
                ' returns False.
                If strBody.Contains("<table>") Then
                    insMail.IsBodyHtml = True
                End If
                If Not strSMTPServer.Equals(String.Empty) Then
                    Using smtp As New System.Net.Mail.SmtpClient
                        ' As in the alert sender, a non-empty password means explicit credentials
                        ' plus SSL, and an empty one means default credentials.
                        If Not String.IsNullOrEmpty(strPassword) Then
                            smtp.UseDefaultCredentials = False
                            smtp.EnableSsl = True
                            smtp.Credentials = New Net.NetworkCredential(strUsername, strPassword)
                        Else
                            smtp.UseDefaultCredentials = True
                        End If
                        If String.IsNullOrEmpty(strSMTPServer) Then
                            _log.Info("WARNING: The strSMTPServer is empty. Email won't be sent")
                            Return False
                        Else
                            smtp.Host = strSMTPServer
                        End If
                        If String.IsNullOrEmpty(strPort) Then
                            _log.Info("WARNING: The Port is empty. will use 2525 by default")
                            strPort = "2525"
                        End If
                        smtp.Port = CInt(strPort)
                        smtp.Send(insMail)
                    End Using
                Else
                    If String.IsNullOrEmpty(strSMTPServer) Then
                        _log.Info("WARNING: The strSMTPServer is empty. Email won't be sent")
                        Return False
                    End If
                End If
            End Using

            Return True

        Catch ex As Exception
            _log.Error("An error occured on SendMail. ", ex)
            Return False
        End Try
    End Function
#End Region

#Region "Security Functions"

    ''' <summary>
    ''' Validates the login parameters, then delegates the user lookup to the security DAL and
    ''' returns the resulting user information as the ResultsObject.
    ''' </summary>
    Private Function AuthenticateUser(Request As ZenlaFen.CVPS_Objects.CVPSRequest) As ZenlaFen.CVPS_Objects.CVPSResponse

        Dim Response As New ZenlaFen.CVPS_Objects.CVPSResponse
        Dim Username As String = String.Empty
        Dim PlainTextPassword As String = String.Empty
        Dim AutoLogin As Boolean = False
        Dim UseActiveDirectory As Boolean = False
        Dim Connection As String = ""

        Try

            ' Unlike CancelRequest, the parameters here are read with CStr and CBool directly
            ' rather than deserialized.
            If Request.Parameters.ContainsKey("ConnectionString") Then
                Connection = CStr(Request.Parameters("ConnectionString"))
            End If

            If Request.Parameters.ContainsKey("Username") Then Username = CStr(Request.Parameters("Username"))
            If Request.Parameters.ContainsKey("Password") Then PlainTextPassword = CStr(Request.Parameters("Password"))
            ' CBool on a value that cannot be converted throws, and the request ends in the
            ' ExceptionError branch.
            If Request.Parameters.ContainsKey("ActiveDirectoryAuthentication") Then UseActiveDirectory = CBool(Request.Parameters("ActiveDirectoryAuthentication"))

            'If using ActiveDirectory, do not use a password from the client
            If Not String.IsNullOrEmpty(PlainTextPassword) Then UseActiveDirectory = False

            ' AutoLogin is enabled only when the parameter is exactly "True". "true", "1" or a
            ' missing parameter all leave it False.
            If Request.Parameters.ContainsKey("AutoLogin") Then
                If CStr(Request.Parameters("AutoLogin")).Equals("True") Then
                    AutoLogin = True
                Else
                    AutoLogin = False
                End If
            Else
                AutoLogin = False
            End If

            ' An empty username is rejected before any hashing or DAL call.
            If Username = String.Empty Then
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "No username supplied."
                Response.ResultError = CVPS_Objects.CVPSResponse.ResultErrorCode.ValidationError
                Return Response
            End If

            Dim OAuthUserInfo As AuthenticatedUserInformation

            ' Only the non-Active-Directory path calls HashString. It builds a HashText request
            ' carrying the username as PlainText.
            If UseActiveDirectory.Equals(False) Then

                Dim Reqparm As New CVPS_Objects.CVPSRequest
                Reqparm.Add("PlainText", Username)
                Reqparm.Method = "HashText"
                Dim resp As CVPS_Objects.CVPSResponse = Nothing

                Dim hashValue As String = String.Empty

                resp = HashString(Reqparm)

                ' A Nothing reply from HashString stops the login with a ValidationError. A reply
                ' that is not Nothing is deserialized whatever its error code.
                If resp Is Nothing Then
                    Response.Results = Nothing
                    Response.MethodProcessed = Request.Method
                    Response.Message = "Password could not be hashed. "
                    Response.ResultError = CVPS_Objects.CVPSResponse.ResultErrorCode.ValidationError
                    Return Response
                End If

                hashValue = CommonUtilities.SerializationHelper.SerializationHelpers.Deserialize(Of String)(resp.Results)

            End If

            Dim oSecurity_DAL As New ZenlaFen.CVPS_DAL.SecurityHandlerDAL
            ' The plain-text password, the AutoLogin flag, the Active Directory flag and the
            ' connection string are all passed through. An empty Connection is passed as is.
            OAuthUserInfo = oSecurity_DAL.LookupUserByUsername(Username, PlainTextPassword, AutoLogin, UseActiveDirectory, "", Connection)

            Response.ResultsObject = OAuthUserInfo
            Response.MethodProcessed = Request.Method
            Response.Message = ""
            Response.ResultError = ZenlaFen.CVPS_Objects.CVPSResponse.ResultErrorCode.NoError
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, SecurityProcessor.", "AuthenticateUser"), ex)
            Response.Results = Nothing
            ' The error path clears the response parameters, so partial results never reach the
            ' caller alongside an ExceptionError.
            Response.Parameters.Clear()
            Response.MethodProcessed = Request.Method
            Response.Message = "An error ocurred on method {AuthenticateUser}, SecurityProcessor. " & ex.Message
            Response.ResultError = ZenlaFen.CVPS_Objects.CVPSResponse.ResultErrorCode.ExceptionError
        End Try

        Return Response

    End Function

    ''' <summary>
    ''' Checks a user's access level for an application. Both IDs must be positive; a missing
    ''' parameter defaults to 0 and is rejected.
    ''' </summary>
    Private Function CheckUserApplicationAccess(Request As ZenlaFen.CVPS_Objects.CVPSRequest) As ZenlaFen.CVPS_Objects.CVPSResponse

        Dim Response As New ZenlaFen.CVPS_Objects.CVPSResponse
        Dim UserID As Integer = 0
        Dim ApplicationID As Integer = 0

        Try

            ' CInt on a non-numeric parameter throws, and the request ends with ExceptionError
            ' rather than ValidationError.
            If Request.Parameters.ContainsKey("UserID") Then UserID = CInt(Request.Parameters("UserID"))
            If Request.Parameters.ContainsKey("ApplicationID") Then ApplicationID = CInt(Request.Parameters("ApplicationID"))

            If UserID <= 0 Then
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "No user ID supplied."
                Response.ResultError = CVPS_Objects.CVPSResponse.ResultErrorCode.ValidationError
                Return Response
            End If
            If ApplicationID <= 0 Then
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "No application ID supplied."
                Response.ResultError = CVPS_Objects.CVPSResponse.ResultErrorCode.ValidationError
                Return Response
            End If

            Dim oSecurity_DAL As New ZenlaFen.CVPS_DAL.SecurityHandlerDAL
            Dim UserAccessLevel As CommonUtilities.Enums.AccessLevel
            ' No connection string is passed, so the DAL chooses its own connection.
            UserAccessLevel = oSecurity_DAL.CheckUserApplicationAccess(UserID, ApplicationID)

            ' The access level is returned as a named response entry, "AccessLevel", not in
            ' Results or ResultsObject as in the permission check below.
            Response.Add("AccessLevel", UserAccessLevel)
            Response.MethodProcessed = Request.Method
            Response.Message = ""
            Response.ResultError = ZenlaFen.CVPS_Objects.CVPSResponse.ResultErrorCode.NoError
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, SecurityProcessor.", "CheckUserApplicationAccess"), ex)
            Response.Results = Nothing
            Response.Parameters.Clear()
            Response.MethodProcessed = Request.Method
            Response.Message = "An error ocurred on method {CheckUserApplicationAccess}, SecurityProcessor. " & ex.Message
            Response.ResultError = ZenlaFen.CVPS_Objects.CVPSResponse.ResultErrorCode.ExceptionError
        End Try

        Return Response

    End Function

    ''' <summary>
    ''' Checks a user's access level for one permission. It uses the same positive-ID validation as
    ''' the application check, but a different way of returning the result.
    ''' </summary>
    Private Function CheckUserPermissionAccess(Request As ZenlaFen.CVPS_Objects.CVPSRequest) As ZenlaFen.CVPS_Objects.CVPSResponse

        Dim Response As New ZenlaFen.CVPS_Objects.CVPSResponse
        Dim UserID As Integer = 0
        Dim PermissionID As Integer = 0

        Try

            If Request.Parameters.ContainsKey("UserID") Then UserID = CInt(Request.Parameters("UserID"))
            If Request.Parameters.ContainsKey("PermissionID") Then PermissionID = CInt(Request.Parameters("PermissionID"))

            If UserID <= 0 Then
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "No user ID supplied."
                Response.ResultError = CVPS_Objects.CVPSResponse.ResultErrorCode.ValidationError
                Return Response
            End If
            If PermissionID <= 0 Then
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "No permission ID supplied."
                Response.ResultError = CVPS_Objects.CVPSResponse.ResultErrorCode.ValidationError
                Return Response
            End If

            Dim oSecurity_DAL As New ZenlaFen.CVPS_DAL.SecurityHandlerDAL
            Dim UserAccessLevel As CommonUtilities.Enums.AccessLevel
            UserAccessLevel = oSecurity_DAL.CheckUserPermissionAccess(UserID, PermissionID)


            ' When UseWCFCommunication is on, the enum is sent as its serialized Integer value.
            ' Otherwise the enum itself is placed in ResultsObject, so callers must read the
            ' result from the field that matches the setting.
            If CommonUtilities.ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                Response.Results = CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(CInt(UserAccessLevel))
            Else
                Response.ResultsObject = UserAccessLevel
            End If

            Response.MethodProcessed = Request.Method
            Response.Message = ""
            Response.ResultError = ZenlaFen.CVPS_Objects.CVPSResponse.ResultErrorCode.NoError
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, SecurityProcessor.", "CheckUserPermissionAccess"), ex)
            Response.Results = Nothing
            Response.Parameters.Clear()
            Response.MethodProcessed = Request.Method
            Response.Message = "An error ocurred on method {CheckUserPermissionAccess}, SecurityProcessor. " & ex.Message
            Response.ResultError = ZenlaFen.CVPS_Objects.CVPSResponse.ResultErrorCode.ExceptionError
        End Try

        Return Response

    End Function

    ''' <summary>
    ''' Looks up a permission ID from its description text. The result is placed in Results or
    ''' ResultsObject according to the same UseWCFCommunication switch.
    ''' </summary>
    Private Function RetrievePermissionIDByDesc(Request As ZenlaFen.CVPS_Objects.CVPSRequest) As ZenlaFen.CVPS_Objects.CVPSResponse

        Dim PermissionDesc As String = String.Empty
        Dim Response As New ZenlaFen.CVPS_Objects.CVPSResponse
        Dim oSecurity_DAL As New ZenlaFen.CVPS_DAL.SecurityHandlerDAL

        Try

            If Request.Parameters.ContainsKey("PermissionDesc") Then PermissionDesc = CStr(Request.Parameters("PermissionDesc"))

            ' An empty or missing description is rejected with a ValidationError before the DAL is
            ' called.
            If PermissionDesc = String.Empty Then
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "No permission description supplied."
                Response.ResultError = ZenlaFen.CVPS_Objects.CVPSResponse.ResultErrorCode.ValidationError
                Return Response
            End If

            If CommonUtilities.ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                ' In WCF mode the DAL result is serialized into Results. Otherwise the raw value
                ' is stored in ResultsObject.
                Response.Results = CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(oSecurity_DAL.RetrievePermissionIDByDesc(PermissionDesc))
            Else
                Response.ResultsObject = oSecurity_DAL.RetrievePermissionIDByDesc(PermissionDesc)
            End If

            Response.MethodProcessed = Request.Method
            Response.Message = ""
            Response.ResultError = ZenlaFen.CVPS_Objects.CVPSResponse.ResultErrorCode.NoError
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, SecurityProcessor.", "RetrievePermissionIDByDesc"), ex)
            Response.Results = Nothing
            Response.MethodProcessed = Request.Method
            ' Unlike the other security handlers, this error message carries no exception text,
            ' and the response parameters are not cleared.
            Response.Message = "An error ocurred on method {RetrievePermissionIDByDesc}, SecurityProcessor."
            Response.ResultError = ZenlaFen.CVPS_Objects.CVPSResponse.ResultErrorCode.ExceptionError
        End Try

        Return Response

    End Function


#End Region


End Class

' Handles valet retrieval and delivery requests for the RequestProcessor, plus helpers for
' terminal status codes, an XML HTTP post, XML field lookup and sending a ticket void through
' SendVoidToSmarking. SetRetrieval and SetDelivery follow the same path: they pull typed values
' from the request's Parameters dictionary, throw when a required one is missing, call the
' matching RequestsDAL method, and run follow-up steps only when ResultError is 0. Those
' follow-ups are the SMS configuration lookups, parking pager stamping, and publishing an event to
' EventHandlingService when api_sendevents is TRUE. Each follow-up sits in its own Try, so its
' failures are logged without changing the response. The outer Try in both methods logs and
' rethrows, so a missing parameter reaches the caller as an exception rather than as an error
' code.
Imports System.IO
Imports System.Net
Imports CommonUtilities
Imports ZenlaFen.CVPS_DAL
Imports ZenlaFen.CVPS_Objects

Partial Public Class RequestProcessor

#Region " Fields & Properties "

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Maps a three-character terminal status code to a prompt text. Matching is exact string
    ''' comparison, so codes must be zero-padded: "003" gives "Enter PIN" while "3" gives an empty
    ''' string. Codes that have no Case, such as "009" or "012" through "016", also fall through to
    ''' String.Empty, so callers should treat an empty result as an unknown status.
    ''' </summary>
    Private Function ParseElavonStatusIdentifier(ByVal sStatus As String) As String
        ' Starts empty so that any code without a Case returns String.Empty instead of Nothing.
        Dim sRes = String.Empty
        Select Case sStatus
            Case "001"
                sRes = "Processing..."
            Case "002"
                sRes = "Slide/Insert/Tap Card"
            Case "003"
                sRes = "Enter PIN"
            Case "004"
                sRes = "Amount OK"
            Case "005"
                sRes = "Choose Debit/Credit"
            Case "006"
                sRes = "Cash Back"
            Case "007"
                sRes = "Enter Account Number"
            Case "008"
                sRes = "Enter Expiration Date"
            Case "010"
                sRes = "Enter ZIP Code"
            Case "011"
                sRes = "Cash Back Other"
            Case "017"
                sRes = "EMV AID list"
            Case "018"
                sRes = "Select Language"
            Case "019"
                sRes = "Select EMV Account Type"
            Case "020"
                sRes = "Enter Tip"
            Case "021"
                sRes = "EMV card has been removed"

        End Select

        Return sRes
    End Function

    ''' <summary>
    ''' Posts args as an XML body to url and returns the trimmed response text. Failures do not
    ''' throw. Any exception is turned into a string that starts with "Error - " followed by the
    ''' exception text. This includes the WebException that GetResponse raises for a non-success
    ''' HTTP status or a timeout. Callers must check for that prefix before treating the result as
    ''' XML.
    ''' </summary>
    Private Function FreedomPayHttpPost(ByVal url As String, ByVal args As String) As String

        Dim request As HttpWebRequest = WebRequest.Create(url)
        Dim returnValue As String = ""
        Dim stream As System.IO.Stream = Nothing
        Try
            'Set HttpWebRequest properties

            request.ContentType = "text/xml"
            request.Method = "POST"
            ' 2 * 60 * 1000 = 120000 milliseconds, so the request waits up to two minutes for the
            ' server to respond.
            request.Timeout = 2 * 60 * 1000
            ' HTTP/1.0 with KeepAlive off makes each post use its own connection instead of
            ' reusing one.
            request.ProtocolVersion = HttpVersion.Version10
            request.KeepAlive = False
            ' ASCII encoding replaces any non-ASCII character in args with '?'. ContentLength is
            ' taken from this byte array, so it always matches the bytes written below.
            Dim data As Byte() = System.Text.Encoding.ASCII.GetBytes(args)

            'Set HttpWebRequest properties
            request.ContentLength = data.Length
            'Get Stream object 

            stream = request.GetRequestStream()

            'Write to the Stream 
            stream.Write(data, 0, data.Length)

            'Get HttpWebResponse from HttpPWebRequest.
            Dim response As HttpWebResponse = request.GetResponse()

            'Check if the response contains something.
            If Not (response Is Nothing) Then
                ' The whole body is read as one string and trimmed of surrounding whitespace
                ' before the reader, stream and response are closed.
                Dim ReceiveStream As Stream = response.GetResponseStream()

                Dim sr As New StreamReader(ReceiveStream)
                returnValue = sr.ReadToEnd().Trim()
                sr.Close()

                ReceiveStream.Close()
                response.Close()
            Else
                Return Nothing
            End If

        Catch exdf As Exception
            ' The error text becomes the normal return value, so this method never passes an
            ' exception to its caller.
            returnValue = [String].Format("Error - {0}", exdf.ToString())

        Finally
            ' Closes the request stream on both the success and failure paths; it is still Nothing
            ' when the failure came before GetRequestStream.
            If Not (stream Is Nothing) Then
                stream.Close()
                stream = Nothing
            End If
            If Not (request Is Nothing) Then
                request = Nothing
            End If
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' Parses sResponse as XML and returns its root element. XElement.Parse throws an XmlException
    ''' for malformed input, including the "Error - " text that FreedomPayHttpPost returns on
    ''' failure. Nothing here catches that exception, so callers must handle it or check the text
    ''' first.
    ''' </summary>
    Private Function ParseXMLResponse(ByVal sResponse As String) As XElement
        Dim sResult = String.Empty
        Dim root As XElement = XElement.Parse(sResponse)

        Dim kids As List(Of XElement) = root.Elements.ToList

        Return If(root Is Nothing, Nothing, root)


    End Function

    ''' <summary>
    ''' Returns the value of the first direct child of doc named sSearchFieldName, using the VB
    ''' Value extension on the element sequence, which yields Nothing when no such child exists.
    ''' Only direct children are searched, not deeper descendants. Any exception, such as one from a
    ''' null doc, is swallowed and also gives Nothing.
    ''' </summary>
    Private Function SearchXMLField(ByVal doc As XElement, ByVal sSearchFieldName As String) As String


        Try

            If doc.Elements(sSearchFieldName) Is Nothing Then
                Return Nothing

            Else
                Return doc.Elements(sSearchFieldName).Value
            End If

        Catch ex As Exception

        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Sends a void for a ticket through SendVoidToSmarking, but only when the integrapark_enabled
    ''' system setting is TRUE. Only the transaction objects that are passed in are added as
    ''' parameters, along with the ticket number and arrival time as strings. All errors, including
    ''' a non-zero ResultError from the send, are logged and never thrown, so a failed void does not
    ''' interrupt the caller.
    ''' </summary>
    Private Sub VoidSmarking(ByVal TicketNumber As String, ByVal ArrivalDateTime As String, Optional ByVal CashTransaction As CashTransaction = Nothing, Optional ByVal CreditCardTransaction As CreditCardTransaction = Nothing, Optional ByVal EftposTransaction As EftposTransaction = Nothing)
        Dim EnableSmarking As Boolean
        EnableSmarking = False
        Dim voidRequest As CVPSRequest
        Dim voidResponse As CVPSResponse

        Try
            ' Reads integrapark_enabled with "False" as the default. A missing record (Nothing)
            ' disables the send, the same as any value other than TRUE.
            Dim ocsi = New CVPS_DAL.SystemHandler.ConfigSystemItemsDAL().GetConfigByKey("integrapark_enabled", "False", -1, Nothing, "")
            If ocsi Is Nothing Then
                Exit Sub
            End If

            ' The comparison is case-insensitive, so "true", "True" and "TRUE" all enable the
            ' send.
            If ocsi.ConfigValue.ToUpper.Equals("TRUE") Then
                EnableSmarking = True
            End If

            If Not EnableSmarking Then
                Exit Sub
            End If

            voidRequest = New CVPSRequest
            voidResponse = New CVPSResponse

            voidRequest.Method = "SendVoidToSmarking"
            ' Parameters is cleared first so that only the keys added below reach
            ' SendVoidToSmarking.
            voidRequest.Parameters.Clear()
            If Not CashTransaction Is Nothing Then voidRequest.Parameters.Add("CashTransaction", CashTransaction)
            If Not CreditCardTransaction Is Nothing Then voidRequest.Parameters.Add("CreditCardTransaction", CreditCardTransaction)
            If Not EftposTransaction Is Nothing Then voidRequest.Parameters.Add("EftposTransaction", EftposTransaction)

            voidRequest.Parameters.Add("TicketNumber", TicketNumber)
            voidRequest.Parameters.Add("ArrivalDateTime", ArrivalDateTime)

            voidResponse = SendVoidToSmarking(voidRequest)
            If voidResponse IsNot Nothing Then
                If voidResponse.ResultError <> 0 Then
                    _log.Error(String.Format("Error sending transaction to Smarking. {0}", voidResponse.Message))
                Else
                    ' The success flag arrives serialized in Results when UseWCFCommunication is
                    ' on, and as a boxed Boolean in ResultsObject otherwise, so this branch must
                    ' match the transport setting.
                    If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) = True Then
                        Dim bResult As Boolean = SerializationHelper.SerializationHelpers.Deserialize(Of Boolean)(voidResponse.Results)
                    Else
                        Dim bResult As Boolean = CType(voidResponse.ResultsObject, Boolean)
                    End If
                End If
            End If

        Catch exp As Exception
            _log.Error("Error sending transaction to Smarking. ", exp)
        Finally
            voidRequest = Nothing
            voidResponse = Nothing
        End Try


    End Sub

    ''' <summary>
    ''' Records a vehicle retrieval by a valet employee. EmployeeNumber or EmployeeID,
    ''' ParkingTransId, RetrieveLocationId and Timestamp are required; ConnectionString and
    ''' CheckEmployeeTime are optional. RequestsDAL.SetRetrieval decides the outcome: ResultError is
    ''' 0 on success, -100 when the DAL reports error code -100, and -1000 with a message for any
    ''' other failure. Only a result of 0 leads on to the SMS configuration lookup and event
    ''' publishing.
    ''' </summary>
    Private Function SetRetrieval(ByVal Request As CVPSRequest) As CVPSResponse
        Dim objResponse As New CVPSResponse
        Dim requestBLL As New ValetHandler.RequestsDAL
        Dim EmployeeNumber As String = String.Empty
        ' The value -1 marks the id as not supplied when the employee is identified by
        ' EmployeeNumber instead.
        Dim EmployeeID As Integer = -1
        Dim ParkingTransID As Integer
        Dim RetrieveLocationId As Integer
        Dim lDeviceTimestamp As Long
        Dim CheckEmployeeTime As Boolean
        Dim connectionString = ""

        Try
            If Request.Parameters.ContainsKey("ConnectionString") Then
                connectionString = CType(Request.Parameters("ConnectionString"), String)
            End If

            ' EmployeeNumber wins when both keys are present, and EmployeeID then stays -1. When
            ' only EmployeeID is given, EmployeeNumber stays empty; the DAL receives both values
            ' either way.
            If Request.Parameters.ContainsKey("EmployeeNumber") Then
                EmployeeNumber = CType(Request.Parameters("EmployeeNumber"), String)
            ElseIf Request.Parameters.ContainsKey("EmployeeID") Then
                EmployeeID = CType(Request.Parameters("EmployeeID"), Integer)
            Else
                ' A missing required parameter throws here. The outer Catch logs and rethrows it,
                ' so the caller gets an exception instead of a CVPSResponse.
                Throw New Exception("Parameter Employee Number or Id is not present.")
            End If
            If Request.Parameters.ContainsKey("ParkingTransId") Then
                ParkingTransID = CType(Request.Parameters("ParkingTransId"), Integer)
            Else
                Throw New Exception("Parameter ParkingTransId is not present.")
            End If

            If Request.Parameters.ContainsKey("RetrieveLocationId") Then
                RetrieveLocationId = CType(Request.Parameters("RetrieveLocationId"), Integer)
            Else
                Throw New Exception("Parameter RetrieveLocationId is not present.")
            End If
            If Request.Parameters.ContainsKey("Timestamp") Then
                lDeviceTimestamp = CType(Request.Parameters("Timestamp"), Long)
            Else
                Throw New Exception("Parameter Timestamp is not present.")

            End If

            ' This parameter is optional; when it is absent, CheckEmployeeTime keeps its default
            ' of False.
            If Request.Parameters.ContainsKey("CheckEmployeeTime") Then
                CheckEmployeeTime = CType(Request.Parameters("CheckEmployeeTime"), Boolean)
            End If
            ' ErrorCode starts at 0 and is read after the call to tell the -100 case apart from
            ' other failures.
            Dim ErrorCode As Integer
            If requestBLL.SetRetrieval(EmployeeNumber, ParkingTransID, RetrieveLocationId, EmployeeID, lDeviceTimestamp, ErrorCode, CheckEmployeeTime, False, Nothing, connectionString) Then
                objResponse.ResultError = 0
                objResponse.Message = ""
            Else
                ' A DAL error code of -100 is passed through as ResultError -100 with no message
                ' and no log entry. Every other failure becomes -1000 with a fixed message and an
                ' error log; for example, ErrorCode 0 after a failed call gives -1000.
                If ErrorCode <> -100 Then
                    objResponse.ResultError = -1000
                    objResponse.Message = "An error ocurred trying to Set the Retrieval."
                    _log.Error(String.Format("An error ocurred trying to apply the request, on method {0}, RequestProcessor. EmployeeId:{1}, ParkingTransId:{2}, RetrieveLocationId:{3}", "SetRetrieval", EmployeeNumber, ParkingTransID, RetrieveLocationId))
                Else
                    objResponse.ResultError = -100
                End If
            End If

            ' Runs only after a successful retrieval. Any exception in this block is logged and
            ' leaves ResultError at 0.
            If objResponse.ResultError = 0 Then
                Dim oConfigDAL As New CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
                Try
                    ' smsrequests_SendRetrievalMessage defaults to "False". The message text is
                    ' looked up only when this flag is TRUE and the ticket has a non-empty phone
                    ' number.
                    Dim ocsi As CVPS_Objects.ConfigSystemItem = oConfigDAL.GetConfigByKey("smsrequests_SendRetrievalMessage", "False", -1, Nothing, "")
                    If Not ocsi Is Nothing Then
                        If ocsi.ConfigValue.ToUpper.Equals("TRUE") Then
                            Dim objTicketInformation = requestBLL.RetrieveTicketInformation(ParkingTransID, "", Nothing)
                            If Not objTicketInformation Is Nothing Then
                                If Not String.IsNullOrEmpty(objTicketInformation.Phone) Then
                                    ocsi = oConfigDAL.GetConfigByKey("smsrequests_RetrievalMessage", "Your vehicle has been retrieved.", -1, Nothing, "")
                                End If
                            End If
                        End If

                    End If
                Catch exp As Exception
                    _log.Error("Error attempting to send SMS message. ", exp)
                Finally
                    oConfigDAL = Nothing
                End Try
            End If

            ' Publishing has its own Try, so a failure to reach the event service is logged
            ' without turning a completed retrieval into an exception.
            Try
                If objResponse.ResultError = 0 Then
                    'Publish - ticket retrieved
                    Dim ocsi As CVPS_Objects.ConfigSystemItem = New SystemHandler.ConfigSystemItemsDAL().GetConfigByKey("api_sendevents", "False", -1, Nothing, "")

                    ' Publishing is gated by api_sendevents, which is compared case-insensitively
                    ' like the other TRUE flags.
                    If ocsi IsNot Nothing AndAlso ocsi.ConfigValue.ToUpper.Equals("TRUE") Then
                        _log.Info("Publish - ticket retrieved")

                        Dim TicketsBLL = New ValetHandler.TicketsDAL()
                        Dim oConfigDAL As New SystemHandler.ConfigSystemItemsDAL()
                        Dim objTicketInformation = TicketsBLL.RetrieveTicketByParkingTransID(ParkingTransID, connectionString)

                        Dim ehs As EventHandlingService.EventHandlingServiceClient = New EventHandlingService.EventHandlingServiceClient()
                        Dim psr As EventHandlingService.PublishRequest = New EventHandlingService.PublishRequest()
                        Dim psa As EventHandlingService.PublishResponse = New EventHandlingService.PublishResponse()

                        ' The token comes from the current user on RequestProcessor.SASC, so that
                        ' user must be set before this request runs.
                        psr.AuthenticationToken = RequestProcessor.SASC.CurrentUser.AuthenticationToken
                        psr.ServiceCallerId = 8
                        ' PropertyId falls back to "0" through the default passed to
                        ' GetConfigByKey.
                        psr.PropertyId = oConfigDAL.GetConfigByKey("api_propertyid", "0", -1, Nothing, "").ConfigValue
                        psr.Event = New EventHandlingService.EventDefinition
                        psr.Event.Name = "Ticket Retrieved"
                        psr.Event.ModuleId = 8

                        ' Retrieval events carry four named values: the ticket number, the
                        ' retrieving employee's id and full name, and the ticket's AreaID. All
                        ' four are read from the ticket reloaded after the update.
                        Dim lisIvsd = New List(Of EventHandlingService.EventData)
                        Dim ivsd = New EventHandlingService.EventData
                        ivsd.Name = "TicketNumber"
                        ivsd.Value = objTicketInformation.TicketNumber
                        lisIvsd.Add(ivsd)

                        ivsd = New EventHandlingService.EventData
                        ivsd.Name = "EmployeeId"
                        ivsd.Value = objTicketInformation.RetrievalByEmployeeID
                        lisIvsd.Add(ivsd)

                        ivsd = New EventHandlingService.EventData
                        ivsd.Name = "EmployeeName"
                        ivsd.Value = objTicketInformation.RetrievalByEmployeeFullName
                        lisIvsd.Add(ivsd)

                        ivsd = New EventHandlingService.EventData
                        ivsd.Name = "AreaID"
                        ivsd.Value = objTicketInformation.AreaID
                        lisIvsd.Add(ivsd)


                        psr.EventData = lisIvsd.ToArray()

                        ' CloseServiceClient runs in Finally, so the client is closed whether
                        ' Publish returns or throws. A thrown exception then reaches the publish
                        ' Catch below.
                        Try
                            psa = ehs.Publish(psr)
                        Finally
                            CloseServiceClient(ehs)
                        End Try

                        ' A failed publish is only logged at Info level and never changes
                        ' objResponse.
                        If psa IsNot Nothing Then
                            If psa.IsSuccess = True Then
                                _log.Info("Publish successful - ticket retrieved")
                            Else
                                _log.Info(String.Format("Publish unsuccessful - ticket retrieved - {0}", psa.ErrorMessage))
                            End If
                        Else
                            _log.Info("Publish response is nothing")
                        End If
                    End If
                End If
            Catch exp As Exception
                _log.Error("Error in publish - ticket retrieved. ", exp)
            End Try

            ' Set after the optional steps, so it is filled on every path that returns normally.
            objResponse.MethodProcessed = Request.Method

        Catch exp As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RequestProcessor.", "SetRetrieval"), exp)
            Throw exp
        End Try
        Return objResponse

    End Function

    ''' <summary>
    ''' Records a vehicle delivery by a valet employee. EmployeeId, ParkingTransId and
    ''' DeliveryLocationId are required and ConnectionString is optional; unlike in SetRetrieval,
    ''' the connection string is also passed to the follow-up lookups. A failed
    ''' RequestsDAL.SetDelivery gives ResultError 1000, which is positive unlike the -1000 used for
    ''' retrieval. A failure also skips the pager, SMS and publish steps that follow.
    ''' </summary>
    Private Function SetDelivery(ByVal Request As CVPSRequest) As CVPSResponse
        Dim objResponse As New CVPSResponse
        Dim requestBLL As New ValetHandler.RequestsDAL
        Dim parkingPagerBLL As New ValetHandler.ParkingPagerDAL
        Dim applicationsBLL As New SystemHandler.ApplicationsDAL



        Dim EmployeeID As Integer
        Dim ParkingTransID As Integer
        Dim DeliveryLocationId As Integer
        Dim lParkingPagers As List(Of ParkingPager)
        Dim connectionString As String = ""
        Dim ResultError As Integer

        Try
            If Request.Parameters.ContainsKey("ConnectionString") Then
                connectionString = CType(Request.Parameters("ConnectionString"), String)
            End If
            If Request.Parameters.ContainsKey("EmployeeId") Then
                EmployeeID = CType(Request.Parameters("EmployeeId"), Integer)
            Else
                ' As in SetRetrieval, a missing parameter throws, and the outer Catch logs and
                ' rethrows it.
                Throw New Exception("Parameter EmployeeId is not present.")
            End If
            If Request.Parameters.ContainsKey("ParkingTransId") Then
                ParkingTransID = CType(Request.Parameters("ParkingTransId"), Integer)
            Else
                Throw New Exception("Parameter ParkingTransId is not present.")
            End If
            If Request.Parameters.ContainsKey("DeliveryLocationId") Then
                DeliveryLocationId = CType(Request.Parameters("DeliveryLocationId"), Integer)
            Else
                Throw New Exception("Parameter DeliveryLocationId is not present.")
            End If

            If requestBLL.SetDelivery(EmployeeID, ParkingTransID, DeliveryLocationId, False, Nothing, connectionString) Then
                objResponse.ResultError = 0
            Else
                objResponse.ResultError = 1000
            End If

            If objResponse.ResultError = 0 Then
                ' Runs only after a successful delivery and loads the pagers for this parking
                ' transaction; a Nothing or empty list skips the loop.
                lParkingPagers = parkingPagerBLL.RetrieveParkingPager(0, ParkingTransID, connectionString)
                If Not lParkingPagers Is Nothing AndAlso lParkingPagers.Count > 0 Then
                    For Each oParkingPager As ParkingPager In lParkingPagers
                        ' Date.MinValue marks a pager that has no delivery time yet. Only those
                        ' pagers get the server time and are saved with MODIFY, so a pager already
                        ' stamped keeps its first time. For example, a pager still at 1/1/0001 is
                        ' updated, while one stamped earlier is left alone.
                        If DateTime.Compare(oParkingPager.DeliveryDateTime, Date.MinValue) = 0 Then
                            oParkingPager.DeliveryDateTime = applicationsBLL.GetServerDateTime(Nothing, "")
                            parkingPagerBLL.AddUpdateOrDeleteParkingPager(oParkingPager, Enums.Actions.MODIFY, ResultError, connectionString)
                        End If
                    Next
                End If
            End If

            ' Applies the same SMS configuration lookup as retrieval, here against
            ' connectionString. Failures are logged and leave ResultError at 0.
            If objResponse.ResultError = 0 Then
                Dim oConfigDAL As New CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
                Try
                    ' smsrequests_SendDeliveryMessage defaults to "False". The delivery text is
                    ' read only when this flag is TRUE and the ticket has a phone number.
                    Dim ocsi As CVPS_Objects.ConfigSystemItem = oConfigDAL.GetConfigByKey("smsrequests_SendDeliveryMessage", "False", -1, Nothing, connectionString)
                    If Not ocsi Is Nothing Then
                        If ocsi.ConfigValue.ToUpper.Equals("TRUE") Then
                            Dim objTicketInformation = requestBLL.RetrieveTicketInformation(ParkingTransID, connectionString, Nothing)
                            If Not objTicketInformation Is Nothing Then
                                If Not String.IsNullOrEmpty(objTicketInformation.Phone) Then
                                    ocsi = oConfigDAL.GetConfigByKey("smsrequests_DeliveryMessage", "Your vehicle has been delivered.", -1, Nothing, connectionString)
                                End If
                            End If
                        End If

                    End If
                Catch exp As Exception
                    _log.Error("Error attempting to send SMS message. ", exp)
                Finally
                    oConfigDAL = Nothing
                End Try
            End If

            ' This Try keeps publish failures from turning a completed delivery into an exception.
            Try
                If objResponse.ResultError = 0 Then
                    'Publish - ticket delivered
                    Dim ocsi As CVPS_Objects.ConfigSystemItem = New SystemHandler.ConfigSystemItemsDAL().GetConfigByKey("api_sendevents", "False", -1, Nothing, connectionString)

                    If ocsi IsNot Nothing AndAlso ocsi.ConfigValue.ToUpper.Equals("TRUE") Then
                        _log.Info("Publish - ticket delivered")

                        Dim TicketsBLL = New ValetHandler.TicketsDAL()
                        Dim oConfigDAL As New SystemHandler.ConfigSystemItemsDAL()
                        Dim objTicketInformation = TicketsBLL.RetrieveTicketByParkingTransID(ParkingTransID, connectionString)

                        Dim ehs As EventHandlingService.EventHandlingServiceClient = New EventHandlingService.EventHandlingServiceClient()
                        Dim psr As EventHandlingService.PublishRequest = New EventHandlingService.PublishRequest()
                        Dim psa As EventHandlingService.PublishResponse = New EventHandlingService.PublishResponse()

                        ' As in SetRetrieval, the token depends on SASC.CurrentUser being set, and
                        ' PropertyId falls back to "0".
                        psr.AuthenticationToken = RequestProcessor.SASC.CurrentUser.AuthenticationToken
                        psr.ServiceCallerId = 8
                        psr.PropertyId = oConfigDAL.GetConfigByKey("api_propertyid", "0", -1, Nothing, connectionString).ConfigValue
                        psr.Event = New EventHandlingService.EventDefinition
                        psr.Event.Name = "Ticket Delivered"
                        psr.Event.ModuleId = 8

                        ' The first three values are the ticket number and the delivering
                        ' employee's id and full name, taken from the reloaded ticket.
                        Dim lisIvsd = New List(Of EventHandlingService.EventData)
                        Dim ivsd = New EventHandlingService.EventData
                        ivsd.Name = "TicketNumber"
                        ivsd.Value = objTicketInformation.TicketNumber
                        lisIvsd.Add(ivsd)

                        ivsd = New EventHandlingService.EventData
                        ivsd.Name = "EmployeeId"
                        ivsd.Value = objTicketInformation.DeliveryByEmployeeID
                        lisIvsd.Add(ivsd)

                        ivsd = New EventHandlingService.EventData
                        ivsd.Name = "EmployeeName"
                        ivsd.Value = objTicketInformation.DeliveryByEmployeeFullName
                        lisIvsd.Add(ivsd)

                        ' Occupancy figures for the ticket's arrival location are added only when
                        ' GetTotalSpacesAndOccupiedSpaces returns an Area. In that case the event
                        ' carries six values: ticket, employee id, employee name, GaragaSpace,
                        ' CurrentOccupancy and AreaID. Otherwise it carries just the first three.
                        Dim areaSpaces As Area = GetTotalSpacesAndOccupiedSpaces(objTicketInformation.ArrivalLocationID, connectionString)

                        If areaSpaces IsNot Nothing Then
                            Dim totalSpace = New EventHandlingService.EventData
                            totalSpace.Name = "GaragaSpace"
                            totalSpace.Value = areaSpaces.TotalSpaces
                            lisIvsd.Add(totalSpace)

                            Dim totalOccupied = New EventHandlingService.EventData
                            totalOccupied.Name = "CurrentOccupancy"
                            totalOccupied.Value = areaSpaces.TotalOccupied
                            lisIvsd.Add(totalOccupied)

                            Dim areaId = New EventHandlingService.EventData
                            areaId.Name = "AreaID"
                            areaId.Value = objTicketInformation.ArrivalLocationID
                            lisIvsd.Add(areaId)

                            psr.EventData = lisIvsd.ToArray()

                        End If

                        ' Assigning EventData again after the If ensures it is set on both paths,
                        ' including when no Area was found.
                        psr.EventData = lisIvsd.ToArray()

                        ' Closing the client in Finally releases it even when Publish throws; the
                        ' exception is then logged by the Catch below.
                        Try
                            psa = ehs.Publish(psr)
                        Finally
                            CloseServiceClient(ehs)
                        End Try

                        If psa IsNot Nothing Then
                            If psa.IsSuccess = True Then
                                _log.Info("Publish successful - ticket delivered")
                            Else
                                _log.Info(String.Format("Publish unsuccessful - ticket delivered - {0}", psa.ErrorMessage))
                            End If
                        Else
                            _log.Info("Publish response is nothing")
                        End If
                    End If
                End If
            Catch exp As Exception
                _log.Error("Error in publish - ticket delivered. ", exp)
            End Try

            ' MethodProcessed and an empty Message are set together once the optional steps
            ' finish, on every path that returns normally.
            objResponse.MethodProcessed = Request.Method
            objResponse.Message = ""

        Catch exp As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RequestProcessor.", "SetDelivery"), exp)
            Throw exp
        End Try
        Return objResponse

    End Function

#End Region

End Class

Imports ZenlaFen.CVPS_Objects
Imports System.IO.Compression
Imports ZenlaFen.ElriRiaServices
Imports CommonUtilities
Imports CommonUtilities.SerializationHelper
Imports ZenlaFen.CVPS_Objects.OnlineCreditPaymentProvider
Imports System.Net.Json
Imports ZenlaFen.CVPS_Objects.PaymentProvider

Partial Public Class RequestProcessor

#Region "Member Variables"
#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Marks a ticket as having left the garage and returns ResultError 0 when the data layer
    ''' reports success, or 1000 otherwise. EmployeeId, ParkingTransId and GarageExitLocationId are
    ''' required; a missing one throws, and the outer catch logs and rethrows it, so the caller gets
    ''' an exception rather than an error code. Once the exit is recorded, a failure in event
    ''' publishing or in the Skidata manual exit is logged only and does not change the response.
    ''' </summary>
    Private Function SetGarageExit(Request As CVPSRequest) As CVPSResponse
        Dim vResponse As New CVPSResponse
        Dim vRequestDAL As New CVPS_DAL.ValetHandler.RequestsDAL
        Dim vEmployeeId As Integer
        Dim vParkingTransId As Integer
        Dim vGarageExitLocationId As Integer
        ' Used only to look up the ticket when building the published event. The data-layer exit
        ' call below receives an empty string instead.
        Dim vConnectionString As String = ""

        Try
            '' Retrieving connection string
            If Request.Parameters.ContainsKey("ConnectionString") = True Then
                vConnectionString = CStr(Request.Parameters.Item("ConnectionString"))
            End If

            ' Key names here use a lowercase "d" (EmployeeId, ParkingTransId). A request built
            ' with the "ID" spelling that SetRequestWithPayment reads will fail these presence
            ' checks.
            If Request.Parameters.ContainsKey("EmployeeId") = True Then
                vEmployeeId = CInt(Request.Parameters.Item("EmployeeId"))
            Else
                Throw New Exception("Parameter EmployeeId is not present.")
            End If

            If Request.Parameters.ContainsKey("ParkingTransId") = True Then
                vParkingTransId = CInt(Request.Parameters.Item("ParkingTransId"))
            Else
                Throw New Exception("Parameter ParkingTransId is not present.")
            End If

            If Request.Parameters.ContainsKey("GarageExitLocationId") = True Then
                vGarageExitLocationId = CInt(Request.Parameters.Item("GarageExitLocationId"))
            Else
                Throw New Exception("Parameter GarageExitLocationId is not present.")
            End If

            ' A False result is not an exception. It becomes error code 1000, and both the event
            ' and the Skidata step are then skipped.
            If vRequestDAL.SetGarageExit(vEmployeeId, vParkingTransId, vGarageExitLocationId, "") = True Then
                vResponse.ResultError = 0
            Else
                vResponse.ResultError = 1000
            End If

            '' Publish event
            Try
                ' Publishing is gated twice: the exit must have succeeded, and the api_sendevents
                ' setting must read TRUE in any letter case. A missing setting defaults to
                ' "False", so nothing is published.
                If vResponse.ResultError = 0 Then
                    Dim vApiSendEventsSystemConfig As ConfigSystemItem = New CVPS_DAL.SystemHandler.ConfigSystemItemsDAL().GetConfigByKey("api_sendevents", "False", -1, Nothing, "")
                    If Not vApiSendEventsSystemConfig Is Nothing Then
                        If vApiSendEventsSystemConfig.ConfigValue.ToUpper().Equals("TRUE") = True Then
                            _log.Info("Publish - ticket exited garage")
                            Dim vTicketsDAL As New CVPS_DAL.ValetHandler.TicketsDAL
                            Dim vConfigDAL As New CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
                            Dim vEmployeesDAL As New CVPS_DAL.EmployeesHandler.EmployeesDAL
                            ' Re-reads the ticket after the exit is saved, so the employee ID sent
                            ' in the event comes from the stored ticket rather than from the
                            ' request parameter.
                            Dim vTicket As TicketInformation = vTicketsDAL.RetrieveTicketByParkingTransID(vParkingTransId, vConnectionString)
                            Dim vEventHandlingServiceClient As New EventHandlingService.EventHandlingServiceClient
                            Dim vEventHandlingServiceRequest As New EventHandlingService.PublishRequest
                            ' Starts as a new object, so the Nothing check below only fires when
                            ' Publish itself returns Nothing.
                            Dim vEventHandlingServiceResponse As New EventHandlingService.PublishResponse

                            vEventHandlingServiceRequest.AuthenticationToken = SASC.CurrentUser.AuthenticationToken
                            vEventHandlingServiceRequest.ServiceCallerId = CVPSServicesCallerIds.OnlineDispatching
                            ' CInt of the api_propertyid setting, which defaults to "0". A
                            ' non-numeric value throws here, and the surrounding catch then logs
                            ' it and skips publishing.
                            vEventHandlingServiceRequest.PropertyId = CInt(vConfigDAL.GetConfigByKey("api_propertyid", "0", -1, Nothing, "").ConfigValue)
                            vEventHandlingServiceRequest.Event = New EventHandlingService.EventDefinition()
                            vEventHandlingServiceRequest.Event.Name = "Ticket Garage Exit"
                            vEventHandlingServiceRequest.Event.ModuleId = CVPSServicesCallerIds.OnlineDispatching

                            Dim vEventDataList As New List(Of EventHandlingService.EventData)

                            Dim vTicketNumberData As New EventHandlingService.EventData
                            vTicketNumberData.Name = "TicketNumber"
                            vTicketNumberData.Value = vTicket.TicketNumber
                            vEventDataList.Add(vTicketNumberData)

                            Dim vEmployeeIdData As New EventHandlingService.EventData
                            vEmployeeIdData.Name = "EmployeeId"
                            vEmployeeIdData.Value = CStr(vTicket.GarageExit_EmployeeID)
                            vEventDataList.Add(vEmployeeIdData)

                            ' EmployeeName is added only when the employee is found. The event
                            ' therefore carries either three or four data items, in the order they
                            ' are added.
                            Dim vEmployee As CVPS_Objects.Employee = vEmployeesDAL.RetrieveEmployee(vTicket.GarageExit_EmployeeID, Nothing, "")
                            If Not vEmployee Is Nothing Then
                                Dim vEmployeeNameData As New EventHandlingService.EventData
                                vEmployeeNameData.Name = "EmployeeName"
                                vEmployeeNameData.Value = vEmployee.EmployeeFullName
                                vEventDataList.Add(vEmployeeNameData)
                            End If

                            Dim vAreaIdData As New EventHandlingService.EventData
                            vAreaIdData.Name = "AreaID"
                            vAreaIdData.Value = CStr(vTicket.AreaID)
                            vEventDataList.Add(vAreaIdData)

                            vEventHandlingServiceRequest.EventData = vEventDataList.ToArray()
                            Try
                                ' The Finally closes the client even when Publish throws. That
                                ' exception still reaches the catch below, which logs it.
                                vEventHandlingServiceResponse = vEventHandlingServiceClient.Publish(vEventHandlingServiceRequest)
                            Finally
                                CloseServiceClient(vEventHandlingServiceClient)
                            End Try
                            ' Publish failures and null responses are logged at Info level only.
                            ' The caller's response already holds ResultError 0 and stays
                            ' unchanged.
                            If Not vEventHandlingServiceResponse Is Nothing Then
                                If vEventHandlingServiceResponse.IsSuccess = True Then
                                    _log.Info("Publish successful - ticket exited garage")
                                Else
                                    _log.Info(String.Format("Publish unsuccessful - ticket exited garage - {0}", vEventHandlingServiceResponse.ErrorMessage))
                                End If
                            Else
                                _log.Info("Publish response is nothing")
                            End If

                        End If
                    End If
                End If
            Catch vEx As Exception
                _log.Error("Error in publish - ticket exited garage. ", vEx)
            End Try

            ' These fields are set after the publish block, so they are filled in even when
            ' publishing failed.
            vResponse.MethodProcessed = Request.Method
            vResponse.Message = ""

            Try
                ' Sends a manual exit to Skidata only when the selfparking_system setting equals
                ' SKIDATA_BEI in any letter case and the exit succeeded. If the setting lookup
                ' returns Nothing, the resulting exception is caught and logged below.
                If New CVPS_DAL.SystemHandler.ConfigSystemItemsDAL().GetConfigByKey("selfparking_system", "", -1, Nothing, "").ConfigValue.ToUpper().Equals("SKIDATA_BEI") = True Then
                    If IsNumeric(vResponse.ResultError) = True Then
                        If vResponse.ResultError = CVPSServicesErrorIds.None Then
                            Dim pvCWITWP As CVPS_Objects.TicketInformation
                            Dim vValetRequestsDal As CVPS_DAL.ValetHandler.RequestsDAL = New CVPS_DAL.ValetHandler.RequestsDAL

                            ' Loads the full ticket information by transaction ID, which is what
                            ' SkidataManualExit takes as input.
                            pvCWITWP = vValetRequestsDal.RetrieveTicketInformation(vParkingTransId, "", Nothing)
                            SkidataManualExit(pvCWITWP)
                        End If
                    End If
                End If
            Catch ex As Exception
                _log.Error("Error sending Skidata Manual Exit. ", ex)
            End Try


        Catch ex As Exception
            ' Rethrows instead of returning an error response, unlike SetRequestWithPayment, which
            ' converts exceptions into OperationError.
            _log.Error(String.Format("An error ocurred on method {0}, RequestProcessor.", "SetGarageExit"), ex)
            Throw ex
        End Try

        Return vResponse
    End Function

    ''' <summary>
    ''' Writes a client-supplied message to the service log at the requested level and returns
    ''' ResultError 0. UserId and TransId are optional and default to empty strings.
    ''' </summary>
    Private Function Log(Request As CVPSRequest) As CVPSResponse
        Dim vResponse As New CVPSResponse
        Dim vRequestDAL As New CVPS_DAL.ValetHandler.RequestsDAL

        Try
            ' Message and Type are read without a presence check. An absent key throws, and the
            ' catch below logs and rethrows.
            Dim vMessage As String = CStr(Request.Parameters.Item("Message"))
            Dim vType As String = CStr(Request.Parameters.Item("Type"))
            Dim vUserId As String
            Dim vTransId As String

            If Request.Parameters.ContainsKey("UserId") = True Then
                vUserId = CStr(Request.Parameters.Item("UserId"))
            Else
                vUserId = String.Empty
            End If

            If Request.Parameters.ContainsKey("TransId") = True Then
                vTransId = CStr(Request.Parameters.Item("TransId"))
            Else
                vTransId = String.Empty
            End If

            ' A Type that matches none of the five names writes nothing, yet the method still
            ' returns ResultError 0.
            Select Case vType
                Case "Error" : _log.Error(vMessage, vUserId, vTransId)
                Case "Warn" : _log.Warn(vMessage, vUserId, vTransId)
                Case "Debug" : _log.Debug(vMessage, vUserId, vTransId)
                Case "Info" : _log.Info(vMessage, vUserId, vTransId)
                Case "Fatal" : _log.Fatal(vMessage, vUserId, vTransId)
            End Select

            vResponse.MethodProcessed = Request.Method
            vResponse.Message = ""
            vResponse.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RequestProcessor.", "Log"), ex)
            Throw ex
        End Try

        Return vResponse
    End Function

    ''' <summary>
    ''' Records a retrieval request together with its payment. It reads the IDs, dates and
    ''' serialized payment lists, derives a fee status from the approved transactions, validates the
    ''' inputs, saves through the data layer and may publish a "Ticket Requested" event. Validation
    ''' failures return InvalidParameterValue. Any exception returns OperationError instead of
    ''' propagating.
    ''' </summary>
    Private Function SetRequestWithPayment(Request As CVPSRequest) As CVPSResponse
        Dim vResponse As New CVPSResponse
        Dim vRequestDAL As New CVPS_DAL.ValetHandler.RequestsDAL
        ' Effectively required. The TotalFee adjustment below dereferences it on every path, so an
        ' absent ParkingFee ends in the outer catch with OperationError.
        Dim vParkingFee As ParkingFee = Nothing
        ' The pay-method code saved with the request. It is chosen from card, room, player-card,
        ' mobile and Eftpos data in that order, and later branches overwrite earlier ones.
        Dim vFeeStatus As Integer

        Dim vEmployeeID As Integer
        Dim vParkingTransID As Integer
        Dim vLocationID As Integer
        Dim vRequestDateTime As Date
        Dim vPaidDateTime As Date
        Dim vRequestTypeID As Integer
        Dim vGuestTypeID As Integer
        Dim vUserName As String = String.Empty
        Dim vCreditCardTransactions As New List(Of CreditCardTransaction)
        Dim vMobilePaymentsTransactions As New List(Of MobilePaymentTransaction)
        Dim vEftposTransactions As New List(Of EftposTransaction)
        Dim vHotelIsCheckedOut As Boolean = False
        ' Stays -1 unless RetrieveBy is present and numeric; a non-numeric value is ignored rather
        ' than rejected.
        Dim vRetrieveBy As Integer = -1
        Dim vTipAmount As Decimal = 0

        ' Used only for the ticket lookup when publishing. The save itself is not given this
        ' value.
        Dim vConnectionString As String = ""

        Try
            _log.Info("********* Entering Set Request With Payment ***********")
            '' Retrieving connection string
            If Request.Parameters.ContainsKey("ConnectionString") = True Then
                vConnectionString = CStr(Request.Parameters.Item("ConnectionString"))
            End If

            If Request.Parameters.ContainsKey("EmployeeID") = True Then
                vEmployeeID = CInt(Request.Parameters.Item("EmployeeID"))
            End If
            If Request.Parameters.ContainsKey("ParkingTransID") = True Then
                vParkingTransID = CInt(Request.Parameters.Item("ParkingTransID"))
            End If
            If Request.Parameters.ContainsKey("LocationID") = True Then
                vLocationID = CInt(Request.Parameters.Item("LocationID"))
            End If
            If Request.Parameters.ContainsKey("RequestDateTime") = True Then
                vRequestDateTime = CDate(Request.Parameters.Item("RequestDateTime"))
            End If
            If Request.Parameters.ContainsKey("PaidDateTime") = True Then
                vPaidDateTime = CDate(Request.Parameters.Item("PaidDateTime"))
            End If
            If Request.Parameters.ContainsKey("RequestTypeID") = True Then
                vRequestTypeID = CInt(Request.Parameters.Item("RequestTypeID"))
            End If

            If Request.Parameters.ContainsKey("RetrieveBy") = True Then
                ' IsNumeric guards the conversion, so a malformed RetrieveBy silently keeps the -1
                ' default.
                If IsNumeric(Request.Parameters.Item("RetrieveBy")) = True Then
                    vRetrieveBy = CInt(Request.Parameters.Item("RetrieveBy"))
                End If
            End If

            If Request.Parameters.ContainsKey("ParkingFee") = True Then
                ' The value must be a Byte array holding a serialized ParkingFee. Any other type
                ' makes DirectCast throw, which ends as OperationError.
                vParkingFee = SerializationHelpers.Deserialize(Of ParkingFee)(DirectCast(Request.Parameters.Item("ParkingFee"), Byte()))
            End If

            ''QA-141
            _log.Info(String.Format("{0}:{1}", "ParkingTransID:", vParkingTransID.ToString()))
            ' Wrapped so that a missing ParkingFee does not stop at the logging step. The
            ' exception is logged and processing continues to the fee-status logic.
            Try
                _log.Info(String.Format("{0}:{1}", "Parking Fee:", vParkingFee.ParkingFee.ToString()))
                _log.Info(String.Format("{0}:{1}", "Discount Amount:", vParkingFee.TotalDiscounts))
                _log.Info(String.Format("{0}:{1}", "Service Amount:", vParkingFee.TotalServices))
                _log.Info(String.Format("{0}:{1}", "Tax Amount:", vParkingFee.TotalTax))
                _log.Info(String.Format("{0}:{1}", "TotalFee:", vParkingFee.TotalFee))
                _log.Info(String.Format("{0}:{1}", "Discount Count:", vParkingFee.TotalDiscountsCount))
                _log.Info(String.Format("{0}:{1}", "Service Count:", vParkingFee.TotalServicesCount))
            Catch ex As Exception
                _log.Info("Not able to log any value information.", ex)
            End Try
            ''

            If Request.Parameters.ContainsKey("CreditCardTransactions") = True Then
                ' Card transactions count only when StatusCode is exactly "A". Both the count and
                ' the summed amount of approved transactions drive the fee status.
                vCreditCardTransactions = SerializationHelpers.Deserialize(Of List(Of CreditCardTransaction))(DirectCast(Request.Parameters.Item("CreditCardTransactions"), Byte()))
                'We should only find one approved credit transaction here so essentially this variable will either be 1 or 0
                Dim vCountOfApprovedCreditCardTransactions As Integer = 0
                Dim vAmountPaidByApprovedCreditCardTransactions As Decimal = 0
                For Each vCreditCardTransaction As CreditCardTransaction In vCreditCardTransactions
                    If vCreditCardTransaction.StatusCode = "A" Then
                        vCountOfApprovedCreditCardTransactions += 1
                        vAmountPaidByApprovedCreditCardTransactions += vCreditCardTransaction.Amount
                    End If
                Next
                'If we have one approved credit card transaction then either the ticket has been paid in full
                'or additional vehicles weren't parked using the same player card or hotel room id
                If vCountOfApprovedCreditCardTransactions > 0 Then
                    ' With more than one approved transaction the status is TransMulti, whatever
                    ' the amounts. With exactly one, the amount is compared with TotalFee: for
                    ' example, a TotalFee of 20 with an approved 15 gives TransTypePartial, while
                    ' an approved 20 or more gives TransCrdCard.
                    If vCountOfApprovedCreditCardTransactions > 1 Then
                        vFeeStatus = CVPSServicesPayMethodIds.TransMulti
                    Else
                        'If total fee for parking ticket is not paid in full
                        If vAmountPaidByApprovedCreditCardTransactions < vParkingFee.TotalFee Then
                            vFeeStatus = CVPSServicesPayMethodIds.TransTypePartial
                        Else
                            vFeeStatus = CVPSServicesPayMethodIds.TransCrdCard

                        End If

                    End If
                ElseIf vParkingFee.TotalRoomCharges > 0 Then
                    vFeeStatus = CVPSServicesPayMethodIds.RoomCharge
                ElseIf vParkingFee.TotalPlayerCardCharges > 0 Then
                    vFeeStatus = CVPSServicesPayMethodIds.PlayerCard
                Else
                    vFeeStatus = CVPSServicesPayMethodIds.TransNoService
                End If
            ElseIf vParkingFee.TotalRoomCharges > 0 Then
                vFeeStatus = CVPSServicesPayMethodIds.RoomCharge
            ElseIf vParkingFee.TotalPlayerCardCharges > 0 Then
                vFeeStatus = CVPSServicesPayMethodIds.PlayerCard
            Else
                vFeeStatus = CVPSServicesPayMethodIds.TransNoService
            End If

            With vParkingFee
                ' Runs after the fee status is chosen, so the partial-payment comparison above
                ' uses TotalFee before these charges are added. For example, a TotalFee of 20 with
                ' room charges of 5 becomes 25, and that modified fee is what gets saved.
                .TotalFee += (vParkingFee.TotalPlayerCardCharges + vParkingFee.TotalRoomCharges)
            End With

            If Request.Parameters.ContainsKey("MobilePaymentTransactions") = True Then
                vMobilePaymentsTransactions = SerializationHelpers.Deserialize(Of List(Of MobilePaymentTransaction))(DirectCast(Request.Parameters.Item("MobilePaymentTransactions"), Byte()))
                ' Any approved mobile payment overrides the status derived above. Several approved
                ' entries set the same value, so one is enough.
                For Each vMobilePaymentTransaction As MobilePaymentTransaction In vMobilePaymentsTransactions
                    If vMobilePaymentTransaction.StatusCode = "A" Then
                        vFeeStatus = CVPSServicesPayMethodIds.TransMobile
                    End If
                Next
            End If

            If Request.Parameters.ContainsKey("EftposTransactions") = True Then
                vEftposTransactions = SerializationHelpers.Deserialize(Of List(Of EftposTransaction))(DirectCast(Request.Parameters.Item("EftposTransactions"), Byte()))
                ' Checked after mobile payments, so an approved Eftpos transaction wins when both
                ' kinds are approved.
                For Each vEftposTransaction As EftposTransaction In vEftposTransactions
                    If vEftposTransaction.StatusCode = "A" Then
                        vFeeStatus = CVPSServicesPayMethodIds.TransEftpos
                    End If
                Next
            End If

            If Request.Parameters.ContainsKey("GuestTypeID") = True Then
                vGuestTypeID = CInt(Request.Parameters.Item("GuestTypeID"))
            End If

            If Request.Parameters.ContainsKey("UserName") = True Then
                vUserName = CStr(Request.Parameters.Item("UserName"))
            End If

            If Request.Parameters.ContainsKey("HotelIsCheckedOut") = True Then
                ' Optional flags and the tip are read after the fee status, and absent keys keep
                ' their defaults of False and 0.
                vHotelIsCheckedOut = CBool(Request.Parameters.Item("HotelIsCheckedOut"))
            End If

            If Request.Parameters.ContainsKey("TipAmount") = True Then
                vTipAmount = CDec(Request.Parameters.Item("TipAmount"))
            End If


            ' Validation runs only after all parsing and fee-status work. Missing integer keys
            ' leave 0, so each check rejects both absent and non-positive values, and only the
            ' first failing check is reported.
            If vEmployeeID <= 0 Then
                vResponse.Results = Nothing
                vResponse.MethodProcessed = Request.Method
                vResponse.Message = "No request employee ID supplied."
                vResponse.ResultError = CVPSServicesErrorIds.InvalidParameterValue
                Return vResponse
            End If

            If vParkingTransID <= 0 Then
                vResponse.Results = Nothing
                vResponse.MethodProcessed = Request.Method
                vResponse.Message = "No ticket transaction ID supplied."
                vResponse.ResultError = CVPSServicesErrorIds.InvalidParameterValue
                Return vResponse
            End If

            If vLocationID <= 0 Then
                vResponse.Results = Nothing
                vResponse.MethodProcessed = Request.Method
                vResponse.Message = "No request location ID supplied."
                vResponse.ResultError = CVPSServicesErrorIds.InvalidParameterValue
                Return vResponse
            End If

            ' A missing date stays at Date.MinValue, so an absent date is rejected here only if
            ' IsValidSqlDateTime rejects that value.
            If Not DBHelper.IsValidSqlDateTime(vRequestDateTime) Then
                vResponse.Results = Nothing
                vResponse.MethodProcessed = Request.Method
                vResponse.Message = "Invalid request date/time supplied."
                vResponse.ResultError = CVPSServicesErrorIds.InvalidParameterValue
                Return vResponse
            End If

            If Not DBHelper.IsValidSqlDateTime(vPaidDateTime) Then
                vResponse.Results = Nothing
                vResponse.MethodProcessed = Request.Method
                vResponse.Message = "Invalid paid date/time supplied."
                vResponse.ResultError = CVPSServicesErrorIds.InvalidParameterValue
                Return vResponse
            End If

            If vRequestTypeID <= 0 Then
                vResponse.Results = Nothing
                vResponse.MethodProcessed = Request.Method
                vResponse.Message = "No request type ID supplied."
                vResponse.ResultError = CVPSServicesErrorIds.InvalidParameterValue
                Return vResponse
            End If

            With vResponse
                ' The data layer's return value is passed back unchanged in ResultsObject. The
                ' fixed arguments (0, String.Empty, False, "" and Nothing) are sent the same way
                ' on every call.
                .ResultsObject = vRequestDAL.SetRequestWithPayment(vParkingTransID, vEmployeeID, vLocationID, vRequestDateTime, vRequestTypeID,
                                                                 vPaidDateTime, vParkingFee, vGuestTypeID, vUserName, vHotelIsCheckedOut, vFeeStatus,
                                                                 vCreditCardTransactions, vMobilePaymentsTransactions, 0, String.Empty, False, vRetrieveBy, "", vTipAmount, Nothing)
                ' Success is recorded before publishing, so a later publishing failure still
                ' leaves ResultError None.
                vResponse.MethodProcessed = Request.Method
                vResponse.Message = ""
                vResponse.ResultError = CVPSServicesErrorIds.None

                '' Publish event
                Try
                    ' Publishing follows the same api_sendevents gate as SetGarageExit, and its
                    ' errors are logged and swallowed by the inner catch.
                    Dim vApiSendEventsSystemConfig As ConfigSystemItem = New CVPS_DAL.SystemHandler.ConfigSystemItemsDAL().GetConfigByKey("api_sendevents", "False", -1, Nothing, "")
                    If Not vApiSendEventsSystemConfig Is Nothing Then
                        If vApiSendEventsSystemConfig.ConfigValue.ToUpper().Equals("TRUE") = True Then
                            _log.Info("Publish - ticket requested")
                            Dim vTicketsDAL As New CVPS_DAL.ValetHandler.TicketsDAL
                            Dim vConfigDAL As New CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
                            Dim vLocationsDAL As New CVPS_DAL.ParkingHandler.LocationsDAL
                            ' The ticket is read back after the save, so its number and request
                            ' location reflect the stored state.
                            Dim vTicket As TicketInformation = vTicketsDAL.RetrieveTicketByParkingTransID(vParkingTransID, vConnectionString)
                            Dim vEventHandlingServiceClient As New EventHandlingService.EventHandlingServiceClient
                            Dim vEventHandlingServiceRequest As New EventHandlingService.PublishRequest
                            Dim vEventHandlingServiceResponse As New EventHandlingService.PublishResponse

                            vEventHandlingServiceRequest.AuthenticationToken = SASC.CurrentUser.AuthenticationToken
                            vEventHandlingServiceRequest.ServiceCallerId = CVPSServicesCallerIds.OnlineDispatching
                            vEventHandlingServiceRequest.PropertyId = CInt(vConfigDAL.GetConfigByKey("api_propertyid", "0", -1, Nothing, "").ConfigValue)
                            vEventHandlingServiceRequest.Event = New EventHandlingService.EventDefinition()
                            vEventHandlingServiceRequest.Event.Name = "Ticket Requested"
                            vEventHandlingServiceRequest.Event.ModuleId = CVPSServicesCallerIds.OnlineDispatching

                            Dim vEventDataList As New List(Of EventHandlingService.EventData)

                            Dim vTicketNumberData As New EventHandlingService.EventData
                            vTicketNumberData.Name = "TicketNumber"
                            vTicketNumberData.Value = vTicket.TicketNumber
                            vEventDataList.Add(vTicketNumberData)

                            Dim vLocationData As New EventHandlingService.EventData
                            vLocationData.Name = "LocationId"
                            ' LocationId comes from the stored ticket, while the LocationName
                            ' lookup below uses the request's LocationID. The two can therefore
                            ' differ if the stored location differs from the one sent.
                            vLocationData.Value = CStr(vTicket.RequestLocationID)
                            vEventDataList.Add(vLocationData)

                            ' Only the first returned location supplies the name. When the list is
                            ' empty or Nothing, the event is sent without LocationName.
                            Dim vLocations As List(Of Location) = vLocationsDAL.RetrieveLocations(vLocationID, "", Nothing)
                            If Not vLocations Is Nothing AndAlso vLocations.Count > 0 Then
                                Dim vLocationNameData As New EventHandlingService.EventData
                                vLocationNameData.Name = "LocationName"
                                vLocationNameData.Value = vLocations(0).LocationDesc
                                vEventDataList.Add(vLocationNameData)
                            End If

                            vEventHandlingServiceRequest.EventData = vEventDataList.ToArray()
                            Try
                                ' The client is closed in Finally whether or not Publish throws.
                                vEventHandlingServiceResponse = vEventHandlingServiceClient.Publish(vEventHandlingServiceRequest)
                            Finally
                                CloseServiceClient(vEventHandlingServiceClient)
                            End Try
                            If Not vEventHandlingServiceResponse Is Nothing Then
                                If vEventHandlingServiceResponse.IsSuccess = True Then
                                    _log.Info("Publish successful - ticket requested")
                                Else
                                    _log.Info(String.Format("Publish unsuccessful - ticket requested - {0}", vEventHandlingServiceResponse.ErrorMessage))
                                End If
                            Else
                                _log.Info("Publish response is nothing")
                            End If

                        End If
                    End If
                Catch vEx As Exception
                    _log.Error("Error in publish - ticket requested. ", vEx)
                End Try
            End With
        Catch ex As Exception
            ' Unlike SetGarageExit, exceptions are not rethrown. The caller receives
            ' OperationError with the exception text in Message, and Results is cleared.
            _log.Error(String.Format("An error ocurred on method {0}, RequestProcessor.", "SetRequestWithPayment"), ex)
            vResponse.Results = Nothing
            vResponse.MethodProcessed = Request.Method
            vResponse.Message = String.Format("An error ocurred on method {0}, RequestProcessor. {1}", "SetRequestWittPayment", ex)
            vResponse.ResultError = CVPSServicesErrorIds.OperationError
        End Try

        Return vResponse
    End Function

#End Region

End Class

Imports System.ComponentModel
Imports System.Reflection
Imports EvvoTia
Imports ZenlaFen.CommonEnums
Imports ZenlaFen.CommonEnums.ParkingReservationTypeEnum
Imports ZenlaFen.CVPS_DAL.ValetHandler

Partial Public Class RequestProcessor

    ''' <summary>
    ''' Lazily created shared context returned by the SASC property; it stays Nothing until that
    ''' property is first read, and it is shared by every RequestProcessor instance.
    ''' </summary>
    Private Shared _SASC As SimpleApiApplicationContext
    ''' <summary>
    ''' Lock object guarding the one-time creation of _SASC, so that concurrent first reads of SASC
    ''' build only one context.
    ''' </summary>
    Private Shared SASCLock As New Object

    ''' <summary>
    ''' Voids transaction ExternalID through the TransactionPublishingService and then records the
    ''' outcome through PushDAL. It returns the service's IsSuccess, or True when no service URL is
    ''' configured. Exceptions are logged and not rethrown, so a throw before the service answers
    ''' leaves the result False. ResultMessage is set only when the service reports failure.
    ''' </summary>
    Public Function VoidTransactionToRENVIREL(ExternalID As Long, PaymentMethodID As Integer, ByRef ResultMessage As String, Optional conn As SqlClient.SqlConnection = Nothing) As Boolean
        Dim tps As New TransactionPublishingService.TransactionPublishingService
        Dim vtr As New TransactionPublishingService.VoidTransactionRequest
        Dim vtresp As New TransactionPublishingService.VoidTransactionResponse

        Dim PushDAL As New CVPS_DAL.ICDataFlowHandler.PushDAL

        Dim result As Boolean = False

        Dim csih As New ZenlaFen.CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
        Dim tini As Date = Date.MinValue
        Try
            ' The start time is taken inside Try so the duration logged after the Finally covers
            ' the whole call, including the early exit.
            tini = Now

            ' An empty configured URL means the integration is off. The method then skips all work
            ' and reports success.
            tps.Url = csih.GetConfigByKey("icdataflow_TransactionPublishingService_url", String.Empty, -1, conn, "").ConfigValue

            ' Not Active
            If String.IsNullOrEmpty(tps.Url) Then

                _log.Info("The icdataflow service url is empty. Skip the process.")
                result = True
                ' Exit Try still runs the Finally block and the closing log lines, and then
                ' returns True.
                Exit Try
            End If

            vtr.PropertyId = csih.GetConfigByKey("icdataflow_propertyid", "0", -1, conn, "").ConfigValue
            vtr.PropertyIdSpecified = True
            _log.Info($"icdataflow_propertyid = {vtr.PropertyId}")
            vtr.TransactionId = ExternalID
            vtr.TransactionIdSpecified = True

            ' A negative property id stops the call before the service is reached. The exception
            ' lands in the Catch below, so the method logs it and returns False.
            If (vtr.PropertyId < 0) Then
                Throw New Exception("icdataflow_propertyid is not valid")
            End If

            _log.Info("Calling tps.VoidTransaction...")
            vtresp = tps.VoidTransaction(vtr)

            ' The returned result follows only the service response. If the PushDAL update that
            ' follows fails or throws, the method still returns True.
            result = vtresp.IsSuccess

            If (vtresp.IsSuccess) Then

                _log.Info("VoidTransactionResponse.IsSuccess = True")
                _log.Info("Pending process to update the Sync Flag")
                ' update ExternalID on PushDAL
                If Not PushDAL.UpdateExternalIDByTransactionIDFromRENVIREL(-1, PaymentMethodID, ExternalID.ToString, Nothing, True, conn, False) Then

                    ' When the update with the fifth argument True fails, it is repeated with
                    ' False. This is the same value the failure branch below uses, which the log
                    ' text describes as turning on the sync flag. The retry's own result is not
                    ' checked.
                    _log.Error($"Not Able to perform UpdateExternalIDByTransactionIDFromRENVIREL {MethodBase.GetCurrentMethod().ReflectedType.FullName} - {MethodBase.GetCurrentMethod().Name}")
                    _log.Info("Update as not success, turn on the sync flag")

                    PushDAL.UpdateExternalIDByTransactionIDFromRENVIREL(-1, PaymentMethodID, ExternalID.ToString, Nothing, False, conn, False)
                Else
                    _log.Info("Success After pushDal.UpdateExternalIDByTransactionIDFromRENVIREL.")
                End If

            Else
                ' The service's error text is passed back to the caller through the ByRef
                ' ResultMessage before the PushDAL update marks the transaction for sync.
                ResultMessage = vtresp.ErrorMessage

                _log.Info("VoidTransactionResponse.IsSuccess = False, turn on the sync flag")

                PushDAL.UpdateExternalIDByTransactionIDFromRENVIREL(-1, PaymentMethodID, ExternalID, Nothing, False, conn, False)
            End If

        Catch ex As Exception
            ' The exception is logged and swallowed. result keeps whatever value it last had.
            _log.Error($"{MethodBase.GetCurrentMethod().ReflectedType.FullName} - {MethodBase.GetCurrentMethod().Name}", ex)
        Finally
            tps = Nothing
            vtr = Nothing
            vtresp = Nothing
            PushDAL = Nothing
            csih = Nothing
        End Try

        _log.Info($"Ending {MethodBase.GetCurrentMethod().ReflectedType.FullName} - {MethodBase.GetCurrentMethod().Name}")
        _log.Info($"Total Seconds: {DateDiff(DateInterval.Second, tini, Now)}")

        Return result
    End Function

    ''' <summary>
    ''' Overload keyed by ticket number. It loads the ticket and delegates to the overload that
    ''' takes ticket information, with no connection. An unknown ticket returns False and leaves
    ''' ResultMessage unchanged. An exception returns False and copies its message into
    ''' ResultMessage.
    ''' </summary>
    Public Function PushTransactionToRENVIREL(ticketNumber As String, TransactionID As Long, PaymentMethodID As CommonUtilities.Enums.PaymentMethods, ByRef ResultMessage As String) As Boolean
        Dim devh As New CVPS_DAL.ValetHandler.TicketsDAL
        Try
            Dim tickInfo As CVPS_Objects.TicketInformation = devh.RetrieveTicketByTicketNumber(ticketNumber, "", Nothing)

            If tickInfo IsNot Nothing Then
                Return PushTransactionToRENVIREL(tickInfo, TransactionID, PaymentMethodID, ResultMessage, Nothing)
            End If

            Return False

        Catch ex As Exception
            _log.Error($"{MethodBase.GetCurrentMethod().ReflectedType.FullName} - {MethodBase.GetCurrentMethod().Name}", ex)
            ResultMessage = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds one transaction detail line. Each value is paired with its Specified flag set to
    ''' True, because XML-serialized service contracts omit optional values whose Specified flag is
    ''' False. The discount is attached only when one is supplied. No return type is declared, so
    ''' the contract comes back as Object, or Nothing if building it throws.
    ''' </summary>
    Private Function GenerateDetail(Amount As Decimal, DetailType As TransactionPublishingService.DetailTypeEnum, Optional discountContract As TransactionPublishingService.DiscountContract = Nothing)

        Dim tcd As New TransactionPublishingService.TransactionDetailContract
        Try
            tcd.Amount = Amount
            tcd.AmountSpecified = True
            tcd.DetailType = DetailType
            tcd.DetailTypeSpecified = True
            If discountContract IsNot Nothing Then
                tcd.Discount = discountContract
            End If
            Return tcd
        Catch ex As Exception
            _log.Error($"{MethodBase.GetCurrentMethod().ReflectedType.FullName} - {MethodBase.GetCurrentMethod().Name}", ex)
            Return Nothing
        End Try
    End Function

#Region "Inventory Methods"

#Region "Reports"

    ''' <summary>
    ''' Returns the report categories for the optional UserID parameter, using an empty string when
    ''' it is absent. The UseWCFCommunication setting decides whether the list is returned
    ''' serialized in Results or as the live object in ResultsObject. Failures are not rethrown:
    ''' they come back as ResultError -1 with a message.
    ''' </summary>
    Private Function RetrieveReportCategories(Request As CVPS_Objects.CVPSRequest) As CVPS_Objects.CVPSResponse
        Dim response As New CVPS_Objects.CVPSResponse
        Dim reportCategories As New CVPS_DAL.ReportsHandler.ReportCategoriesDAL

        Dim UserID As String = ""
        If Request.Parameters.ContainsKey("UserID") Then
            UserID = Request.Parameters("UserID")
        End If

        Try
            If (CommonUtilities.ConfigHandler.GetConfigValue("UseWCFCommunication", False)) Then
                response.Results = CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(reportCategories.RetrieveReportCategories(UserID))
            Else
                response.ResultsObject = reportCategories.RetrieveReportCategories(UserID)
            End If

            response.MethodProcessed = Request.Method
            response.Message = ""
            response.ResultError = 0
        Catch ex As Exception
            _log.Error($"An error ocurred on method {"RetrieveReportCategories"}, ReportsProcessor.", ex)

            response.Results = Nothing
            response.MethodProcessed = Request.Method
            response.Message = $"An error ocurred on method {"{RetrieveReportCategories}"}, ReportsProcessor."
            response.ResultError = -1
        End Try

        Return response
    End Function

    ''' <summary>
    ''' Same response pattern as RetrieveReportCategories, but UserID is converted with CInt. A
    ''' missing parameter leaves the empty string, so CInt throws and the response carries
    ''' ResultError -1. A non-numeric value has the same result.
    ''' </summary>
    Private Function RetrieveReports(Request As CVPS_Objects.CVPSRequest) As CVPS_Objects.CVPSResponse
        Dim resp As New CVPS_Objects.CVPSResponse

        Dim reportsDal As New CVPS_DAL.ReportsHandler.ReportsDAL

        Dim UserID As String = ""
        If Request.Parameters.ContainsKey("UserID") Then
            UserID = Request.Parameters("UserID")
        End If

        Try
            If (CommonUtilities.ConfigHandler.GetConfigValue("UseWCFCommunication", False)) Then
                resp.Results = CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(reportsDal.RetrieveReports(CInt(UserID)))
            Else
                resp.ResultsObject = reportsDal.RetrieveReports(CInt(UserID))
            End If

            resp.MethodProcessed = Request.Method
            resp.Message = ""
            resp.ResultError = 0
        Catch ex As Exception
            resp.Results = Nothing
            resp.MethodProcessed = Request.Method
            resp.Message = $"An error ocurred on method {"{RetrieveReports}"}, ReportsProcessor."
            resp.ResultError = -1
        End Try

        Return resp
    End Function
#End Region

#End Region

#Region "ApiHandler Tokens Members"
    ''' <summary>
    ''' Creates the shared context on first access and returns the same instance afterwards. Every
    ''' read takes SASCLock, not only the first one.
    ''' </summary>
    Public Shared ReadOnly Property SASC As SimpleApiApplicationContext
        Get
            SyncLock SASCLock
                If (_SASC Is Nothing) Then
                    _SASC = New SimpleApiApplicationContext(8, String.Empty, String.Empty, True)
                End If
            End SyncLock

            Return _SASC
        End Get
    End Property
#End Region


    Public Sub logerror(message As String)
        _log.Error(message)
    End Sub

    ''' <summary>
    ''' Routes one request to the handler named by Request.Method. Names in the list below are
    ''' called directly. Every other name is passed to InvokeHelper.RunInstanceMethod on this
    ''' instance, with the request as its single argument. On any exception, Response gets
    ''' ResultError 1000 and the exception's message, and the exception is then rethrown to the
    ''' caller.
    ''' </summary>
    Public Sub ProcessRequest(Request As CVPS_Objects.CVPSRequest, ByRef Response As CVPS_Objects.CVPSResponse)
        Try
            Dim arg As Array
            ' The argument array is typed as CVPSRequest so the reflective call receives exactly
            ' one request argument.
            arg = Array.CreateInstance(GetType(ZenlaFen.CVPS_Objects.CVPSRequest), 1)
            arg(0) = Request
            ' The Select below is reached only for the names excluded here. A Case whose name is
            ' not in this list never runs, and that name goes through reflection instead. A new
            ' direct handler therefore needs both an entry here and a Case.
            If Not Request.Method.Equals("CalculateParkingFee") And
                Not Request.Method.Equals("CalculateTicketParkingFee") And
                Not Request.Method.Equals("RetrieveService") And
                Not Request.Method.Equals("CalculateReserveNowParkingFee") And
                Not Request.Method.Equals("CalculateSpotHeroParkWhizParkMobileParkingFee") And
                Not Request.Method.Equals("CalculateParkonectParkingFee") And
                Not Request.Method.Equals("CalculateChicagoParkingFee") And
                Not Request.Method.Equals("SendTransactionToSmarking") And
                Not Request.Method.Equals("RetrieveAllTimeOrCurrentlyParkedVehicles") Then

                Response = CommonUtilities.InvokeHelper.RunInstanceMethod(GetType(RequestProcessor), Request.Method, Me, arg)
            Else
                Select Case Request.Method
                    Case "CalculateParkingFee"
                        Response = CalculateParkingFee(Request)

                    Case "CalculateTicketParkingFee"
                        Response = CalculateTicketParkingFee(Request)

                    Case "RetrieveService"
                        Response = RetrieveService(Request)

                    Case "CalculateReserveNowParkingFee"
                        Response = CalculateReserveNowParkingFee(Request)

                    Case "CalculateSpotHeroParkWhizParkMobileParkingFee"
                        Response = CalculateSpotHeroParkWhizParkMobileParkingFee(Request)

                    Case "CalculateParkonectParkingFee"
                        Response = CalculateParkonectParkingFee(Request)

                    Case "CalculateChicagoParkingFee"
                        Response = CalculateChicagoParkingFee(Request)

                    Case "CancelRequest"
                        Response = CancelRequest(Request)

                    Case "SendTransactionToSmarking"
                        Response = SendTransactionToSmarking(Request)

                    Case "RetrieveAllTimeOrCurrentlyParkedVehicles"
                        Response = RetrieveAllTimeOrCurrentlyParkedVehicles(Request)

                End Select
            End If
        Catch ex As Exception
            Response.ResultError = 1000
            Response.Message = $"An error ocurred processing the request. Description:{ex.Message}"
            _log.Error($"An error ocurred on method {"ProcessRequest"}, RequestProcessor.", ex)
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Processes a batch in order, one response per request. Each request is wrapped in its own
    ''' Try, so an exception from one is turned into ResultError 1000 with MethodProcessed set, and
    ''' the loop moves on to the next. An empty list yields an empty Responses list. The caller's
    ''' list is replaced, not appended to.
    ''' </summary>
    Public Sub ProcessRequests(Requests As List(Of CVPS_Objects.CVPSRequest), ByRef Responses As List(Of CVPS_Objects.CVPSResponse))
        Dim resps As New List(Of CVPS_Objects.CVPSResponse)

        For Each req In Requests
            Dim resp As New CVPS_Objects.CVPSResponse
            Dim finalresp As New CVPS_Objects.CVPSResponse

            Try
                ProcessRequest(req, resp)
            Catch ex As Exception
                resp.ResultError = 1000
                resp.MethodProcessed = req.Method
                resp.Message = $"An error ocurred trying to process the request. Description: {ex.Message}. "
                _log.Error(resp.Message, ex)
            End Try

            ' Only these six fields are carried from the working response into the one returned.
            ' Any other value set on resp is dropped.
            finalresp.Message = resp.Message
            finalresp.ResultError = resp.ResultError
            finalresp.Results = resp.Results
            finalresp.ResultsObject = resp.ResultsObject
            finalresp.Parameters = resp.Parameters
            finalresp.MethodProcessed = resp.MethodProcessed

            resps.Add(finalresp)
        Next

        Responses = resps
    End Sub

#Region "Incoming Requests"

    ''' <summary>
    ''' Returns incoming requests filtered by ParkedAreaIDs and RequestLocationIDs, each defaulting
    ''' to "-1" when absent. RemoveRequestsAfter defaults to 1. A non-numeric RemoveRequestsAfter
    ''' fails its implicit integer conversion. Unlike the report methods, errors are logged and
    ''' rethrown, so ProcessRequest or ProcessRequests turns them into ResultError 1000.
    ''' </summary>
    Private Function RetrieveIncomingRequests(Request As CVPS_Objects.CVPSRequest) As CVPS_Objects.CVPSResponse
        Dim resp As New CVPS_Objects.CVPSResponse
        Dim requestsDAL As New RequestsDAL

        Try
            Dim RequestLocationIDs As String
            Dim ParkedAreaIDs As String
            If Request.Parameters.ContainsKey("ParkedAreaIDs") Then
                ParkedAreaIDs = Request.Parameters("ParkedAreaIDs")
            Else
                ParkedAreaIDs = "-1"
            End If
            If Request.Parameters.ContainsKey("RequestLocationIDs") Then
                RequestLocationIDs = Request.Parameters("RequestLocationIDs")
            Else
                RequestLocationIDs = "-1"
            End If

            Dim RemoveRequestsAfter As Integer
            If Request.Parameters.ContainsKey("RemoveRequestsAfter") Then
                RemoveRequestsAfter = Request.Parameters("RemoveRequestsAfter")
            Else
                RemoveRequestsAfter = 1
            End If

            If (CommonUtilities.ConfigHandler.GetConfigValue("UseWCFCommunication", False)) Then
                ' Both branches make the same DAL call with the same fixed trailing arguments.
                ' Only the way the result is returned differs, so the two calls must be kept in
                ' step.
                resp.Results = CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(requestsDAL.RetreiveIncomingRequestStagingParging(ParkedAreaIDs,
                                                                                                                                                   RequestLocationIDs, RemoveRequestsAfter, False, 0, 0, 0, Nothing, 0, -1, False, False, False, 0, 0, Nothing, "", ""))
            Else
                resp.ResultsObject = requestsDAL.RetreiveIncomingRequestStagingParging(ParkedAreaIDs, RequestLocationIDs, RemoveRequestsAfter, False, 0, 0, 0, Nothing, 0, -1, False, False, False, 0, 0, Nothing, "", "")
            End If

            resp.MethodProcessed = Request.Method
            resp.Message = ""
            resp.ResultError = 0
        Catch ex As Exception
            _log.Error($"An error ocurred on method {"RetrieveIncomingRequests"}, RequestProcessor.", ex)
            Throw ex
        End Try

        Return resp
    End Function

    ''' <summary>
    ''' Same parameter defaults and rethrow behaviour as RetrieveIncomingRequests. It calls the dt
    ''' variant of the staging query, which takes only the three filter values.
    ''' </summary>
    Private Function RetrieveIncomingRequestsDt(Request As CVPS_Objects.CVPSRequest) As CVPS_Objects.CVPSResponse
        Dim resp As New CVPS_Objects.CVPSResponse
        Dim requestsDAL As New RequestsDAL

        Try
            Dim RequestLocationIDs As String
            Dim ParkedAreaIDs As String
            If Request.Parameters.ContainsKey("ParkedAreaIDs") Then
                ParkedAreaIDs = Request.Parameters("ParkedAreaIDs")
            Else
                ParkedAreaIDs = "-1"
            End If
            If Request.Parameters.ContainsKey("RequestLocationIDs") Then
                RequestLocationIDs = Request.Parameters("RequestLocationIDs")
            Else
                RequestLocationIDs = "-1"
            End If

            Dim RemoveRequestsAfter As Integer
            If Request.Parameters.ContainsKey("RemoveRequestsAfter") Then
                RemoveRequestsAfter = Request.Parameters("RemoveRequestsAfter")
            Else
                RemoveRequestsAfter = 1
            End If

            If (CommonUtilities.ConfigHandler.GetConfigValue("UseWCFCommunication", False)) Then
                resp.Results = CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(requestsDAL.RetreiveIncomingRequestStagingPargingdt(ParkedAreaIDs,
                                                                                                                                                                             RequestLocationIDs, RemoveRequestsAfter))
            Else
                resp.ResultsObject = requestsDAL.RetreiveIncomingRequestStagingPargingdt(ParkedAreaIDs, RequestLocationIDs, RemoveRequestsAfter)
            End If

            resp.MethodProcessed = Request.Method
            resp.Message = ""
            resp.ResultError = 0
        Catch ex As Exception
            _log.Error($"An error ocurred on method {"RetrieveIncomingRequests"}, RequestProcessor.", ex)
            Throw ex
        End Try

        Return resp
    End Function


#End Region

#Region "Deliveries"

    ''' <summary>
    ''' Builds a time series of average delivery times for a graph. The window ends at the database
    ''' server's current time and starts MinutesForGenerateGraph minutes earlier. It is cut into
    ''' buckets of MinutesInterval minutes, default 5. Each point is stamped at its bucket's end.
    ''' When MinutesForGenerateGraph is absent it stays 0, so start equals end and only the single
    ''' opening point is returned.
    ''' </summary>
    Private Function RetrieveDeliveriesForGraph(Request As CVPS_Objects.CVPSRequest) As CVPS_Objects.CVPSResponse
        Dim resp As New CVPS_Objects.CVPSResponse
        Dim requestsDAL As New RequestsDAL

        Dim deliveries As New List(Of CVPS_Objects.Deliveries)
        Dim MinutesForGenerateGraph As Integer
        Dim MinutesInterval As Integer
        Dim StartDateTime As Date
        Dim EndDateTime As Date
        Dim CurrentDateTime As Date
        Dim averageTime As Decimal
        Dim averageDeliveryTimes As New List(Of CVPS_Objects.AverageDeliveryTime)

        Try
            If Request.Parameters.ContainsKey("MinutesForGenerateGraph") Then
                MinutesForGenerateGraph = Request.Parameters("MinutesForGenerateGraph")
            End If
            If Request.Parameters.ContainsKey("MinutesInterval") Then
                MinutesInterval = Request.Parameters("MinutesInterval")
            Else
                MinutesInterval = 5
            End If
            Dim ParkedAreaIDs As String
            If Request.Parameters.ContainsKey("ParkedAreaID") Then
                ' The area and location ids pass through CInt before being stored as strings. A
                ' non-numeric value throws here, and the error is rethrown.
                ParkedAreaIDs = CInt(Request.Parameters("ParkedAreaID"))
            End If
            Dim RequestLocationIDs As String
            If Request.Parameters.ContainsKey("RequestLocationID") Then
                RequestLocationIDs = CInt(Request.Parameters("RequestLocationID"))
            End If

            ' Using the server's clock instead of the local clock keeps the window aligned with
            ' the delivery times stored in the database.
            EndDateTime = New CVPS_DAL.SystemHandler.ApplicationsDAL().GetServerDateTime(Nothing, "")
            StartDateTime = EndDateTime.AddMinutes(-MinutesForGenerateGraph)
            deliveries = requestsDAL.RetrieveDeliveries(StartDateTime, EndDateTime, ParkedAreaIDs, RequestLocationIDs)
            CurrentDateTime = StartDateTime
            ' The series always opens with a point at StartDateTime whose value is 5, the same
            ' fallback used for empty buckets.
            averageDeliveryTimes.Add(New CVPS_Objects.AverageDeliveryTime(CurrentDateTime, 5))
            ' MinutesInterval must be positive for CurrentDateTime to advance. Example: with a
            ' 15-minute window ending 10:15 and interval 5, points land at 10:00, 10:05, 10:10 and
            ' 10:15. With a 12-minute window ending 10:15, they land at 10:03, 10:08, 10:13 and
            ' 10:18, so the last bucket reaches past the end.
            While CurrentDateTime < EndDateTime
                ' Buckets are open at the start and closed at the end. A delivery exactly at
                ' StartDateTime falls in no bucket, and one exactly on a boundary counts toward
                ' the earlier bucket.
                If deliveries.FindAll(Function(x) x.DeliveryDateTime > CurrentDateTime And x.DeliveryDateTime <= CurrentDateTime.AddMinutes(MinutesInterval)).Count > 0 Then
                    Dim deliveriestemp As List(Of CVPS_Objects.Deliveries) = deliveries.FindAll(Function(x) x.DeliveryDateTime > CurrentDateTime And x.DeliveryDateTime <= CurrentDateTime.AddMinutes(MinutesInterval))
                    averageTime = deliveriestemp.Average(Function(delivery) delivery.DeliveryTime)
                Else
                    averageTime = 5
                End If
                averageDeliveryTimes.Add(New CVPS_Objects.AverageDeliveryTime(CurrentDateTime.AddMinutes(MinutesInterval), averageTime))
                CurrentDateTime = CurrentDateTime.AddMinutes(MinutesInterval)
            End While

            If (CommonUtilities.ConfigHandler.GetConfigValue("UseWCFCommunication", False)) Then
                resp.Results = CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(averageDeliveryTimes)
            Else
                resp.ResultsObject = averageDeliveryTimes
            End If
            ' The window bounds are added to the response alongside the series, so a caller can
            ' label the axis without recomputing the server time.
            resp.Add("StartDateTime", StartDateTime)
            resp.Add("EndDateTime", EndDateTime)

            resp.MethodProcessed = Request.Method
            resp.Message = ""
            resp.ResultError = 0
        Catch ex As Exception
            _log.Error($"An error ocurred on method {"RetrieveDeliveriesForGraph"}, RequestProcessor.", ex)
            Throw ex
        End Try

        Return resp
    End Function


#End Region


End Class

Imports CommonUtilities
Imports CommonUtilities.InterfaceHandler
Imports CommonUtilities.SerializationHelper
Imports ZenlaFen.CVPS_DAL
Imports ZenlaFen.CVPS_DAL.ParkingHandler
Imports ZenlaFen.CVPS_DAL.RatesHandler
Imports ZenlaFen.CVPS_Objects

Partial Public Class RequestProcessor

    ''' <summary>
    ''' Shared fields hold one value for the whole process, not per RequestProcessor instance; they
    ''' are read and written only through the SkiDataAPIUrl and ParcsTicketNumber properties at the
    ''' end of this class.
    ''' </summary>
    Private Shared _SkiDataAPIUrl As String
    Private Shared _ParcsTicketNumber As String

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' AddUpdateOrDeleteAccessGroup: Add or Update an access Group for a specific device.
    '''   Required params in request: 
    '''   <AccessGroup> AccessGroup
    '''   <Action> Enums.Actions
    '''   Optional params in request:
    '''   <AUI> AuthenticatedUserInformation
    ''' </summary>
    ''' <param name="Request"></param>
    ''' -----------------------------------------------------------------------------        
    Private Function AddUpdateOrDeleteAccessGroup(ByVal Request As CVPSRequest) As CVPSResponse
        ' Each parameter starts from a default, so a request missing a key still reaches the DAL:
        ' Action becomes 0, AccessGroup an empty new object, and AUI a new
        ' AuthenticatedUserInformation whose Username is passed as it stands.
        Dim response As New CVPSResponse
        Dim DAL As New ParkingHandler.AccessGroupDAL
        Dim action As Integer
        Dim accessGroups As New AccessGroup
        Dim aui As New AuthenticatedUserInformation

        Try
            If Request.Parameters.ContainsKey("Action") Then
                action = CInt(Request.Parameters.Item("Action"))
            End If
            If Request.Parameters.ContainsKey("AccessGroup") Then
                accessGroups = CType(Request.Parameters.Item("AccessGroup"), AccessGroup)
            End If
            If Request.Parameters.ContainsKey("AUI") Then
                aui = CType(Request.Parameters.Item("AUI"), AuthenticatedUserInformation)
            End If

            ' The UseWCFCommunication setting, with False as the fallback passed in, picks the
            ' result shape: when true the Boolean from the DAL is serialized into Results for
            ' transport, otherwise the raw value is boxed into ResultsObject for in-process
            ' callers. Every handler in this class that branches on this setting follows the same
            ' pattern.
            If ConfigHandler.GetConfigValue("UseWCFCommunication", False) Then
                response.Results = SerializationHelpers.Serialize(Of Boolean)(DAL.AddUpdateOrDeleteAccessGroup(accessGroups, action, aui.Username))
            Else
                response.ResultsObject = CType(DAL.AddUpdateOrDeleteAccessGroup(accessGroups, action, aui.Username), Object)
            End If

            ' Success is signalled by ResultError 0 and an empty Message, with MethodProcessed
            ' echoing the request method so the caller can match the reply.
            response.MethodProcessed = Request.Method
            response.Message = ""
            response.ResultError = 0
        Catch ex As Exception
            ' Failures are absorbed rather than rethrown: the exception is logged, Results and
            ' Parameters are emptied so no partial data leaks back, and ResultError -1 marks the
            ' failure.
            _log.Error(String.Format("An error ocurred on method {0}, ParkingProcessor.", "AddUpdateOrDeleteAccessGroup"), ex)
            response.Results = Nothing
            response.Parameters.Clear()
            response.MethodProcessed = Request.Method
            response.Message = String.Format("An error ocurred on method {0}, ParkingProcessor.", "AddUpdateOrDeleteAccessGroup")
            response.ResultError = -1
        End Try

        Return response
    End Function
    ''' <summary>
    ''' IsDeviceInContractParkerAccessGroups: Validate if the Device is Associated to a Contract Parker Based on Access Groups
    '''   Required params in request: 
    '''   none
    '''   Optional params in request:
    '''   <ContractParkerID> Integer
    '''   <DeviceID> Integer
    ''' </summary>
    ''' <param name="request"></param>
    ''' <returns></returns>
    Private Function IsDeviceInContractParkerAccessGroups(ByVal request As CVPSRequest) As CVPSResponse
        Dim response As New CVPSResponse
        Dim dal As New ParkingHandler.AccessGroupDAL
        ' Both IDs default to 0 when their keys are absent, and the DAL is called with those zeros
        ' rather than the request being rejected, so the answer for missing IDs is whatever the
        ' DAL returns for 0.
        Dim oContractParkerID As Integer = 0
        Dim iDeviceID As Integer = 0
        Try
            If request.Parameters.ContainsKey("ContractParkerID") Then
                oContractParkerID = CInt(request.Parameters.Item("ContractParkerID"))
            End If
            If request.Parameters.ContainsKey("DeviceID") Then
                iDeviceID = CInt(request.Parameters.Item("DeviceID"))
            End If

            If ConfigHandler.GetConfigValue("UseWCFCommunication", False) Then
                ' The third argument is always an empty string here, so this handler never passes
                ' a connection string to the DAL.
                response.Results = SerializationHelpers.Serialize(Of Boolean)(dal.IsDeviceInContractParkerAccessGroups(oContractParkerID, iDeviceID, ""))
            Else
                response.ResultsObject = CType(dal.IsDeviceInContractParkerAccessGroups(oContractParkerID, iDeviceID, ""), Object)
            End If

            response.MethodProcessed = request.Method
            response.Message = ""
            response.ResultError = 0
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ParkingProcessor.", "IsDeviceInContractParkerAccessGroups"), ex)
            response.Results = Nothing
            response.Parameters.Clear()
            response.MethodProcessed = request.Method
            response.Message = String.Format("An error ocurred on method {0}, ParkingProcessor.", "IsDeviceInContractParkerAccessGroups")
            response.ResultError = -1
        End Try
        Return response
    End Function
    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' AddUpdateOrDeletePosting : Add ,Update or Document the status of entering or exiting of a parking 
    '''  or amenity session .
    '''   Required params in request: 
    '''   <Action> Enums.Actions
    '''   <Posting> Posting
    '''   Optional params in request:
    '''   <Taxes> List(Of TicketTaxesInformation)
    '''   <ConnectionString> String
    ''' </summary>
    ''' <param name="Request"></param>
    ''' -----------------------------------------------------------------------------
    Private Function AddUpdateOrDeletePosting(ByVal Request As CVPSRequest) As CVPSResponse
        ' Unlike the access group and rate handlers, this one rethrows on failure, so the caller
        ' sees the exception instead of a response with ResultError -1.
        Dim response As New CVPSResponse
        Dim DAL As New PostingDAL
        Dim action As Integer
        Dim postingInfo As New Posting

        ' vTaxes starts as an empty list, so the tax update below is skipped unless the request
        ' supplies at least one tax entry.
        Dim vTaxes As List(Of TicketTaxesInformation) = New List(Of TicketTaxesInformation)
        Dim AuthInformation As String = String.Empty
        Dim errorCode As Integer = 0
        ' An empty connection string is passed through when none is supplied; both the posting
        ' call and the tax update receive the same value.
        Dim sConnectionString As String = ""
        Try
            If Request.Parameters.ContainsKey("Action") Then
                action = CInt(Request.Parameters.Item("Action"))
            End If
            If Request.Parameters.ContainsKey("Posting") Then
                postingInfo = CType(Request.Parameters.Item("Posting"), Posting)
            End If
            If Request.Parameters.ContainsKey("Taxes") Then
                vTaxes = CType(Request.Parameters.Item("Taxes"), List(Of TicketTaxesInformation))
            End If
            If Request.Parameters.ContainsKey("ConnectionString") Then
                sConnectionString = CType(Request.Parameters.Item("ConnectionString"), String)
            End If
            If ConfigHandler.GetConfigValue("UseWCFCommunication", False) Then
                ' errorCode is handed to the DAL together with the posting, and the two Nothing
                ' arguments are passed unchanged; the Boolean result is returned in the shape
                ' chosen by UseWCFCommunication.
                response.Results = SerializationHelpers.Serialize(Of Boolean)(DAL.AddUpdateOrDeletePosting(postingInfo, action, errorCode, Nothing, Nothing, sConnectionString))
            Else
                response.ResultsObject = CType(DAL.AddUpdateOrDeletePosting(postingInfo, action, errorCode, Nothing, Nothing, sConnectionString), Object)
            End If

            response.MethodProcessed = Request.Method
            response.Message = String.Empty
            response.ResultError = 0
            ' A nonzero errorCode after the DAL call overrides the 0 set just above, so a call
            ' that ran without an exception can still report a DAL-level failure code.
            If errorCode <> 0 Then
                response.ResultError = errorCode
            End If

            ' Taxes are written only after the posting call and only for a PostingID above 0, so
            ' on an insert they depend on postingInfo carrying its ID at this point. Because the
            ' response is already filled in, an exception from UpdatePostingTaxes is still
            ' rethrown by the Catch and the prepared response is discarded.
            If postingInfo.PostingID > 0 Then
                If Not vTaxes Is Nothing Then
                    If vTaxes.Count > 0 Then
                        DAL.UpdatePostingTaxes(postingInfo.PostingID, vTaxes, sConnectionString)
                    End If
                End If
            End If
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, PostingProcessor.", "AddUpdateOrDeletePosting"), ex)
            Throw ex
        End Try
        Return response
    End Function

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' GetHotelPostingAmount : Get hotel posting amount used.
    '''   Required params in request: 
    '''   <TicketNumber> Integer
    '''   Optional params in request:
    '''   <Posting> Posting
    '''   <PaidDateTime> Date
    ''' </summary>
    ''' <param name="Request"></param>
    ''' -----------------------------------------------------------------------------
    Private Function GetHotelPostingAmount(ByVal Request As CVPSRequest) As CVPSResponse
        Dim response As New CVPSResponse
        Dim DAL As New PostingDAL
        Dim sTicketNumber As String = String.Empty
        Dim PostingInfo As New Posting
        Dim AuthInformation As String = String.Empty
        Dim dtPaidDateTime As Date
        Dim iErrorCode As Integer = 0
        Try
            If Request.Parameters.ContainsKey("TicketNumber") Then
                ' TicketNumber goes through CInt before becoming a string, so it must be numeric
                ' and loses leading zeros: "00123" reaches the DAL as "123", and a non-numeric
                ' value throws and is rethrown by the Catch.
                sTicketNumber = CType(CInt(Request.Parameters.Item("TicketNumber")), String)
            End If
            If Request.Parameters.ContainsKey("Posting") Then
                PostingInfo = CType(Request.Parameters.Item("Posting"), Posting)
            End If
            If Request.Parameters.ContainsKey("PaidDateTime") Then
                ' When PaidDateTime is absent, dtPaidDateTime keeps the default Date value, and
                ' that value is what the DAL receives.
                dtPaidDateTime = CType(Request.Parameters.Item("PaidDateTime"), Date)
            End If

            If ConfigHandler.GetConfigValue("UseWCFCommunication", False) Then
                ' The amount comes back as a Decimal; the empty string and Nothing passed after
                ' the date are fixed by this handler and never taken from the request.
                response.Results = SerializationHelpers.Serialize(Of Decimal)(DAL.GetHotelPostingAmount(sTicketNumber, dtPaidDateTime, "", Nothing))
            Else
                response.ResultsObject = CType(DAL.GetHotelPostingAmount(sTicketNumber, dtPaidDateTime, "", Nothing), Object)
            End If

            response.MethodProcessed = Request.Method
            response.Message = String.Empty
            response.ResultError = 0
            If iErrorCode <> 0 Then
                response.ResultError = iErrorCode
            End If

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, PostingProcessor.", "GetHotelPostingAmount"), ex)
            ' Like AddUpdateOrDeletePosting, errors are logged and rethrown rather than turned
            ' into a ResultError -1 response.
            Throw ex
        End Try
        Return response
    End Function
    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' PingInterface: Sends a ping message to the hotel interface, over TCP or through
    '''  the batch transaction table, and reports whether the interface answered.
    ''' </summary>
    ''' <param name="Request"></param>
    ''' -----------------------------------------------------------------------------
    Private Function PingInterface(ByVal Request As CVPSRequest) As CVPSResponse
        Dim response As New CVPSResponse
        ' The TcpClient is created up front even in batch mode, where it is set to Nothing before
        ' use so the Finally block skips closing it.
        Dim tcp As New Net.Sockets.TcpClient
        Dim stream As Net.Sockets.NetworkStream = Nothing
        Dim sMessage As String = String.Empty
        Dim sResponse As String = ""
        Dim dal As HotelInterfaceDAL
        Dim objTransaction As New HotelInterfaceBatchTransaction
        Dim objTransactions As New List(Of HotelInterfaceBatchTransaction)
        Dim sHostIPAddress As String = String.Empty
        ' The port is kept as a string; it is compared with 0 and only converted by CInt when
        ' connecting.
        Dim iPortNumber As String = "0"
        Dim bBatchMode As Boolean = False
        Dim sReturn As String = "Error"
        Dim iPos As Integer

        Try
            If Request.Parameters.ContainsKey("HostIPAddress") Then
                sHostIPAddress = CType(Request.Parameters.Item("HostIPAddress"), String)
            End If

            If Request.Parameters.ContainsKey("PortNumber") Then
                iPortNumber = CType(Request.Parameters.Item("PortNumber"), String)
            End If

            If Request.Parameters.ContainsKey("BatchMode") Then
                bBatchMode = CType(Request.Parameters.Item("BatchMode"), Boolean)
            End If

            response.MethodProcessed = Request.Method

            ' Both paths need something to talk to: TCP mode needs a host and a port other than 0,
            ' while batch mode needs neither. With no host, port "0" and BatchMode false, the
            ' request ends in the error branch at the bottom.
            If (sHostIPAddress <> "" And iPortNumber <> 0) Or bBatchMode Then

                If Not bBatchMode Then
                    ' A failed Connect is not caught in this method; it propagates to the caller
                    ' after the Finally block closes the client.
                    tcp.Connect(sHostIPAddress, CInt(iPortNumber))
                    stream = tcp.GetStream()
                Else
                    tcp = Nothing
                End If

                ' The same ping text is used for both transports: it is written to the socket in
                ' TCP mode and stored as the batch row message in batch mode.
                sMessage = "PNG<EOF>"

                If Not bBatchMode Then
                    ' A stream that cannot both write and read is treated as an unavailable
                    ' interface and returns ResultError -1 at once.
                    If stream.CanWrite And stream.CanRead Then
                        Dim msg As Byte() = System.Text.Encoding.ASCII.GetBytes(sMessage)
                        stream.Write(msg, 0, msg.Length)

                        Dim i As Integer = 0
                        ' The wait polls DataAvailable every 100 ms and gives up after 5000 ms (50
                        ' sleeps). Read is called even after a timeout, so with no data it blocks
                        ' until the interface sends something or the connection closes.
                        Do While Not stream.DataAvailable And i < 5000
                            System.Threading.Thread.Sleep(100)
                            i = i + 100
                        Loop
                        ' VB array bounds are inclusive, so this buffer holds ReceiveBufferSize +
                        ' 1 bytes, and a single Read of up to ReceiveBufferSize bytes fits. Only
                        ' that one Read is done, so a reply split across packets is cut short.
                        Dim bytesRec(tcp.ReceiveBufferSize) As Byte
                        stream.Read(bytesRec, 0, tcp.ReceiveBufferSize)
                        sResponse = Trim(System.Text.Encoding.ASCII.GetString(bytesRec))
                    Else
                        _log.Info(String.Format("sMessage:{0}", sMessage))
                        response.ResultError = -1
                        response.Message = "Error: Interface not available for ping transaction."
                        PingInterface = response
                        Exit Function
                    End If
                Else
                    dal = New HotelInterfaceDAL
                    Try
                        ' In batch mode the ping is inserted as a batch transaction row with
                        ' HotelID 0, and the reply is expected to appear later in that row's
                        ' Response field.
                        objTransaction = New CVPS_Objects.HotelInterfaceBatchTransaction
                        objTransaction.Message = sMessage
                        objTransaction.HotelID = 0
                        dal.AddUpdateOrDeleteHotelInterfaceBatchTransaction(objTransaction, CommonUtilities.Enums.Actions.Insert, Nothing)
                        Dim iTimeOut As Integer = 0
                        objTransactions = Nothing
                        ' Polling runs every 250 ms for up to 15000 ms, which is 60 attempts, and
                        ' stops as soon as a non-empty Response is found. Queries are made only
                        ' when the inserted transaction has a TransactionID above 0, so this
                        ' relies on the insert call setting that ID on objTransaction; if it does
                        ' not, the loop simply sleeps until the timeout.
                        Do While iTimeOut < 15000 And String.IsNullOrEmpty(sResponse)
                            If Not objTransaction Is Nothing Then
                                If objTransaction.TransactionID > 0 Then
                                    ' Only the first returned row is read, looked up by the
                                    ' transaction ID with the other filters set to 0 and an empty
                                    ' string.
                                    objTransactions = dal.RetrieveHotelInterfaceBatchTransactions(0, 0, CType(objTransaction.TransactionID, Integer), "")
                                    If Not objTransactions Is Nothing Then
                                        If objTransactions.Count > 0 Then
                                            sResponse = objTransactions(0).Response
                                        End If
                                    End If
                                End If
                            End If
                            System.Threading.Thread.Sleep(250)
                            iTimeOut = iTimeOut + 250
                        Loop
                    Catch ex As Exception
                        ' Any failure while inserting or polling is logged and reported as
                        ' ResultError -1. The Finally block still drops the DAL reference.
                        _log.Error("Error adding ping message to database (batch mode). ", ex)
                        response.ResultError = -1
                        response.Message = "Error: Interface not available for ping transaction."
                        PingInterface = response
                        Exit Function
                    Finally
                        dal = Nothing
                    End Try
                End If

                If Not String.IsNullOrEmpty(sResponse) Then
                    ' The reply is cut just after the first "|RCNT|0|" marker, which is 8
                    ' characters long. For example, with "X|SUCC|Y|RCNT|0|junk" InStr gives 9, and
                    ' Mid(s, 1, 16) keeps "X|SUCC|Y|RCNT|0|". Without the marker iPos stays 0 and
                    ' the reply is blanked before parsing.
                    If sResponse.Contains("|RCNT|0|") Then
                        iPos = InStr(sResponse, "|RCNT|0|")
                    End If
                    If iPos = 0 Then
                        sResponse = ""
                    Else
                        sResponse = Mid(sResponse, 1, iPos + 7)
                    End If
                    ' The SUCC field decides the outcome: "Y" gives a message of "Success:"
                    ' followed by the APPM field, and anything else gives "Error:No". In both
                    ' cases ResultError is 0, so callers must read Message to tell whether the
                    ' interface accepted the ping.
                    Dim sSUCC As String = ParseInterfaceResponse(sResponse, "SUCC|", False)
                    If sSUCC = "Y" Then
                        sReturn = "Success:" & ParseInterfaceResponse(sResponse, "APPM|", False)
                        _log.Info(String.Format("Success:{0}", sReturn))
                    Else
                        sReturn = "Error:No"
                        _log.Info(String.Format("Error:{0}", sReturn))
                    End If

                    response.ResultError = 0
                    response.Message = sReturn
                Else
                    ' An empty reply after the TCP read or the batch polling is reported as
                    ' ResultError -1, "No response from interface".
                    _log.Info(String.Format("sMessage:{0}:No response", sMessage))
                    response.ResultError = -1
                    response.Message = "Error: No response from interface."
                    PingInterface = response
                    Exit Function
                End If
            Else
                ' sMessage has not been set yet on this path, so the log line shows nothing after
                ' the colon.
                _log.Info(String.Format("sMessage:{0}", sMessage))
                response.ResultError = -1
                response.Message = "Error: Interface not available for accounting transaction. sHostIPAddress = Empty And iPortNumber = 0 "
                PingInterface = response
                Exit Function
            End If

            PingInterface = response
        Finally
            ' The stream and client are closed on every exit, including the early Exit Function
            ' paths and exceptions. In batch mode stream is still Nothing and tcp was set to
            ' Nothing, so neither is touched.
            If stream IsNot Nothing Then stream.Close()
            If tcp IsNot Nothing Then tcp.Close()
        End Try
    End Function

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' RetrieveRates
    '''   Required params in request: 
    '''   none
    '''   Optional params in request:
    '''   <RateID> Integer
    '''   <EventType> String
    '''   <ConnectionString> String
    ''' </summary>
    ''' <param name="Request"></param>
    ''' -----------------------------------------------------------------------------    
    Private Function RetrieveRates(ByVal Request As CVPSRequest) As CVPSResponse
        Dim response As New CVPSResponse
        Dim DAL As New RatesDAL
        ' Integer.MinValue serves as the "no specific rate" value when RateID is absent, and
        ' EventType falls back to "NORMAL"; both are passed to the DAL as they stand.
        Dim rateID As Integer = Integer.MinValue
        Dim EventType As String = "NORMAL"
        Dim ConnectionString As String = ""

        Try
            If Request.Parameters.ContainsKey("RateID") Then
                rateID = CInt(Request.Parameters.Item("RateID"))
            End If
            If Request.Parameters.ContainsKey("EventType") Then
                EventType = CStr(Request.Parameters.Item("EventType"))
            End If
            If Request.Parameters.ContainsKey("ConnectionString") Then
                ConnectionString = CStr(Request.Parameters.Item("ConnectionString"))
            End If

            If ConfigHandler.GetConfigValue("UseWCFCommunication", False) Then
                ' The rate list comes back as List(Of Rate), serialized or boxed according to
                ' UseWCFCommunication. The trailing Nothing argument is fixed by this handler.
                response.Results = SerializationHelpers.Serialize(Of List(Of Rate))(DAL.RetrieveRates(rateID, ConnectionString, EventType, Nothing))
            Else
                response.ResultsObject = CType(DAL.RetrieveRates(rateID, ConnectionString, EventType, Nothing), Object)
            End If

            response.MethodProcessed = Request.Method
            response.Message = String.Empty
            response.ResultError = 0
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", "RetrieveRates"), ex)
            ' Unlike the access group handlers, Parameters is not cleared here; only Results is
            ' reset before ResultError -1 is set.
            response.Results = Nothing
            response.MethodProcessed = Request.Method
            response.Message = "An error ocurred on method {RetrieveRates}, RatesProcessor."
            response.ResultError = -1
        End Try
        Return response
    End Function

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' RetrieveRateSchedules
    '''   Required params in request: 
    '''   none
    '''   Optional params in request:
    '''   <RateScheduleID> Integer
    ''' </summary>
    ''' <param name="Request"></param>
    ''' -----------------------------------------------------------------------------    
    Private Function RetrieveRateSchedules(ByVal Request As CVPSRequest) As CVPSResponse
        Dim response As New CVPSResponse
        Dim DAL As New RatesDAL
        ' As in RetrieveRates, Integer.MinValue stands for "no specific schedule" when
        ' RateScheduleID is absent; the connection string passed to the DAL is always empty.
        Dim rateScheduleID As Integer = Integer.MinValue

        Try
            If Request.Parameters.ContainsKey("RateScheduleID") Then
                rateScheduleID = CInt(Request.Parameters.Item("RateScheduleID"))
            End If

            If ConfigHandler.GetConfigValue("UseWCFCommunication", False) Then
                response.Results = SerializationHelpers.Serialize(Of List(Of RateSchedule))(DAL.RetrieveRateSchedules(rateScheduleID, "", Nothing))
            Else
                response.ResultsObject = CType(DAL.RetrieveRateSchedules(rateScheduleID, "", Nothing), Object)
            End If

            response.MethodProcessed = Request.Method
            response.Message = String.Empty
            response.ResultError = 0
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", "RetrieveRateSchedules"), ex)
            response.Results = Nothing
            response.MethodProcessed = Request.Method
            response.Message = "An error ocurred on method {RetrieveRatesSchedule}, RatesProcessor."
            response.ResultError = -1
        End Try
        Return response
    End Function

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' RetrieveDiscount
    '''   Required params in request: 
    '''   <DiscountID> Integer
    '''   Optional params in request:
    '''   None
    ''' </summary>
    ''' <param name="Request"></param>
    ''' -----------------------------------------------------------------------------    
    Private Function RetrieveDiscount(ByVal Request As CVPSRequest) As CVPSResponse
        Dim response As New CVPSResponse
        ' DiscountID stays 0 when the key is absent, and the guard below turns that into an error
        ' response.
        Dim DiscountID As Integer = 0

        Dim DAL As New DiscountsDAL
        Try
            If Request.Parameters.ContainsKey("DiscountID") Then
                DiscountID = CInt(Request.Parameters.Item("DiscountID"))
            End If
            ' Check ID
            If DiscountID <= 0 Then
                ' No discount ID given, return error
                response.Results = Nothing
                ' A missing, zero or negative ID returns ResultError -2 without touching the DAL.
                ' That keeps input errors (-2) apart from exceptions (-1).
                response.MethodProcessed = Request.Method
                response.Message = "No discount ID supplied."
                response.ResultError = -2
                Return response
            End If

            If ConfigHandler.GetConfigValue("UseWCFCommunication", False) Then
                ' A single Discount is returned, serialized or boxed according to
                ' UseWCFCommunication; whether it can be Nothing for an unknown ID depends on the
                ' DAL.
                response.Results = SerializationHelpers.Serialize(Of Discount)(DAL.RetrieveDiscount(DiscountID, Nothing, ""))
            Else
                response.ResultsObject = CType(DAL.RetrieveDiscount(DiscountID, Nothing, ""), Object)
            End If

            response.MethodProcessed = Request.Method
            response.Message = String.Empty
            response.ResultError = 0
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", "RetrieveDiscount"), ex)
            response.Results = Nothing
            response.MethodProcessed = Request.Method
            response.Message = "An error ocurred on method {RetrieveDiscount}, RatesProcessor."
            response.ResultError = -1
        End Try
        Return response
    End Function

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' RetrieveDiscounts
    '''   Required params in request: 
    '''   none
    '''   Optional params in request:
    '''   <JustActive> as String; either "" (all) or "Y" or "N"
    '''   <ManuallySelectable> as String
    ''' </summary>
    ''' <param name="Request"></param>
    ''' -----------------------------------------------------------------------------    
    Private Function RetrieveDiscounts(ByVal Request As CVPSRequest) As CVPSResponse
        Dim response As New CVPSResponse
        ' Both filters default to an empty string and are passed to the DAL unchanged; per the
        ' header, an empty JustActive means all discounts rather than only active or inactive
        ' ones.
        Dim JustActive As String = ""
        Dim ManuallySelectable As String = ""

        Dim DAL As New DiscountsDAL
        Try
            If Request.Parameters.ContainsKey("JustActive") Then
                JustActive = CStr(Request.Parameters.Item("JustActive"))
            End If
            If Request.Parameters.ContainsKey("ManuallySelectable") Then
                ManuallySelectable = CStr(Request.Parameters.Item("ManuallySelectable"))
            End If

            If ConfigHandler.GetConfigValue("UseWCFCommunication", False) Then
                ' The DAL receives the two filters followed by Nothing and an empty string, which
                ' this handler never takes from the request.
                response.Results = SerializationHelpers.Serialize(Of List(Of Discount))(DAL.RetrieveDiscounts(JustActive, ManuallySelectable, Nothing, ""))
            Else
                response.ResultsObject = CType(DAL.RetrieveDiscounts(JustActive, ManuallySelectable, Nothing, ""), Object)
            End If

            response.MethodProcessed = Request.Method
            response.Message = String.Empty
            response.ResultError = 0
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", "RetrieveDiscounts"), ex)
            response.Results = Nothing
            response.MethodProcessed = Request.Method
            response.Message = "An error ocurred on method {RetrieveDiscounts}, RatesProcessor."
            response.ResultError = -1
        End Try
        Return response
    End Function

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' RetrieveDiscountScanFromCode
    '''   Required params in request: 
    '''    <DiscountScan>
    '''   Optional params in request:
    '''   none
    ''' </summary>
    ''' <param name="Request"></param>
    ''' -----------------------------------------------------------------------------    
    Private Function RetrieveDiscountScanFromCode(ByVal Request As CVPSRequest) As CVPSResponse
        Dim response As New CVPSResponse
        Dim sScan As String = String.Empty

        Dim DAL As New DiscountsDAL

        Try
            If Request.Parameters.ContainsKey("DiscountScan") Then
                ' CStr of a Nothing parameter yields Nothing, and VB's = treats Nothing and
                ' String.Empty as equal, so a missing key, a null value and an empty scan all take
                ' the -2 branch below.
                sScan = CStr(Request.Parameters.Item("DiscountScan"))
            End If
            ' Check 
            If sScan = String.Empty Then
                ' No discount scan given, return error
                response.Results = Nothing
                ' Input errors return ResultError -2 before the DAL is called, matching
                ' RetrieveDiscount.
                response.MethodProcessed = Request.Method
                response.Message = "Invalid discount scan supplied"
                response.ResultError = -2
                Return response
            End If
            ' Return discount by scan code
            response.ResultsObject = CType(DAL.RetrieveDiscountByScanCode(sScan, Nothing), Object)

            response.MethodProcessed = Request.Method
            ' This handler ignores UseWCFCommunication and always fills ResultsObject, so a
            ' Nothing ResultsObject here means the DAL found no discount for the scan code. That
            ' case is reported as -2, "Discount not found", not as an exception.
            If Not (response.ResultsObject Is Nothing) Then
                response.Message = String.Empty
                response.ResultError = 0
            Else
                ' discount object returned from DAL is Nothing, so discount not found; return error response 
                response.Message = "Discount not found"
                response.ResultError = -2
            End If
        Catch ex As Exception
            ' DAL exceptions are logged and turned into ResultError -1, so callers can tell a
            ' lookup failure (-1) from an unknown scan code (-2).
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", "RetrieveDiscountScanFromCode"), ex)
            response.Results = Nothing
            response.MethodProcessed = Request.Method
            response.Message = "An error ocurred on method {RetrieveDiscountScanFromCode}, RatesProcessor."
            response.ResultError = -1
        End Try
        Return response
    End Function

    ''' <summary>
    ''' Process-wide setting backed by _SkiDataAPIUrl; every RequestProcessor instance sees the last
    ''' value set.
    ''' </summary>
    Public Shared Property SkiDataAPIUrl As String
        Get
            Return _SkiDataAPIUrl
        End Get
        Set(value As String)
            _SkiDataAPIUrl = value
        End Set
    End Property

    ''' <summary>
    ''' Process-wide value backed by _ParcsTicketNumber; as a shared field it is overwritten by the
    ''' last setter, whichever instance made the call.
    ''' </summary>
    Public Shared Property ParcsTicketNumber As String
        Get
            Return _ParcsTicketNumber
        End Get
        Set(value As String)
            _ParcsTicketNumber = value
        End Set
    End Property

End Class

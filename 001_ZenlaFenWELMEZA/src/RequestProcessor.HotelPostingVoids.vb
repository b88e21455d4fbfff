' Voids earlier charges in two ways: it reverses a hotel room-charge posting, and it voids card
' transactions either through an HTTP payment gateway or through a card terminal reached over a
' socket. For a room charge, a negated copy of the original posting is built. That copy is then
' either saved directly, sent as a fixed-width record over TCP, or queued as a batch row in the
' database, after which the code polls for a reply for about 45 seconds. Only after that are the
' void, its negated taxes and the original's new status saved. The terminal void writes a
' field-per-line message and passes the still-open stream to a polling method, which reads replies
' and pulls values out of them with a small field parser. The card void methods turn exceptions
' raised while talking to the gateway or terminal into a False result plus reason text.
Imports System.Net
Imports System.Net.Sockets
Imports System.Math
Imports System.Web.HttpUtility
Imports System.Text
Imports ZenlaFen.CVPS_Objects
Imports ZenlaFen.CVPS_DAL
Imports CommonUtilities.Enums
Imports CommonUtilities.InterfaceHandler

Imports System.Threading
Imports System.Threading.Thread
Imports System.Web.Script.Serialization
Imports System.Net.Json
Imports ZenlaFen.WELMEZA.FreedomPay


Partial Public Class RequestProcessor

    'ARI-173 Changed to and return Boolean value
    Private Function VoidPosting(ByVal Ticket As CVPS_Objects.TicketInformation,
                                 ByVal Posting As CVPS_Objects.Posting,
                                 ByVal AUI As ZenlaFen.CVPS_Objects.AuthenticatedUserInformation) As Boolean
        ' bSuccess starts False. On the interface path only a "Y" reply sets it True. Each later
        ' save is combined with a non-short-circuit And, so the save still runs even when bSuccess
        ' is already False.
        Dim bSuccess As Boolean = False, bPostToInterface As Boolean = False
        Dim iReturnValue As Integer
        Dim oConfigSysItemDAL As New CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
        Dim oPostingDAL As New CVPS_DAL.RatesHandler.PostingDAL
        Dim oTaxesDAL As New CVPS_DAL.ParkingHandler.TaxesDAL
        Dim oHotelDAL As New CVPS_DAL.ParkingHandler.HotelsDAL
        Dim oRatesDAL As New CVPS_DAL.RatesHandler.RatesDAL
        Dim sConfigValuePostingTypes As String
        Dim sDefaultInterfaceIP As String
        Dim sDefaultInterfacePort As String = "0"
        Dim iPort As Integer
        Dim sPostCodeType As String
        Dim sDBComment As String
        Dim sMessage As String
        Dim sResponse As String = ""
        Dim iOrigLen As Integer
        Dim oHotelInterfaceDAL As CVPS_DAL.ParkingHandler.HotelInterfaceDAL
        Dim oHotelInterfaceBatchTransaction As CVPS_Objects.HotelInterfaceBatchTransaction = Nothing
        Dim oHotelInterfaceBatchTransactions As List(Of CVPS_Objects.HotelInterfaceBatchTransaction) = Nothing
        Dim oVoidPosting As New CVPS_Objects.Posting
        Dim oTaxes As List(Of CVPS_Objects.TicketTaxesInformation)
        Dim oApplicationsDAL As New CVPS_DAL.SystemHandler.ApplicationsDAL
        Dim oRatesFromDB As CVPS_Objects.Rate
        Dim iBucket As Integer

        Dim oStream As System.Net.Sockets.NetworkStream
        ' On the socket path this buffer is re-dimensioned to the client's receive buffer size
        ' before each read, so the initial 256 bytes do not limit a reply.
        Dim oBufferToRead(255) As Byte
        Dim bBatchMode As Boolean = False

        Try
            ' A missing, unparsable or failing batch-mode setting leaves bBatchMode False, because
            ' the exception is swallowed. Batch mode queues the message in the database instead of
            ' opening a socket.
            bBatchMode = Convert.ToBoolean(oConfigSysItemDAL.GetConfigByKey("hotelinterface_batchmode", "False", -1, Nothing, "").ConfigValue)
        Catch ex As Exception
        End Try

        ' The interface type chooses the path. An empty value means no interface, so the void is
        ' recorded directly. A non-empty value must match one of the eight names tested below, or
        ' nothing is done at all.
        sConfigValuePostingTypes = oConfigSysItemDAL.GetConfigByKey("hotelinterface_interfacetype", "", -1, Nothing, "").ConfigValue

        _log.Info(String.Format("Posting to void: Amount = {0}, TicketNumber = {1}, RegistrationNumber = {2}, GuestName = {3}, PostedBy = {4}," &
                                  "RoomNumber = {5}, ParkingTransID = {6}, PostedEmployeeID = {7}, LocationID = {8}, RateID = {9}",
                                  Posting.PostingAmount.ToString, Posting.TicketNumber, Posting.RegistrationNumber, Posting.GuestName, Posting.PostedBy,
                                  Posting.RoomNumber, Posting.ParkingTransID.ToString, Posting.PostedEmployeeID.ToString, Posting.LocationID,
                                  Posting.RateID.ToString))

        'Create a posting to save the void
        oVoidPosting.PostingAmount = (0 - Posting.PostingAmount)
        ' The void copies the original's identifying fields but takes PostedBy and
        ' PostedEmployeeID from the user performing the void. Its amount is the original negated,
        ' so 25.00 becomes -25.00.
        oVoidPosting.TicketNumber = Posting.TicketNumber
        ' Posted 3 is kept on the direct path. The interface path sets it again from the reply, an
        ' error or a timeout.
        oVoidPosting.Posted = 3
        oVoidPosting.RegistrationNumber = Posting.RegistrationNumber
        oVoidPosting.GuestName = Posting.GuestName
        oVoidPosting.PostedBy = AUI.Username
        oVoidPosting.RoomNumber = Posting.RoomNumber
        oVoidPosting.ParkingTransID = Posting.ParkingTransID
        oVoidPosting.OriginalTicketNumber = Posting.OriginalTicketNumber
        oVoidPosting.PostedEmployeeID = AUI.EmployeeID
        oVoidPosting.LocationID = Posting.LocationID
        oVoidPosting.TipAmount = Posting.TipAmount
        oVoidPosting.RateID = Posting.RateID

        'Retreive any taxes for the original posting
        oTaxes = oTaxesDAL.RetrievePostingTaxes(Posting.PostingID, "")

        If String.IsNullOrEmpty(sConfigValuePostingTypes) = False Then
            bPostToInterface = True
        End If
        _log.Info(String.Format("Hotel Interface - {0}, Posted Method = {1}", sConfigValuePostingTypes, Posting.PostedMethod))
        ' The direct path is taken when no interface is configured or when the original was itself
        ' posted manually ("M"), so a manual charge is never reversed through the interface.
        If bPostToInterface = False Or Posting.PostedMethod = "M" Then
            oVoidPosting.PostedMethod = "M"
            ' The void is stamped with the database server's clock, not the local machine's.
            oVoidPosting.PostedDateTime = oApplicationsDAL.GetServerDateTime(Nothing, "")

            ' Add-Posting Void
            bSuccess = oPostingDAL.AddUpdateOrDeletePosting(oVoidPosting, CommonUtilities.Enums.Actions.Add, iReturnValue, Nothing, Nothing, "")

            ' Taxes are written only when the void has a PostingID above 0 after the add.
            If oVoidPosting.PostingID > 0 Then
                'Negate any taxes and save as posting taxes for the void
                If oTaxes.Count > 0 Then
                    ' Each tax row fetched for the original is negated in place, so 1.75 becomes
                    ' -1.75, and the same list is then saved against the void's PostingID.
                    For iTax As Integer = 0 To oTaxes.Count - 1
                        oTaxes(iTax).Amount = (0 - oTaxes(iTax).Amount)
                    Next
                End If
                oPostingDAL.UpdatePostingTaxes(oVoidPosting.PostingID, oTaxes, "")
            End If

            ' Update-Posting Void
            Posting.Posted = 3
            ' The original is marked Posted 3 and updated after the void is added. The update runs
            ' even if the add failed, and the result is the And of both saves.
            bSuccess = bSuccess And oPostingDAL.AddUpdateOrDeletePosting(Posting, CommonUtilities.Enums.Actions.Update, iReturnValue, Nothing, Nothing, "")
            Dim oLogDAL As New ParkingHandler.ManagersLogEventDAL
            ' The manager event is best effort: any error is swallowed and does not change the
            ' result. The amount format "$###,###.00" turns 1234.5 into "$1,234.50" and 0.5 into
            ' "$.50".
            Try
                'Add the Manager's log event
                oLogDAL.AddManagersEventLog(6, AUI.EmployeeID, Ticket.TicketNumber, String.Format("Room Charge {0}", Posting.PostingAmount.ToString("$###,###.00")), Nothing)
            Catch
            Finally
                oLogDAL = Nothing
            End Try
        Else
            ' Matching is case-insensitive through ToUpper. Any other non-empty type skips this
            ' whole block, so no void is saved and the method returns False.
            If sConfigValuePostingTypes.ToUpper = "OPERA" Or sConfigValuePostingTypes.ToUpper = "MARRIOTT" Or sConfigValuePostingTypes.ToUpper = "ONQ" _
                Or sConfigValuePostingTypes.ToUpper = "GALAXY" Or sConfigValuePostingTypes.ToUpper = "LODGING LINK" Or sConfigValuePostingTypes.ToUpper = "CAESARS" _
                Or sConfigValuePostingTypes.ToUpper = "INFOR" Or sConfigValuePostingTypes.ToUpper = "LMS" Then
                Dim oTcpClient As TcpClient

                Try
                    ' In batch mode no socket is opened and oTcpClient stays Nothing. The close
                    ' logic further down checks for that.
                    If bBatchMode = False Then
                        oTcpClient = New TcpClient
                    Else
                        oTcpClient = Nothing
                    End If

                    Dim iPostingAmount As Int32

                    ' The amount is converted to cents, prefixed with a minus sign and zero-padded
                    ' to 9 digits. For example, 12.50 gives 1250 and the ten-character field
                    ' "-000001250".
                    iPostingAmount = System.Convert.ToInt32(Posting.PostingAmount * 100)
                    Dim sPostingAmount As String
                    sPostingAmount = "-" & iPostingAmount.ToString.PadLeft(9, "0"c)
                    ' The fee field is sent as ten zeros on every void.
                    Dim sTotalFeeAmount As String = "0000000000"

                    ' A ticket tied to a hotel takes its address and port from that hotel's first
                    ' record. Otherwise the system-wide settings are used, and a non-numeric port
                    ' becomes 0, which the check below treats as not set up.
                    If Ticket.HotelID > 0 Then
                        _log.Info(String.Format("Loading hotel information for HotelID = {0}.", Ticket.HotelID.ToString))
                        ' Indexing with (0) throws when no hotel row comes back. The outer Catch
                        ' then logs it, and the method returns without saving any void.
                        With oHotelDAL.RetrieveHotels(Ticket.HotelID, "")(0)
                            sDefaultInterfaceIP = .InterfaceIPAddress
                            iPort = .InterfacePort
                        End With
                    Else
                        _log.Info(String.Format("Loading (default) hotel information for HotelID = {0}.", Ticket.HotelID.ToString))
                        sDefaultInterfaceIP = oConfigSysItemDAL.GetConfigByKey("hotelinterface_interfaceIPaddress", "", -1, Nothing, "").ConfigValue
                        sDefaultInterfacePort = oConfigSysItemDAL.GetConfigByKey("hotelinterface_interfaceport", "0", -1, Nothing, "").ConfigValue
                        If IsNumeric(sDefaultInterfacePort) Then
                            iPort = CInt(sDefaultInterfacePort)
                        Else
                            iPort = 0
                        End If
                    End If

                    sPostCodeType = "NPR"   'Always send "NPR" as CVPS is not an "agent"
                    ' The rate lookup likewise throws if no rate is found. The bucket comes from
                    ' the rate when its bucket number is 1 or more; otherwise it comes from the
                    ' sales-outlet setting (default "1"), where a non-numeric value makes CInt
                    ' throw into the outer Catch.
                    oRatesFromDB = oRatesDAL.RetrieveRates(Posting.RateID, "", "NORMAL", Nothing)(0)
                    If oRatesFromDB.PostingBucketNumber >= 1 Then
                        iBucket = oRatesFromDB.PostingBucketNumber
                    Else
                        iBucket = CInt(oConfigSysItemDAL.GetConfigByKey("hotelinterface_salesoutlet", "1", -1, Nothing, "").ConfigValue)
                    End If
                    ' In the comment template, %t becomes the ticket number and %n the guest's
                    ' last name. The result is then padded or cut to exactly 18 characters: "T100
                    ' Smith" (10 characters) gets 8 trailing spaces, and a 25-character result
                    ' loses its last 7.
                    sDBComment = oConfigSysItemDAL.GetConfigByKey("hotelinterface_comment", "%t %n", -1, Nothing, "").ConfigValue
                    sDBComment = Replace(sDBComment, "%t", Ticket.TicketNumber)
                    sDBComment = Replace(sDBComment, "%n", Ticket.GuestLastName)
                    sDBComment = Mid(sDBComment & Space(18), 1, 18)

                    ' Visual Basic's And binds tighter than Or, so this reads as (not batch and
                    ' address set and port nonzero) or batch. Batch mode needs no address or port.
                    If bBatchMode = False And sDefaultInterfaceIP <> "" And iPort <> 0 Or bBatchMode = True Then
                        If bBatchMode = False Then
                            ' Connect blocks and throws if the host cannot be reached. The outer
                            ' Catch handles that, so an unreachable interface leaves no void
                            ' saved.
                            oTcpClient.Connect(sDefaultInterfaceIP, iPort)
                            oStream = oTcpClient.GetStream()
                        Else
                            oStream = Nothing
                        End If
                        If (bBatchMode = False AndAlso oStream.CanWrite = True AndAlso oStream.CanRead = True) Or bBatchMode = True Then
                            ' Fixed-width record of 137 characters before the "<EOF>" marker:
                            ' post code 3, guest name 40, room 8, registration 12, amount 10,
                            ' a fixed "0000000001" 10, comment 18, blanks 16, bucket 10 and
                            ' fee 10. Name, room and registration number are cut to width.
                            ' The room comes from the ticket, not from the posting.
                            sMessage = sPostCodeType & Trim(Mid(Posting.GuestName, 1, 40)).PadRight(40, " "c) & Trim(Mid(Ticket.HotelRoomNumber, 1, 8)).PadRight(8, " "c) _
                                & Trim(Mid(Posting.RegistrationNumber, 1, 12)).PadRight(12, " "c) & sPostingAmount _
                                & "0000000001" & sDBComment & Space(16) & iBucket.ToString.PadLeft(10, "0"c) & sTotalFeeAmount _
                                & "<EOF>"
                            If bBatchMode = False Then
                                ' Add Message
                                Dim oBufferToWrite() As Byte
                                ' ASCII encoding sends any non-ASCII character, for example in a
                                ' guest name, as "?".
                                oBufferToWrite = System.Text.Encoding.ASCII.GetBytes(sMessage)
                                oStream.Write(oBufferToWrite, 0, oBufferToWrite.Length)
                            Else
                                'add batch transaction
                                oHotelInterfaceDAL = New CVPS_DAL.ParkingHandler.HotelInterfaceDAL
                                Try
                                    ' The batch row carries only the message and the hotel. Its
                                    ' TransactionID, read during polling, links it to the reply.
                                    ' If the insert fails or yields no TransactionID above 0, no
                                    ' reply is ever fetched, and polling runs out as "No
                                    ' response".
                                    oHotelInterfaceBatchTransaction = New CVPS_Objects.HotelInterfaceBatchTransaction
                                    oHotelInterfaceBatchTransaction.Message = sMessage
                                    oHotelInterfaceBatchTransaction.HotelID = Ticket.HotelID

                                    oHotelInterfaceDAL.AddUpdateOrDeleteHotelInterfaceBatchTransaction(oHotelInterfaceBatchTransaction, CommonUtilities.Enums.Actions.Insert, Nothing)
                                Catch e As Exception
                                    _log.Error("Error adding hotel interface message to database (batch mode). ", e)
                                Finally
                                    oHotelInterfaceDAL = Nothing
                                End Try
                            End If

                            ' Check for ACK/NAK
                            sResponse = ""
                            iOrigLen = 0
                            ' The polling budget is 45000 units. Socket mode adds 500 per pass and
                            ' sleeps 500 ms; batch mode adds 1000 and sleeps 1000 ms. Either way
                            ' it gives up after about 45 seconds (90 or 45 passes). A reply
                            ' without "TYPE" adds only 500, even in batch mode, while the sleep
                            ' still follows the mode.
                            Do While iOrigLen < 45000
                                Try
                                    If bBatchMode = True Then
                                        ' In batch mode the reply is the Response of the first row
                                        ' from the most recent database check. It stays empty
                                        ' until a fetched row carries a response.
                                        If Not oHotelInterfaceBatchTransactions Is Nothing Then
                                            If oHotelInterfaceBatchTransactions.Count > 0 Then
                                                sResponse = oHotelInterfaceBatchTransactions(0).Response
                                            End If
                                        End If
                                    End If
                                    If (bBatchMode = False AndAlso oStream.DataAvailable = True) Or (bBatchMode = True And Not String.IsNullOrEmpty(sResponse)) Then

                                        If bBatchMode = False Then
                                            ' Each read replaces sResponse rather than appending
                                            ' to it.
                                            ReDim oBufferToRead(CInt(oTcpClient.ReceiveBufferSize))
                                            oStream.Read(oBufferToRead, 0, CInt(oTcpClient.ReceiveBufferSize))
                                            sResponse = Trim(Encoding.ASCII.GetString(oBufferToRead))
                                        End If
                                        ' A reply counts as complete only once it contains "TYPE".
                                        ' Anything else is treated as not yet answered, and
                                        ' polling continues.
                                        If sResponse.Contains("TYPE") = False Then
                                            iOrigLen += 500
                                        Else
                                            ' A "SUCC|" value of "Y" is the only success. Anything
                                            ' else, including an empty value, gives Posted 4. The
                                            ' "APPM|" value becomes FailedPostReason on success as
                                            ' well.
                                            Dim sPostSucceeded As String = ParseInterfaceResponse(sResponse, "SUCC|", False)
                                            If sPostSucceeded = "Y" Then
                                                oVoidPosting.Posted = 3
                                                bSuccess = True
                                            Else
                                                oVoidPosting.Posted = 4
                                            End If
                                            oVoidPosting.PostedDateTime = oApplicationsDAL.GetServerDateTime(Nothing, "")
                                            oVoidPosting.PostedMethod = "R"
                                            oVoidPosting.FailedPostReason = ParseInterfaceResponse(sResponse, "APPM|", False)
                                            Exit Do
                                        End If
                                    Else
                                        If bBatchMode = True Then
                                            ' A database check is made only once the queued row
                                            ' exists with a TransactionID above 0. The row is
                                            ' looked up by hotel and that id.
                                            If Not oHotelInterfaceBatchTransaction Is Nothing AndAlso oHotelInterfaceBatchTransaction.TransactionID > 0 Then
                                                oHotelInterfaceDAL = New CVPS_DAL.ParkingHandler.HotelInterfaceDAL
                                                Try
                                                    oHotelInterfaceBatchTransactions = oHotelInterfaceDAL.RetrieveHotelInterfaceBatchTransactions(0, Ticket.HotelID, CInt(oHotelInterfaceBatchTransaction.TransactionID), "")
                                                Catch e As Exception
                                                    _log.Error("Error checking database for response (batch mode). ", e)
                                                Finally
                                                    oHotelInterfaceDAL = Nothing
                                                End Try
                                            End If
                                        End If
                                        If bBatchMode = False Then
                                            iOrigLen += 500
                                        Else
                                            iOrigLen += 1000
                                        End If
                                    End If
                                Catch ex As Exception
                                    ' Any exception during a pass, including a read failure, ends
                                    ' polling with Posted 4 and reason "Error". The void is still
                                    ' saved below.
                                    _log.Error("Error posting void transaction to interface. ", ex)
                                    oVoidPosting.Posted = 4
                                    oVoidPosting.PostedDateTime = oApplicationsDAL.GetServerDateTime(Nothing, "")
                                    oVoidPosting.PostedMethod = "R"
                                    oVoidPosting.FailedPostReason = "Error"
                                    Exit Do
                                End Try
                                If bBatchMode = False Then
                                    Thread.Sleep(500)
                                Else
                                    Thread.Sleep(1000)
                                End If
                            Loop
                            ' This test is reached with the budget spent only when no complete
                            ' reply arrived. That case gives Posted 5 and "No response"; an Exit
                            ' Do earlier leaves the counter below 45000 and skips it.
                            If iOrigLen >= 45000 Then
                                oVoidPosting.Posted = 5
                                oVoidPosting.PostedDateTime = oApplicationsDAL.GetServerDateTime(Nothing, "")
                                oVoidPosting.PostedMethod = "R"
                                oVoidPosting.FailedPostReason = "No response"
                            End If
                        Else
                            _log.Info("Can't read or write from hotel interface.")
                            ' On this path and the not-set-up path, Posted becomes 4 but
                            ' PostedDateTime and PostedMethod are not set before the save.
                            oVoidPosting.Posted = 4
                        End If
                    Else
                        _log.Info("Hotel interface not set up.")
                        oVoidPosting.Posted = 4
                    End If

                    ' The client is closed only when one exists and is still connected. Batch mode
                    ' never has one.
                    If Not oTcpClient Is Nothing Then
                        If oTcpClient.Connected() = True Then
                            oTcpClient.Close()
                        End If
                    End If

                    ' The void posting is saved whatever the interface outcome: 3, 4 after a
                    ' refusal, an error or nothing sent, or 5 after a timeout. The method
                    ' reports success only when the interface said "Y" and the save also
                    ' succeeded.
                    bSuccess = bSuccess And oPostingDAL.AddUpdateOrDeletePosting(oVoidPosting, CommonUtilities.Enums.Actions.Add, iReturnValue, Nothing, Nothing, "")

                    ' The same in-place negation as the direct path. Here the taxes are saved with
                    ' the void even after a refusal or a timeout.
                    If oVoidPosting.PostingID > 0 Then
                        'Negate any taxes and save as posting taxes for the void
                        If oTaxes.Count > 0 Then
                            For iTax As Integer = 0 To oTaxes.Count - 1
                                oTaxes(iTax).Amount = (0 - oTaxes(iTax).Amount)
                            Next
                        End If
                        oPostingDAL.UpdatePostingTaxes(oVoidPosting.PostingID, oTaxes, "")
                    End If

                    ' Posted is 3 here only after a "Y" reply. Only then is the original
                    ' posting marked voided and the manager event written.
                    If oVoidPosting.Posted = 3 Then
                        Posting.Posted = 3
                        ' Update-Posting Void
                        bSuccess = bSuccess And oPostingDAL.AddUpdateOrDeletePosting(Posting, CommonUtilities.Enums.Actions.Update, iReturnValue, Nothing, Nothing, "")
                        ' The manager event is written as on the direct path. Errors are swallowed
                        ' and do not affect bSuccess.
                        Dim oLogDAL As New ParkingHandler.ManagersLogEventDAL
                        Try
                            'Add the Manager's log event
                            oLogDAL.AddManagersEventLog(6, AUI.EmployeeID, Ticket.TicketNumber, String.Format("Room Charge {0}", Posting.PostingAmount.ToString("$###,###.00")), Nothing)
                        Catch
                        Finally
                            oLogDAL = Nothing
                        End Try
                    End If
                Catch ex As Exception
                    ' An exception anywhere above (lookups, connect, formatting) skips every save,
                    ' so neither the void nor the original's status is written. bSuccess keeps
                    ' whatever value it held.
                    _log.Error("Error processing void transaction. ", ex)
                    If Not oTcpClient Is Nothing Then
                        oTcpClient.Close()
                    End If
                End Try
            End If
        End If
        ' On the interface path True needs a "Y" reply and successful saves of the void and of the
        ' original.
        Return bSuccess
    End Function

    ''' <summary>
    ''' Voids a card transaction through the payment gateway. It posts an XML request over HTTP and
    ''' judges the reply by its Decision and ErrorCode fields. Every path that returns also sets
    ''' sReason to text describing the outcome.
    ''' </summary>
    Private Function VoidFreedomPayTransaction(ByVal sIPAddress As String, ByVal iPortNumber As Integer, ByVal sMerchantID As String, ByVal sTerminalID As String, ByVal Transaction As CreditCardTransaction,
                                              ByVal oAUI As AuthenticatedUserInformation, ByRef sReason As String, ByVal sLaneID As String) As Boolean

        Dim bReturnValue As Boolean = False
        Dim sQueryString As String = ""
        Dim sResponseFromServer As String
        ' The server time is read once. In MerchantReferenceCode it is formatted as 14 digits
        ' after the ticket number and a hyphen, so repeated voids of one ticket get different
        ' codes.
        Dim dDateTimeServer As DateTime = (New CVPS_DAL.SystemHandler.ApplicationsDAL).GetServerDateTime(Nothing, "")

        Try
            sQueryString = "<POSRequest>"
            ' The amount is sent unsigned with two decimals and at least one integer digit: 5
            ' becomes "5.00" and 0.5 becomes "0.50".
            sQueryString += "<ChargeAmount>" & Transaction.Amount.ToString("#####0.00") & "</ChargeAmount>"
            sQueryString += "<StoreId>" & sMerchantID & "</StoreId>"
            sQueryString += "<TerminalId>" & sTerminalID & "</TerminalId>"
            sQueryString += "<RequestType>Void</RequestType>"
            sQueryString += "<InvoiceNumber>" & Transaction.TicketNumber & "</InvoiceNumber>"
            ' RequestId carries the original charge's TransactionNumber, and InvoiceNumber its
            ' ticket number.
            sQueryString += "<RequestId>" & Transaction.TransactionNumber & "</RequestId>"
            sQueryString += "<MerchantReferenceCode>" & Transaction.TicketNumber & "-" & dDateTimeServer.ToString("yyyyMMddHHmmss") & "</MerchantReferenceCode>"
            sQueryString += "<ClientEnvironment>CVPS v2.0</ClientEnvironment>"
            sQueryString += "<ClerkId>" & oAUI.UserID & "</ClerkId>"
            sQueryString += "<laneId>" & sLaneID & "</laneId>"
            sQueryString += "</POSRequest>"

            ' The URL is plain http built from the given address and port.
            sResponseFromServer = FreedomPayHttpPost("http://" & sIPAddress & ":" & iPortNumber.ToString, sQueryString)

            Dim oResponseXML = ParseXMLResponse(sResponseFromServer)
            ' Success needs both Decision "A" and ErrorCode "100". An "A" with any other code
            ' still counts as not voided, and the code is appended to sReason after "Not Voided -
            ' ".
            If SearchXMLField(oResponseXML, "Decision") = "A" Then
                'Voided
                If SearchXMLField(oResponseXML, "ErrorCode") = "100" Then
                    bReturnValue = True
                    sReason = "Voided"
                Else
                    bReturnValue = False
                    sReason = String.Format("Not Voided - {0}", SearchXMLField(oResponseXML, "ErrorCode"))
                End If
            Else
                bReturnValue = False
                sReason = String.Format("Not Voided - {0}", SearchXMLField(oResponseXML, "ErrorCode"))
            End If
        Catch ex As Exception
            ' Any failure in building, sending or parsing gives False and a reason that includes
            ' the exception message.
            _log.Error("Error voiding FreedomPay transaction. ", ex)
            sReason = String.Format("Error voiding transaction. {0}", ex.Message)
            bReturnValue = False
        End Try
        Return bReturnValue
    End Function

    ''' <summary>
    ''' Void Elavon EMV Transaction
    ''' </summary>
    ''' <param name="sHostIPAddress">Terminal host IP address</param>
    ''' <param name="iPortNumber">Terminal host port</param>
    ''' <param name="sTerminalId">Terminal ID</param>
    ''' <param name="sLocationCode">Location code</param>
    ''' <param name="sChainCode">Chain code</param>
    ''' <param name="Transaction">Creditcard transaction</param>
    ''' <param name="oAUI">Authenticated user</param>
    ''' <param name="sResponse">response from the interface for the cashier.</param>
    ''' <param name="sShortResponse">short response.</param>
    ''' <param name="sFullResponse">full response from the interface.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function VoidElavonEMVTransaction(ByVal sHostIPAddress As String, ByVal iPortNumber As Integer, ByVal sTerminalId As String, ByVal sLocationCode As String, ByVal sChainCode As String,
                                              ByVal Transaction As CreditCardTransaction, ByVal oAUI As AuthenticatedUserInformation, ByRef sResponse As String,
                                              ByRef sShortResponse As String, ByRef sFullResponse As String) As Boolean
        ' Opens a socket to the terminal host, writes one void message and leaves the wait for the
        ' reply to the polling method. The client is closed in Finally only after polling returns,
        ' so the stream stays open while replies are read.
        Dim bSuccess As Boolean = False
        Dim oTcpClient As New TcpClient
        Dim oStream As NetworkStream
        Dim oBufferToWrite() As Byte
        Dim sMessage As String = ""

        Try
            ' This sets a process-wide default that other HTTP calls in the same process also see.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            oTcpClient.Connect(sHostIPAddress, iPortNumber)
            oStream = oTcpClient.GetStream()
            ' If the stream cannot both read and write, nothing is sent. The method then returns
            ' False with the ByRef outputs unchanged.
            If oStream.CanWrite And oStream.CanRead Then
                Dim sLineEnd As String = vbCrLf
                ' Fields 0047 and 0054 are copied from the stored response of the original charge,
                ' found by its TransactionID. A missing record throws and ends in the Catch with
                ' "Error".
                Dim oCreditCardResponse As CreditCardResponse = (New CVPS_DAL.ParkingHandler.CreditCardResponseDAL).RetrieveCreditCardResponseByTransactionID(Transaction.TransactionID)
                Dim sField0047 As String = ParseElavonTerminalResponse(oCreditCardResponse.ResponseXML, "0047")
                Dim sField0054 As String = ParseElavonTerminalResponse(oCreditCardResponse.ResponseXML, "0054")
                ' Each line is a "code,value" pair ended by CR LF, and the message ends with
                ' Chr(4). The field parser relies on that CR to find where each value ends.
                sMessage = "0001,11" & sLineEnd
                ' This format has no required integer digit: 12.5 becomes "12.50" and 0.5 becomes
                ' ".50".
                sMessage = sMessage & "0002," & Transaction.Amount.ToString("#####.00") & sLineEnd
                sMessage = sMessage & "0003," & Transaction.CardToken & sLineEnd
                sMessage = sMessage & "0004," & Transaction.ExpirationDate & sLineEnd
                ' The TransactionID sent here is what the polling method later matches, by its
                ' last three digits, against status replies.
                sMessage = sMessage & "0007," & Transaction.TransactionID.ToString & sLineEnd
                sMessage = sMessage & "0011,035" & sLineEnd
                sMessage = sMessage & "0047," & sField0047 & sLineEnd
                sMessage = sMessage & "0054," & sField0054 & sLineEnd
                sMessage = sMessage & "0109," & sTerminalId & sLineEnd
                sMessage = sMessage & "0110," & Transaction.UserID & sLineEnd
                sMessage = sMessage & "0115,010" & sLineEnd
                sMessage = sMessage & "8002," & sLocationCode & sLineEnd
                sMessage = sMessage & "8006," & sChainCode & sLineEnd
                sMessage += Chr(4)
                _log.Info(String.Format("Elavon transaction: {0}", sMessage))
                oBufferToWrite = System.Text.Encoding.ASCII.GetBytes(sMessage)
                oStream.Write(oBufferToWrite, 0, oBufferToWrite.Length)
                bSuccess = m_oVoidCreditCardElavonTerminalTimer(oTcpClient, oStream, Transaction, sResponse, sShortResponse, sFullResponse)
            End If
        Catch ex As Exception
            _log.Error("Error voiding Elavon EMV transaction. ", ex)
            sShortResponse = "Error"
            sResponse = String.Format("Error voiding transaction. {0}", ex.Message)
            bSuccess = False
        Finally
            ' The client is closed on every path, including after an exception.
            oTcpClient.Close()
        End Try
        Return bSuccess
    End Function

    ''' <summary>
    ''' Void Elavon Terminal Transaction
    ''' </summary>
    ''' <param name="TcpClient">TCPClient object</param>
    ''' <param name="nwStream">NetworkStream object</param>
    ''' <param name="Transaction">Creditcard transaction</param>
    ''' <param name="sResponse">response from the interface for the cashier.</param>
    ''' <param name="sShortResponse">short response.</param>
    ''' <param name="sFullResponse">full response from the interface.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function m_oVoidCreditCardElavonTerminalTimer(ByVal TcpClient As TcpClient, ByVal nwStream As NetworkStream, ByVal Transaction As CreditCardTransaction, ByRef sResponse As String,
                                    ByRef sShortResponse As String, ByRef sFullResponse As String) As Boolean
        ' Polls the stream for up to about 45 seconds: the budget is 45000, and each pass adds 500
        ' and sleeps 500 ms. True comes back only for a void reply whose 1003 field is "0000". On
        ' timeout it returns False and leaves all ByRef outputs untouched.
        Dim iOrigLen As Integer = 0
        Dim bSuccess As Boolean = False
        ' New Byte(n) {} holds n+1 bytes, one more than the amount each Read asks for.
        Dim bBufferToRead() As Byte = New Byte(CInt(TcpClient.ReceiveBufferSize)) {}
        Dim sEMVResponse As String
        Dim sTransactionID As String = ""
        Dim sStatus As String = ""

        Try
            Do While iOrigLen < 45000
                If nwStream.DataAvailable = True Then
                    Dim iBytesRead As Integer = nwStream.Read(bBufferToRead, 0, CInt(TcpClient.ReceiveBufferSize))
                    ' Only the bytes actually read are decoded, so leftovers from a longer earlier
                    ' reply are not included.
                    sEMVResponse = Trim(Encoding.ASCII().GetString(bBufferToRead, 0, iBytesRead))
                    _log.Info(String.Format("Elavon response: {0}", sEMVResponse))
                    If ParseElavonTerminalResponse(sEMVResponse, "0001") = "36" Then
                        'response acknowledges transaction met with an error
                        sTransactionID = ParseElavonTerminalResponse(sEMVResponse, "0011")
                        ' The first two characters of field 0011 select the type, and characters 3
                        ' to 5 must equal the last three digits of TransactionID. For example, id
                        ' 48213 gives "213", so "51213..." matches and characters 6 to 8 go to the
                        ' status parser. A matching status pass uses 1000 of the budget and sleeps
                        ' a full second.
                        Dim sTransactionType As String = Mid(sTransactionID, 1, 2)
                        If sTransactionType = "51" Then
                            'response acknowledges current request and voids a previous request sent
                            'this message can be used post terminal reboot to check the status of the request
                            'before reboot in case it is lost as it was unable to send as a result of the terminal crashing
                            If Mid(sTransactionID, 3, 3) = Right(Transaction.TransactionID.ToString, 3) Then
                                sStatus = ParseElavonStatusIdentifier(Mid(sTransactionID, 6, 3))
                                _log.Info(String.Format("Elavon status: {0}", sStatus))
                                iOrigLen += 500
                                Thread.Sleep(500)
                            End If
                        End If
                        iOrigLen += 500
                        Thread.Sleep(500)
                    Else
                        ' Replies whose 0001 value is neither "36" nor "11" are ignored, and
                        ' polling continues.
                        If ParseElavonTerminalResponse(sEMVResponse, "0001") = "11" Then
                            'void response
                            sFullResponse = sEMVResponse
                            ' Any 1003 value other than "0000" ends polling at once with "Not
                            ' Voided". In both outcomes sResponse gets field 1004 and
                            ' sFullResponse the whole reply.
                            Dim sResponseCode As String = ParseElavonTerminalResponse(sEMVResponse, "1003")
                            If sResponseCode = "0000" Then
                                bSuccess = True
                                sShortResponse = "Voided"
                                sResponse = ParseElavonTerminalResponse(sEMVResponse, "1004")
                                Exit Do
                            Else
                                bSuccess = False
                                sShortResponse = "Not Voided"
                                sResponse = ParseElavonTerminalResponse(sEMVResponse, "1004")
                                Exit Do
                            End If
                        End If
                        iOrigLen += 500
                        Thread.Sleep(500)
                    End If
                Else
                    iOrigLen += 500
                    Thread.Sleep(500)
                End If
            Loop
        Catch ex As Exception
            ' An exception, for example from a failed read, ends polling with "Error" and False.
            _log.Error("Error processing Elavon EMV void. ", ex)
            sShortResponse = "Error"
            sResponse = String.Format("Error processing void. {0}", ex.Message)
            bSuccess = False
        End Try
        Return bSuccess
    End Function

    ''' <summary>
    ''' Parse Elavon terminal response
    ''' </summary>
    ''' <param name="sResponse">Response</param>
    ''' <param name="sSearch">Value to search for</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ParseElavonTerminalResponse(ByVal sResponse As String, ByVal sSearch As String) As String
        ' Returns the text between the first occurrence of the code plus a comma and the next
        ' carriage return, or an empty string when the code is absent.
        Dim sReturnValue As String = String.Empty
        Dim iPos As Integer = 0
        Dim bEndChar As Boolean = False

        ' InStr is 1-based and returns 0 when nothing is found, which the If treats as False. The
        ' match can occur anywhere in the text. For "0001,11" CR LF "0002,5.00" and code "0001",
        ' iPos is 1 and reading starts at 6; it collects "11" and stops at the CR at position 8.
        iPos = InStr(sResponse, sSearch & ",")
        If iPos Then
            Dim iLoop As Integer = iPos + sSearch.Length + 1
            Do While iLoop < sResponse.Length And bEndChar = False
                If Mid(sResponse, iLoop, 1) <> Chr(13) Then
                    sReturnValue += Mid(sResponse, iLoop, 1)
                Else
                    bEndChar = True
                End If
                iLoop += 1
            Loop
        End If
        Return sReturnValue
    End Function

End Class

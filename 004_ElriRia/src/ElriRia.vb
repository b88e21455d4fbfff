Imports System.Security
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Net
Imports System.Net.Security
Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports System.Xml.Serialization
Imports System.Web


<System.Runtime.InteropServices.ProgId("ElriRia.ElriRia")>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)>
Public NotInheritable Class ElriRia

    Public sLastError As String
    ''' <summary>
    ''' Per-wait limit in milliseconds for the polling loops in AutoVoid and the token methods, and
    ''' the ReadTimeout of the TLS token stream. The loops add 100 after every sleep and AutoVoid
    ''' detects a timeout by equality, so the value is kept a multiple of 100. Being a public field,
    ''' a COM caller can change it between calls and every later call uses the new value.
    ''' </summary>
    Public _Timeout As Integer = 30000
    Public sNoVoidCodes As String = "1001/9012/9018/9020/9023/9033/9489/9901/9902/9951/9957/9960/9961/9962/9964/9978/4003"


    ''' <summary>
    ''' Sends an already formatted void message and returns True as soon as any reply bytes arrive.
    ''' sProcessorProgram is a bare branch name, not the "type/name" form the other methods split.
    ''' Failures are appended to sShortResponse with &amp;=, so text the caller passed in stays in
    ''' front. sVoidResponse is set only on success and sLongResponse is never written. An unmatched
    ''' sProcessorProgram still connects, matches no Case, closes and returns the default False of
    ''' the function variable.
    ''' </summary>
    Public Function AutoVoid(ByVal sProcessorProgram As String, ByVal sHostIPAddress As String, ByVal iPortNumber As Integer, ByVal sVoidTransaction As String, ByRef sShortResponse As String, ByRef sLongResponse As String, ByRef sVoidResponse As String) As Boolean
        Dim sStandardRequestBlock As String
        Dim sCommand As String
        Dim sRefCardNumber As String
        Dim sResultCode As String
        Dim sResultText As String
        Dim sAuthCode As String
        Dim sRefNumber As String
        Dim sVirtualMerchant As String
        Dim sAPISerial As String
        Dim sZipCode As String
        Dim sExpirationDate As String
        Dim sCardNumber As String
        Dim sTicketNumber As String
        Dim sPassword As String
        Dim bResult As Boolean
        Dim sLRC As String
        Dim iLRC As Integer
        Dim sHostKeyName As String
        Dim sRequest As String
        Dim iCharCount As Integer

        Dim VoidClient As New System.Net.Sockets.TcpClient
        Dim VoidStream As System.Net.Sockets.NetworkStream
        Dim VoidSecureStream As System.Net.Security.SslStream
        Dim iTimeoutCount As Integer
        Dim bContinue As Boolean = True

        Try
            ' Connecting happens before any branch is chosen, so a bad host or port fails the same
            ' way for every branch: the exception text is appended, the client closed and False
            ' returned before the message is framed.
            VoidClient.Connect(sHostIPAddress, iPortNumber)
            VoidStream = VoidClient.GetStream
        Catch ex As Exception
            sShortResponse &= " problem with void - " & ex.ToString
            VoidClient.Close()
            Return False
        End Try

        ' The check byte is the XOR of every character of the body, without STX or ETX. For a body
        ' "AB" it is &H41 Xor &H42 = &H03. The loop is 1-based because Mid counts from 1, and an
        ' empty body leaves the check at 0.
        iLRC = 0
        For iCharCount = 1 To sVoidTransaction.Length
            iLRC = iLRC Xor Asc(Mid(sVoidTransaction, iCharCount, 1))
        Next
        ' The framed text is three characters longer than the body: STX in front, then ETX and the
        ' check character behind. Both branches send this same framed text without further change.
        sVoidTransaction = Chr(2) & sVoidTransaction & Chr(3) & Chr(iLRC)

        Select Case sProcessorProgram
            Case "Shift4"
                Try
                    ' This assignment changes the ServicePointManager setting for the whole
                    ' process, not only this stream; the handshake below also asks for TLS 1.2
                    ' directly.
                    System.Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                    ' The certificates of this store are offered as candidates, but
                    ' GetLocalCertificateShift4 makes the final client-certificate choice by
                    ' subject name.
                    Dim store As New System.Security.Cryptography.X509Certificates.X509Store(System.Security.Cryptography.X509Certificates.StoreName.My, System.Security.Cryptography.X509Certificates.StoreLocation.LocalMachine)

                    ' The server is accepted or refused by ValidateServerCertificateShift4
                    ' (subject text and expiry), and the client certificate comes from
                    ' GetLocalCertificateShift4. Passing False for leaveInnerStreamOpen ties the
                    ' inner NetworkStream's lifetime to the SslStream.
                    VoidSecureStream = New System.Net.Security.SslStream(VoidStream, False, AddressOf ValidateServerCertificateShift4, AddressOf GetLocalCertificateShift4)         'Initiates the secure connection

                    Try
                        ' A failed handshake only clears bContinue. The exchange is then skipped,
                        ' nothing is added to sShortResponse, and the method returns False after
                        ' cleanup.
                        VoidSecureStream.AuthenticateAsClient(sHostIPAddress, store.Certificates, System.Security.Authentication.SslProtocols.Tls12, False)
                    Catch ex As Exception
                        bContinue = False
                    End Try
                    If bContinue Then
                        If VoidSecureStream.CanWrite = True And VoidSecureStream.CanRead = True Then
                            Dim sendBytes = Encoding.ASCII.GetBytes(sVoidTransaction)             'Encodes the text and gets the bytes we will send across the network
                            VoidSecureStream.Write(sendBytes, 0, sendBytes.Length)

                            iTimeoutCount = 0
                            ' VB sizes an array by its upper bound, so this buffer holds
                            ' ReceiveBufferSize + 1 bytes (8193 with the default 8192).
                            Dim TempBuffer(VoidClient.ReceiveBufferSize) As Byte
                            ' Repeats while a Read returns zero bytes, sleeping 100 ms each time
                            ' until _Timeout ms have been counted; with the default 30000 that is
                            ' at most 300 passes. Only the sleeps are counted, not time spent
                            ' blocked inside Read.
                            Do While VoidSecureStream.Read(TempBuffer, 0, VoidClient.ReceiveBufferSize) = 0 And iTimeoutCount < _Timeout
                                System.Threading.Thread.Sleep(100)
                                iTimeoutCount += 100
                            Loop
                            ' The count rises in exact steps of 100 from zero, so it equals
                            ' _Timeout only when the loop ran out.
                            If iTimeoutCount = _Timeout Then
                                sShortResponse &= " void - No data stream"

                            Else
                                ' The whole buffer is decoded, not just the bytes read. The reply
                                ' is therefore followed by NUL characters out to the buffer
                                ' length, and no STX, ETX or check byte is stripped or verified
                                ' here.
                                Dim sTempResponse = Encoding.ASCII.GetString(TempBuffer)

                                sVoidResponse = sTempResponse
                                ' Success means only that bytes came back. Any result or error
                                ' code inside the reply is left for the caller to read from
                                ' sVoidResponse.
                                AutoVoid = True
                            End If
                        Else
                            ' Names the missing capability; when neither read nor write is
                            ' possible, only "can't write" is added.
                            sShortResponse &= " problem with void - "
                            If VoidSecureStream.CanWrite = False Then
                                sShortResponse &= "can't write"
                            Else
                                sShortResponse &= "can't read"
                            End If
                        End If
                    End If



                Catch ex As Exception
                    ' Any exception from TLS setup, the write or the read ends here with its full
                    ' text appended, and AutoVoid stays False.
                    sShortResponse &= " problem with void - " & ex.ToString
                End Try

            ' These branches send the same framed message over the plain TCP stream, with no TLS
            ' layer and no certificate callbacks.
            Case "Shift4P2PE", "Shift4EMV"

                Try
                    If VoidStream.CanWrite = True And VoidStream.CanRead = True Then
                        Dim sendBytes = Encoding.ASCII.GetBytes(sVoidTransaction)             'Encodes the text and gets the bytes we will send across the network
                        VoidStream.Write(sendBytes, 0, sendBytes.Length)         'Writes across the network
                        ' Polls DataAvailable instead of blocking in Read, 100 ms per pass up to
                        ' _Timeout. iTimeoutCount starts at zero because VB initializes Integer
                        ' locals.
                        Do While VoidStream.DataAvailable = False And iTimeoutCount < _Timeout
                            System.Threading.Thread.Sleep(100)
                            iTimeoutCount += 100
                        Loop
                        ' Same equality test as the TLS branch. At the limit the buffer is never
                        ' read, and only the timeout text is appended.
                        If iTimeoutCount = _Timeout Then
                            sShortResponse &= " void - No data stream"
                        Else
                            Dim TempBuffer(VoidClient.ReceiveBufferSize) As Byte
                            ' A single Read takes whatever is buffered at that moment, up to
                            ' ReceiveBufferSize bytes.
                            VoidStream.Read(TempBuffer, 0, VoidClient.ReceiveBufferSize)
                            Dim sTempResponse = Encoding.ASCII.GetString(TempBuffer)

                            sVoidResponse = sTempResponse
                            AutoVoid = True
                        End If
                    Else
                        sShortResponse &= " problem with void - "
                        If VoidStream.CanWrite = False Then
                            sShortResponse &= "can't write"
                        Else
                            sShortResponse &= "can't read"
                        End If
                    End If

                Catch ex As Exception
                    sShortResponse &= " problem with void - " & ex.ToString
                End Try

        End Select

        ' Runs on every path after a successful connect, including timeouts and caught exceptions.
        ' The NetworkStream is closed before the TcpClient that owns it.
        If Not VoidStream Is Nothing Then
            VoidStream.Close()
            VoidStream = Nothing
        End If
        If Not VoidClient Is Nothing Then
            VoidClient.Close()
            VoidClient = Nothing
        End If

    End Function


    ''' <summary>
    ''' Closes a batch by sending one XML settlement request (COMMAND 31) over TLS and reading back
    ''' RESULT. Settle is True when the host answers Accepted, Processed or Closed; sResponse then
    ''' holds that word and sShortResponse the INTRN_SEQ_NUM value. When AUTH_CODE says "User in
    ''' Use", the clerk is signed off and on with X1 and X2 and the request is repeated once. Only
    ''' one transaction type is served.
    ''' </summary>
    Public Function Settle(ByVal sProcessor As String, ByVal sHostIPAddress As String, ByVal iPortNumber As Integer, ByVal sMerchantID As String, ByVal sAPISerialNumber As String, ByVal sAPIPassword As String, ByRef sClerk As String, ByRef sResponse As String, ByRef sErrorCode As String, ByRef sShortResponse As String, ByRef sLongResponse As String) As Boolean

        Dim sTransactionType As String = String.Empty
        Dim sProcessorName As String = String.Empty
        Dim sStandardRequest As String
        Dim iSTX As Integer
        Dim iFSCount As Integer
        Dim iLRC As Integer
        Dim sLRC As String
        Dim sRequest As String
        Dim dtHolding As Date = Now
        Dim bFirstMessageSent As Boolean
        Dim sSendToClerk As String
        Dim iClerkSpot As Integer
        Dim iInformationSpot As Integer
        Dim sEndOfSettlement As String
        Dim sListResponse() As String
        Dim iSettlementCode As Integer
        Dim iCharCount As Integer
        Dim bYesReceived As Boolean = False

        Dim SettlementStream As NetworkStream = Nothing
        Dim SETTLESecureStream As SslStream = Nothing
        Dim SettlementClient As New System.Net.Sockets.TcpClient
        Dim bContinue As Boolean = True

        ' Splits "type/name" at the first slash. For "Alpha/Beta", IndexOf gives 5, Mid(s, 1, 5)
        ' is "Alpha" and Right(s, 10 - 5 - 1) is "Beta". "Alpha/" gives an empty name, and a
        ' string with no slash leaves both parts empty.
        If sProcessor.Contains("/") Then
            Dim iDividerSpot = sProcessor.IndexOf("/")
            sTransactionType = Mid(sProcessor, 1, iDividerSpot)

            If sProcessor.Length > iDividerSpot Then sProcessorName = Right(sProcessor, sProcessor.Length - iDividerSpot - 1)
        End If

        ' Any other type, empty included, falls past the Select to cleanup with Settle False and
        ' every ByRef output untouched.
        Select Case sTransactionType
            Case "PC Charge"

                Try
                    ' Three-state flag for the While below. It is "NO" on the first pass, "YES"
                    ' after a successful sign-off/sign-on so the request is sent again, and
                    ' "CHECKED" once a final answer is known.
                    Dim bIsFirstAuthSecond As String = "NO"
                    Dim iAttempts As Integer = 0

                    ' Connect sits inside the Try, so an unreachable host ends in the Catch with
                    ' the exception message in sResponse and "Error" in sShortResponse.
                    SettlementClient.Connect(sHostIPAddress, iPortNumber)
                    SettlementStream = SettlementClient.GetStream
                    ' The host is accepted by ValidateServerCertificate from its subject text;
                    ' this stream has no client-certificate callback.
                    SETTLESecureStream = New System.Net.Security.SslStream(SettlementStream, False, AddressOf ValidateServerCertificate)         'Initiates the secure connection

                    Try
                        SETTLESecureStream.AuthenticateAsClient(sHostIPAddress)
                    Catch ex As Exception
                        bContinue = False
                    End Try
                    If bContinue Then
                        ' At most two passes. The second happens only when the first ended in
                        ' state "YES"; every other outcome sets "CHECKED" or leaves through Exit
                        ' Try.
                        While bIsFirstAuthSecond <> "CHECKED" And iAttempts < 2
                            iAttempts += 1


                            Dim CRLF As String = vbCrLf

                            If SETTLESecureStream.CanWrite = True And SETTLESecureStream.canread Then
                                sStandardRequest = "<XML_FILE xmlns=" & Chr(34) & "x-schema:.\dtd\stnd.xdr" & Chr(34) & ">" & CRLF
                                sStandardRequest &= "    <XML_REQUEST>" & CRLF
                                sStandardRequest &= "        <USER_ID>" & sClerk & "</USER_ID>" & CRLF
                                ' The CASHIER_NAME and PASSWORD lines are included only when their
                                ' values are non-empty; USER_ID is always sent, even when empty.
                                If sAPISerialNumber <> String.Empty Then sStandardRequest &= "        <CASHIER_NAME>" & sAPISerialNumber & "</CASHIER_NAME>" & CRLF
                                If sAPIPassword <> String.Empty Then sStandardRequest &= "        <PASSWORD>" & sAPIPassword & "</PASSWORD>" & CRLF
                                sStandardRequest &= "        <COMMAND>31</COMMAND>" & CRLF
                                ' PROCESSOR_ID carries the name part after the slash in
                                ' sProcessor, and MERCH_NUM the merchant id. Values are placed
                                ' between the tags exactly as given.
                                sStandardRequest &= "        <PROCESSOR_ID>" & sProcessorName & "</PROCESSOR_ID>" & CRLF
                                sStandardRequest &= "        <MERCH_NUM>" & sMerchantID & "</MERCH_NUM>" & CRLF
                                sStandardRequest &= "        <TXN_TIMEOUT>600</TXN_TIMEOUT>" & CRLF
                                sStandardRequest &= "    </XML_REQUEST>" & CRLF
                                sStandardRequest &= "</XML_FILE>"

                                Dim sendBytes = Encoding.ASCII.GetBytes(sStandardRequest)             'Encodes the text and gets the bytes we will send across the network
                                SETTLESecureStream.Write(sendBytes, 0, sendBytes.Length)              'Writes across the network

                                Dim iTimeout As Integer = 0
                                Dim iMinutesFor1 As Integer

                                ' The reply wait is capped at iMinutesFor1 * 1000 = 630000 ms
                                ' (10.5 minutes), counted in 100 ms sleeps between zero-byte
                                ' reads.
                                iMinutesFor1 = 630

                                ' TempBuffer is reused for the X1 reply later. _incom keeps the
                                ' decoded main reply, so that later read does not change the text
                                ' parsed here.
                                Dim TempBuffer(SettlementClient.ReceiveBufferSize) As Byte
                                Dim _incom As String = ""

                                Do While SETTLESecureStream.Read(TempBuffer, 0, SettlementClient.ReceiveBufferSize) = 0 And iTimeout < iMinutesFor1 * 1000
                                    System.Threading.Thread.Sleep(100)
                                    iTimeout += 100
                                Loop


                                ' Exit Try also leaves the While, because the loop sits inside
                                ' this Try. Control goes straight to the cleanup after End Try.
                                If iTimeout >= iMinutesFor1 * 1000 Then
                                    sShortResponse = "Timeout"
                                    Settle = False
                                    Exit Try
                                End If

                                ' The whole buffer is decoded, trailing NULs included; the tag
                                ' searches below only need the tags to lie inside it.
                                _incom = Encoding.ASCII.GetString(TempBuffer)

                                ' InStr is 1-based and returns 0 when the text is absent, so a
                                ' missing <RESULT> makes the start 8. Example:
                                ' "<RESULT>Accepted</RESULT>" at position 1 gives start 9 and the
                                ' end tag at 17. The length is 17 - 9 = 8, and Mid returns
                                ' "Accepted".
                                Dim CARRIAGE_RESPONSE_START_SPOT = InStr(_incom, "<RESULT>") + 8
                                Dim RESPONSE_LENGTH = InStr(_incom, "</RESULT>") - CARRIAGE_RESPONSE_START_SPOT

                                ' A missing end tag gives 0 minus the start, and an empty element
                                ' gives 0. Both count as "Bad response".
                                If RESPONSE_LENGTH <= 0 Then
                                    sShortResponse = "Bad response"
                                    Settle = False
                                    Exit Try
                                End If

                                Dim sMainResult As String = Mid(_incom, CARRIAGE_RESPONSE_START_SPOT, RESPONSE_LENGTH)

                                ' Any RESULT besides the three success words is a refusal. It is
                                ' checked next for the clerk-in-use case before being reported.
                                If sMainResult <> "Accepted" And sMainResult <> "Processed" And sMainResult <> "Closed" Then

                                    ' "<AUTH_CODE>" is 11 characters long, so a start of exactly
                                    ' 11 means InStr found nothing. The test below relies on that
                                    ' instead of comparing InStr with 0.
                                    Dim iAuthCodeStartSpot As Integer = InStr(_incom, "<AUTH_CODE>") + 11
                                    Dim iAuthCodeLength As Integer = InStr(_incom, "</AUTH_CODE>") - iAuthCodeStartSpot

                                    Dim bProceed As Boolean = True

                                    ' Both conditions are needed. A present but empty AUTH_CODE
                                    ' skips recovery and declines with only the RESULT text.
                                    If iAuthCodeStartSpot <> 11 And iAuthCodeLength > 0 Then

                                        Dim sAuthMessage As String = Mid(_incom, iAuthCodeStartSpot, iAuthCodeLength)

                                        sMainResult &= " - " & sAuthMessage

                                        ' Only this exact text starts the sign-off/sign-on
                                        ' recovery. Any other code is tagged " - Not UiU" and
                                        ' declined.
                                        If sAuthMessage = "User in Use" Then

                                            ' The X1 and X2 requests carry only USER_ID and
                                            ' COMMAND, with no credentials, processor or merchant
                                            ' number.
                                            Dim sSignOffDrawer As String = "<XML_FILE xmlns=" & Chr(34) & "x-schema:.\dtd\stnd.xdr" & Chr(34) & ">" & CRLF
                                            sSignOffDrawer &= "    <XML_REQUEST>" & CRLF
                                            sSignOffDrawer &= "        <USER_ID>" & sClerk & "</USER_ID>" & CRLF
                                            sSignOffDrawer &= "        <COMMAND>X1</COMMAND>" & CRLF
                                            sSignOffDrawer &= "    </XML_REQUEST>" & CRLF
                                            sSignOffDrawer &= "</XML_FILE>"

                                            sendBytes = Encoding.ASCII.GetBytes(sSignOffDrawer)             'Encodes the text and gets the bytes we will send across the network
                                            SETTLESecureStream.Write(sendBytes, 0, sendBytes.Length)              'Writes across the network

                                            ' Each recovery step appends a marker to sMainResult:
                                            ' " - Sent X1", " - Sent X2", then " - YES" or a
                                            ' no-reply note. These markers reach sResponse only if
                                            ' the request is finally declined, because the next
                                            ' pass starts a fresh sMainResult.
                                            sMainResult &= " - Sent X1"

                                            ' The counter is reset so the X1 wait gets the full
                                            ' 630000 ms loop limit.
                                            iTimeout = 0

                                            Do While SETTLESecureStream.Read(TempBuffer, 0, SettlementClient.ReceiveBufferSize) = 0 And iTimeout < iMinutesFor1 * 1000
                                                System.Threading.Thread.Sleep(100)
                                                iTimeout += 100
                                            Loop

                                            ' The read loop may run to 630000 ms, but only an X1
                                            ' reply within 20000 ms lets recovery continue. A
                                            ' slower one ends as " - No reply to X1" and is
                                            ' declined.
                                            If iTimeout < 20000 Then


                                                Dim sSignOnDrawer As String = "<XML_FILE xmlns=" & Chr(34) & "x-schema:.\dtd\stnd.xdr" & Chr(34) & ">" & CRLF
                                                sSignOnDrawer &= "    <XML_REQUEST>" & CRLF
                                                sSignOnDrawer &= "        <USER_ID>" & sClerk & "</USER_ID>" & CRLF
                                                sSignOnDrawer &= "        <COMMAND>X2</COMMAND>" & CRLF
                                                sSignOnDrawer &= "    </XML_REQUEST>" & CRLF
                                                sSignOnDrawer &= "</XML_FILE>"

                                                sendBytes = Encoding.ASCII.GetBytes(sSignOnDrawer)             'Encodes the text and gets the bytes we will send across the network
                                                SETTLESecureStream.Write(sendBytes, 0, sendBytes.Length)              'Writes across the network
                                                iTimeout = 0

                                                sMainResult &= " - Sent X2"

                                                ' The X2 reply is awaited on the inner
                                                ' NetworkStream's DataAvailable, not read through
                                                ' the SslStream, with a 10000 ms limit.
                                                Do While SettlementStream.DataAvailable = False And iTimeout < 10000
                                                    System.Threading.Thread.Sleep(100)
                                                    iTimeout += 100
                                                Loop
                                                ' On a reply, bProceed False skips the decline, and
                                                ' state "YES" lets the While run its second pass.
                                                ' That pass rebuilds and resends command 31 with the
                                                ' same values.
                                                If iTimeout < 10000 Then

                                                    sMainResult &= " - YES"

                                                    bProceed = False

                                                    bIsFirstAuthSecond = "YES"
                                                Else
                                                    ' With no X2 reply within 10000 ms, bProceed stays
                                                    ' True, so this pass declines with " - No reply to
                                                    ' X2" in sResponse.
                                                    bIsFirstAuthSecond = "CHECKED"

                                                    sMainResult &= " - No reply to X2"

                                                End If
                                            Else
                                                sMainResult &= " - No reply to X1"
                                                bIsFirstAuthSecond = "CHECKED"
                                            End If

                                        Else
                                            sMainResult &= " - Not UiU"
                                        End If

                                    End If

                                    ' Reached for a refusal that was not recovered. The outputs
                                    ' record it, and Exit Try ends both the loop and the method
                                    ' body.
                                    If bProceed Then

                                        sResponse = sMainResult

                                        sShortResponse = "Declined"

                                        bIsFirstAuthSecond = "CHECKED"

                                        Settle = False
                                        Exit Try

                                    End If

                                Else

                                    sResponse = sMainResult

                                    Settle = True

                                    bIsFirstAuthSecond = "CHECKED"

                                    ' "<INTRN_SEQ_NUM>" is 15 characters long. When the tag is
                                    ' missing, the start becomes 15 and a negative length makes
                                    ' Mid throw; the Catch then turns the already set True into an
                                    ' "Error" result.
                                    Dim SEQUENCE_NUMBER_RESPONSE_START_SPOT = InStr(_incom, "<INTRN_SEQ_NUM>") + 15
                                    Dim SEQUENCE_NUMBER_RESPONSE_LENGTH = InStr(_incom, "</INTRN_SEQ_NUM>") - SEQUENCE_NUMBER_RESPONSE_START_SPOT

                                    sShortResponse = Mid(_incom, SEQUENCE_NUMBER_RESPONSE_START_SPOT, SEQUENCE_NUMBER_RESPONSE_LENGTH)


                                End If
                            Else

                                ' A stream that cannot both read and write ends the loop at once
                                ' with Settle False.
                                bIsFirstAuthSecond = "CHECKED"

                                If SETTLESecureStream.CanRead = False Then
                                    sResponse = "Unable to write to connection."
                                    sShortResponse = "Unable to write"
                                    Settle = False
                                ElseIf SETTLESecureStream.CanWrite = False Then
                                    sResponse = "Unable to read from connection."
                                    sShortResponse = "Unable to read"
                                    Settle = False
                                End If
                            End If

                        End While
                    Else
                        sResponse = "Secure stream not authenicated."
                        sShortResponse = "Stream not authenticated."
                        Settle = False
                    End If

                Catch ex As Exception
                    ' Only ex.Message is kept here, while the token methods store the full
                    ' ex.ToString.
                    sResponse = ex.Message
                    sShortResponse = "Error"
                    Settle = False

                End Try

        End Select

        ' Disposal runs from the SslStream inward. Each object is tested for Nothing because a
        ' failed Connect leaves the streams unassigned.
        If Not SETTLESecureStream Is Nothing Then
            SETTLESecureStream.Close()
            SETTLESecureStream = Nothing
        End If

        If Not SettlementStream Is Nothing Then
            SettlementStream.Close()
            SettlementStream = Nothing
        End If

        If Not SettlementClient Is Nothing Then
            SettlementClient.Close()
            SettlementClient = Nothing
        End If

        Return Settle

    End Function


    ''' <summary>
    ''' Obtains a reusable card token, choosing one of four formats by the type before the slash:
    ''' XML fields over HTTPS, a framed message over TLS, the same framed family over plain TCP, or
    ''' web-service calls with a live and a test endpoint. On success the result is True with the
    ''' token in sUniqueID. Failures put a reason in sShortResponse and, for exceptions, the full
    ''' text in sResponse. Several card parameters are ByRef and are rewritten along the way (track
    ''' sentinels, card-present code, expiration), so the caller sees the normalised values.
    ''' </summary>
    Public Function GetToken(ByVal sProcessor As String, ByVal sHostIPAddress As String, ByVal iPortNumber As Integer, ByVal sMerchantID As String, ByVal sAPISerialNumber As String, ByVal sAPIPassword As String, ByVal sZIPCode As String, ByRef sCardNumber As String, ByRef sTrackInformation As String, ByRef sExpirationDate As String, ByRef sName As String, ByRef sTicket As String, ByRef sInvoice As String, ByRef sCardPresent As String, ByRef sClerk As String, ByVal sCustomerZIP As String, ByRef sCVV2 As String, ByRef sAddress As String, ByRef sResponse As String, ByRef sErrorCode As String, ByRef sShortResponse As String, ByRef sLongResponse As String, ByRef sUniqueID As String, ByVal sTerminalId As String, ByVal sLocationCode As String, ByVal sChainCode As String, ByVal bIsTestTransaction As Boolean, ByVal iDeviceID As Integer, Optional ByVal sShift4AccessToken As String = "", Optional ByVal sCertificateLocation As String = "LocalMachine") As Boolean
        Dim sTransactionType As String = String.Empty
        Dim sProcessorName As String = String.Empty
        ' Command code placed at characters 3–4 of the framed header by both framed branches.
        Dim sCommand As String = "E0"
        Dim sProcessingFlags As String
        Dim sAuthorization As String
        Dim sRefCardNumber As String
        Dim sPinDebit As String
        Dim sVirtualMerchant As String
        Dim sAPISerial As String
        Dim sWorkingKey As String = ""
        Dim sSetFlagsString As String
        Dim sConsumerData As String
        Dim sGeneralRequest As String
        Dim sDebitRequest As String
        Dim sRequestExtraData As String

        ' One timestamp taken at entry feeds every date and time value, so all fields of a request
        ' agree.
        Dim dtHolding As DateTime = Now
        Dim bFirstMessageSent As Boolean
        Dim sSendToClerk As String
        Dim iClerkSpot As Integer
        Dim iInformationSpot As Integer
        Dim sEndOfSettlement As String
        Dim sListResponse() As String
        Dim iSettlementCode As Integer

        Dim sDate As String
        Dim sTime As String
        Dim sTimeZone As String
        Dim cRequest As String

        Dim sStandardRequest As String
        Dim iSTX As Integer
        Dim iFSCount As Integer
        Dim iLRC As Integer
        Dim sLRC As String
        Dim sRequest As String
        Dim iCounter As Integer
        Dim iCommandLength As Integer
        Dim iLineCount As Integer
        Dim cFieldCheck As String
        Dim sEACount As String
        Dim sReadInCharacter As String
        Dim iLastCharacterSpot As Integer
        Dim iCharCount As Integer
        Dim iLoopCount As Integer
        Dim iTimeoutTotalCount As Integer
        Dim iTimeoutCount As Integer
        Dim iSpot As Integer
        Dim iSpot2 As Integer


        Dim TokenStream As NetworkStream = Nothing
        Dim iTimeoutSpot As Integer
        Dim iTimeoutSpot2 As Integer
        Dim tokenSecureStream As SslStream = Nothing
        Dim sLoadKeyCommand As String
        Dim TokenClient As New System.Net.Sockets.TcpClient
        Dim bContinue As Boolean = True

        If sProcessor.Contains("/") Then
            Dim iDividerSpot = sProcessor.IndexOf("/")
            sTransactionType = Mid(sProcessor, 1, iDividerSpot)
            If sProcessor.Length > iDividerSpot Then sProcessorName = Right(sProcessor, sProcessor.Length - iDividerSpot - 1)
        End If

        Select Case sTransactionType
            ' Reached when sProcessor has no slash or starts with one, since the type is then
            ' empty.
            Case String.Empty
                sShortResponse = "No Processor"
                GetToken = False

            Case "Elavon"
                Try

                    Dim CRLF As String = vbCrLf
                    Dim DQ As String = Chr(34)

                    ' sCardPresent is ByRef, so the caller's variable keeps the mapped code: "K"
                    ' becomes "M", and anything else, empty included, becomes "B".
                    Select Case sCardPresent
                        Case "K"
                            sCardPresent = "M"
                        Case Else
                            sCardPresent = "B"
                    End Select


                    Dim tagKeyedOrSwipedIndicator As String
                    ' A track starting with "M" marks keyed entry and is cleared, so the card
                    ' number is sent in its place below.
                    If (sTrackInformation <> String.Empty) Then
                        If (Mid(sTrackInformation, 1, 1) = "M") Then
                            tagKeyedOrSwipedIndicator = "K"
                            sTrackInformation = ""
                        Else
                            tagKeyedOrSwipedIndicator = "M"
                        End If
                    Else
                        tagKeyedOrSwipedIndicator = "K"
                    End If


                    ' Adds the start and end sentinels when missing: "abc" becomes ";abc?", while
                    ' an empty track stays empty.
                    If Not String.IsNullOrEmpty(sTrackInformation) AndAlso Left(sTrackInformation, 1) <> ";" Then sTrackInformation = ";" + sTrackInformation
                    If Not String.IsNullOrEmpty(sTrackInformation) AndAlso Right(sTrackInformation, 1) <> "?" Then sTrackInformation += "?"


                    Dim tagTransactionDateTimeUtcString As String =
                            dtHolding.ToUniversalTime().ToString("yyyy-MM-ddTHH:mm:ss.fffZ")

                    Dim tagLocalDateTransDateMMDDYY As String =
                            dtHolding.ToString("MMddyy")
                    Dim tagLocalTimeTransTimeHHmmss As String =
                            dtHolding.ToString("HHmmss")

                    Dim strRequest As String
                    '[OpenTag:XMLDOC=<?xml version="1.0" encoding="UTF-8"?>{crlf}]
                    strRequest = "XMLDOC=<?xml version=" + DQ + "1.0" + DQ + " encoding=" + DQ + "UTF-8" + DQ + "?>" + CRLF
                    '[OpenTag:ProtoBase_Transaction_Batch]
                    strRequest += "<ProtoBase_Transaction_Batch xmlns:xsi=" + DQ + "http://www.w3.org/2001/XMLSchema-instance" + DQ
                    strRequest += " xsi:noNamespaceSchemaLocation=" + DQ + "http://www.protobase.com/XML/PBAPI1.xsd" + DQ + ">" + CRLF
                    strRequest += "<Settlement_Batch>false</Settlement_Batch>" + CRLF
                    '[OpenTag:Transaction]
                    strRequest += "<Transaction>" + CRLF

                    ' Fields sent, in this order. Each number is zero-padded to four digits, so 7
                    ' becomes "0007" and 8002 stays "8002".
                    Dim nFieldNumbers() As Integer = {1, 2, 3, 4, 7, 109, 110, 115, 1008, 8002, 8006}
                    Dim recs As List(Of XElement) = Nothing
                    Dim s As String = String.Empty
                    Dim RESULT As String = String.Empty
                    ' The amount is zero. The "######.00" format gives ".00" because #
                    ' placeholders drop a leading zero.
                    Dim dAmountLimit As Decimal = 0.0
                    For Each nFieldNumber As Integer In nFieldNumbers
                        Dim s_Field_Number As String = nFieldNumber.ToString.PadLeft(4, "0")
                        Dim s_Field_Value As String = ""

                        ' Each Case fills the value for one field number. Field 4 for swiped data
                        ' leaves the empty string, which still produces an element with an empty
                        ' Field_Value.
                        Select Case nFieldNumber
                            Case 1
                                s_Field_Value = "37"
                            Case 2
                                s_Field_Value = dAmountLimit.ToString("######.00")
                            Case 3
                                ' After the sentinel step, a non-empty track has at least three
                                ' characters, so a shorter value means no track. The keyed card
                                ' number is sent instead, and field 4 uses the same test for the
                                ' expiration.
                                If (sTrackInformation.Length < 3) Then
                                    s_Field_Value = sCardNumber
                                Else
                                    s_Field_Value = sTrackInformation
                                End If
                            Case 4
                                If (sTrackInformation.Length < 3) Then
                                    s_Field_Value = sExpirationDate
                                End If

                            Case 7
                                s_Field_Value = sInvoice


                            Case 25
                                s_Field_Value = tagLocalDateTransDateMMDDYY
                            Case 109
                                s_Field_Value = sTerminalId
                            Case 110
                                s_Field_Value = sClerk
                            Case 115
                                s_Field_Value = "010"
                            Case 1008
                                s_Field_Value = "ID:"
                            Case 8002
                                s_Field_Value = sLocationCode
                            Case 8006
                                s_Field_Value = sChainCode
                        End Select

                        If Not String.IsNullOrEmpty(s_Field_Number) Then
                            ' Each field becomes an API_Field element with Field_Number and
                            ' Field_Value children, one per line, inside the single Transaction
                            ' element.
                            strRequest += "<API_Field>" + CRLF
                            strRequest += "<Field_Number>" + s_Field_Number + "</Field_Number>" + CRLF
                            strRequest += "<Field_Value>" + s_Field_Value + "</Field_Value>" + CRLF
                            strRequest += "</API_Field>" + CRLF
                        End If
                    Next
                    strRequest += "</Transaction>" + CRLF
                    strRequest += "</ProtoBase_Transaction_Batch>"

                    ' The caller's host address is used as the request URL, so for this type it
                    ' holds a full https address. The empty certificate name means no client
                    ' certificate is attached. HttpPost returns "" when server validation fails
                    ' and "Error - ..." on exceptions; both are reported as "Timeout".
                    Dim xmlResponse As String = HttpPost(sTransactionType, sHostIPAddress, strRequest, "", sMerchantID, sCertificateLocation)
                    If String.IsNullOrEmpty(xmlResponse) Or xmlResponse.Contains("Error - ") Then
                        sShortResponse = "Timeout"
                        GetToken = False
                        Exit Try
                    End If

                    ' ParseXMLResponse throws on text that is not XML, and the Catch reports that
                    ' as "Program Error". A document without API_Field elements yields Nothing and
                    ' leaves RESULT empty.
                    recs = ParseXMLResponse(xmlResponse)

                    If recs IsNot Nothing Then
                        RESULT = SearchFieldCode(recs, "1003")
                        Dim RESPMSG As String = SearchFieldCode(recs, "1004")
                    End If
                    ' Field 1003 must read "0000". Fields 0006, 0003 and 7007 then fill
                    ' sShortResponse, sUniqueID and sResponse. SearchFieldCode returns Nothing for
                    ' an absent field, so these outputs can be Nothing rather than empty.
                    If Not String.IsNullOrEmpty(RESULT) AndAlso RESULT.ToUpper() = "0000" Then
                        sShortResponse = SearchFieldCode(recs, "0006")
                        sUniqueID = SearchFieldCode(recs, "0003")
                        sResponse = SearchFieldCode(recs, "7007")
                        GetToken = True
                    Else
                        ' Any other outcome clears sUniqueID and sets the fixed text, including a
                        ' missing or non-zero 1003. sShortResponse is left as the caller passed
                        ' it.
                        sResponse = "Bad response"
                        sUniqueID = ""
                        GetToken = False
                    End If


                Catch ex As Exception
                    ' The full exception text, stack included, goes to sResponse.
                    sResponse = ex.ToString
                    sShortResponse = "Program Error"
                    GetToken = False
                End Try

            Case "Shift4"

                Try
                    ' This branch sends "S" in the MTI slot of field 001; the plain-TCP branch
                    ' below sends a space.
                    Dim tagClientMTI As String = "S"
                    Dim tagIdentifyMagneticStripeLength As String
                    ' A leading "M" marks keyed data and sets the stripe indicator to "M", and a
                    ' track of just "M" is emptied so no track bytes follow. Swiped data gets "2"
                    ' in the same slot.
                    If (Mid(sTrackInformation, 1, 1) = "M") Then
                        tagIdentifyMagneticStripeLength = "M"
                        If sTrackInformation = "M" Then sTrackInformation = ""
                    Else
                        tagIdentifyMagneticStripeLength = "2"
                    End If

                    Dim Shift4reject = "00000000000000"
                    Dim tagPOSEntryCapability As String = "2"

                    ' A track that begins with the same character as the card number is taken to
                    ' lack sentinels and is wrapped as ";...?".
                    If Left(sTrackInformation, 1) = Left(sCardNumber, 1) Then sTrackInformation = ";" + sTrackInformation + "?"

                    Dim tagProcessingDate As String
                    Dim tagProcessingDate1 As String
                    ' Date is month, day and the last two digits of the year, each as two digits
                    ' (MMddyy). Time is hour, minute and second as HHmmss, all from the entry
                    ' timestamp.
                    tagProcessingDate1 = Month(dtHolding).ToString("00")
                    tagProcessingDate = tagProcessingDate1 + (dtHolding.Day).ToString("00") + Mid(Year(dtHolding).ToString("0000"), 3, 2)
                    Dim tagProcessingTime As String

                    tagProcessingTime = Hour(dtHolding).ToString("00") + Minute(dtHolding).ToString("00") + Second(dtHolding).ToString("00")

                    ' "$0", the 2-character command and the ticket padded to 12 fill positions
                    ' 1–16, so the "N" lands at position 17, where replies are checked. The
                    ' invoice is zero-padded to 10, so "123" becomes "0000000123", and the card
                    ' number ends the header.
                    sGeneralRequest = "$0" + sCommand + sTicket.PadRight(12, " ") + "N000000000" + sMerchantID + "0000000000" + sInvoice.PadLeft(10, "0") + sCardNumber
                    sSetFlagsString = Chr(28) + "000" + "BRAMEVEX 5.1:TcpIp"
                    ' Field 001 packs fixed-width values with no separators, so the expiration and
                    ' clerk must already have the widths the host counts. Two runs of zeros and 11
                    ' spaces fill the slots between the time and the track.
                    sConsumerData = Chr(28) + "001" + "C" + "C" + tagIdentifyMagneticStripeLength + sCardPresent + sExpirationDate + sClerk + tagProcessingDate + tagProcessingTime + tagClientMTI + Shift4reject + "00000000000000           " + sTrackInformation

                    ' Name, address and ZIP (field 002) and the CVV field (022) are added only for
                    ' keyed data when no token exists yet. The address is cut to 30 characters,
                    ' trimmed, then padded back to 30. A CVV of four spaces sends "0" and six
                    ' spaces; otherwise the field is "1", the value and two spaces, so "123 "
                    ' gives "1123" followed by three spaces.
                    If tagIdentifyMagneticStripeLength = "M" And String.IsNullOrEmpty(sUniqueID) Then
                        sRequestExtraData = Chr(28) + "002" + sName.PadRight(35, " ") + Trim(Mid(sAddress, 1, 30)).PadRight(30, " ") + sCustomerZIP


                        sDebitRequest = Chr(28) + "022"
                        If sCVV2 = Space(4) Then
                            sDebitRequest &= "0      "
                        Else
                            sDebitRequest &= "1" + sCVV2 + "  "
                        End If
                    Else
                        sRequestExtraData = ""
                        sDebitRequest = ""
                    End If

                    ' Field 019 is the password padded to 32 characters followed by the serial, so
                    ' the serial starts at a fixed offset. PadRight never truncates, so a longer
                    ' password moves the serial.
                    sWorkingKey = Chr(28) + "019" + sAPIPassword.PadRight(32, " ") + sAPISerialNumber               'Reuse of the working key variable, this isn't really a key

                    sAuthorization = Chr(28) + "023" + "ALLDATA"

                    ' Field order in this branch is 000, 001, 002, 019, 022, 023. The fields after
                    ' 001 are empty strings when not used.
                    sRequest = sGeneralRequest + sSetFlagsString + sConsumerData + sRequestExtraData + sWorkingKey + sDebitRequest + sAuthorization

                    iLRC = 0
                    For iCharCount = 1 To sRequest.Length
                        iLRC = iLRC Xor Asc(Mid(sRequest, iCharCount, 1))
                    Next
                    ' Frames the request exactly as AutoVoid does: STX, body, ETX, then the XOR of
                    ' the body characters.
                    sRequest = Chr(2) & sRequest & Chr(3) & Chr(iLRC)

                    System.Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                    Dim store As New System.Security.Cryptography.X509Certificates.X509Store(System.Security.Cryptography.X509Certificates.StoreName.My, System.Security.Cryptography.X509Certificates.StoreLocation.LocalMachine)

                    ' The connection is made after the request is built and inside the Try, so a
                    ' connect failure is reported as "Program Error" with the exception in
                    ' sResponse.
                    TokenClient.Connect(sHostIPAddress, iPortNumber)
                    TokenStream = TokenClient.GetStream
                    tokenSecureStream = New System.Net.Security.SslStream(TokenStream, False, AddressOf ValidateServerCertificateShift4, AddressOf GetLocalCertificateShift4)         'Initiates the secure connection

                    Try
                        tokenSecureStream.AuthenticateAsClient(sHostIPAddress, store.Certificates, System.Security.Authentication.SslProtocols.Tls12, False)
                    Catch ex As Exception
                        bContinue = False
                    End Try
                    If bContinue Then
                        If tokenSecureStream.CanWrite = True And tokenSecureStream.CanRead = True Then
                            ' iTimeoutSpot counts passes from 1, so the loop allows three.
                            ' iTimeoutTotalCount starts at zero as an Integer local.
                            iTimeoutSpot = 1

                            Dim bTokenResponseReceived As Boolean = False

                            Dim b2() As Byte

                            ' One buffer of ReceiveBufferSize + 1 bytes is reused across passes,
                            ' so a later reply overwrites an earlier one from the start.
                            b2 = New Byte(TokenClient.ReceiveBufferSize) {}
                            ' ReadTimeout limits each blocking Read to _Timeout ms, on top of the
                            ' counted sleeps.
                            tokenSecureStream.ReadTimeout = _Timeout

                            ' Each pass resends the full request and waits up to _Timeout; the
                            ' 85000 ms total is checked only between passes. With the default
                            ' 30000 the third pass starts at 60000 (still under 85000), so three
                            ' sends can take up to 90000 ms in all.
                            Do While iTimeoutSpot <= 3 And bTokenResponseReceived = False And iTimeoutTotalCount < 85000

                                Dim sendBytes = Encoding.ASCII.GetBytes(sRequest)             'Encodes the text and gets the bytes we will send across the network
                                tokenSecureStream.Write(sendBytes, 0, sendBytes.Length)              'Writes across the network


                                iTimeoutCount = 0

                                Do While tokenSecureStream.Read(b2, 0, TokenClient.ReceiveBufferSize) = 0 And iTimeoutCount < _Timeout
                                    System.Threading.Thread.Sleep(100)
                                    iTimeoutCount += 100
                                    iTimeoutTotalCount += 100
                                Loop

                                ' A pass that ended before its counter reached _Timeout got bytes;
                                ' otherwise the next pass resends.
                                If iTimeoutCount < _Timeout Then
                                    bTokenResponseReceived = True
                                Else
                                    iTimeoutSpot += 1
                                End If

                            Loop

                            If Not bTokenResponseReceived Then
                                sShortResponse = "Timeout"
                                GetToken = False
                            Else

                                ' Keeps the reply up to the first ETX plus one character, the
                                ' check byte; bytes after it, such as the buffer's trailing NULs,
                                ' are dropped.
                                Dim tempString As String = Encoding.ASCII.GetString(b2)
                                Dim iETX As Integer = InStr(tempString, Chr(3))
                                Dim sResponseMessage As String = Mid(tempString, 1, iETX + 1)
                                Dim sLRC1 As String = Right(sResponseMessage, 1)
                                ' With STX at position 1 and ETX at n, sResponseMessage has n + 1
                                ' characters, sLRC1 is its last, and sRemove = Mid(..., 2, n - 2)
                                ' is the body between STX and ETX. A reply with no ETX gives a
                                ' negative length, and Mid throws into the Catch.
                                Dim sRemove As String = Mid(sResponseMessage, 2, sResponseMessage.Length - 3)
                                iLRC = 0
                                For iCharCount = 1 To sRemove.Length
                                    iLRC = iLRC Xor Asc(Mid(sRemove, iCharCount, 1))
                                Next
                                ' The expected check folds ETX (value 3) into the body XOR, so a
                                ' reply body "AB" must end with 3 Xor 3 = 0.
                                iLRC = iLRC Xor 3
                                If sLRC1 <> Chr(iLRC) Then
                                    sShortResponse = "Bad LRC in response (" & sLRC1 & ") (" & Chr(iLRC) & ")"
                                    GetToken = False
                                ElseIf Mid(sRemove, 17, 1) <> "N" Then
                                    ' Error layout: six characters at offset 17 from "$01" give
                                    ' sErrorCode. Field 999 gives 16 characters of short text
                                    ' after its FS and three-digit code. Everything after those 16
                                    ' characters becomes sLongResponse, since Right of length -
                                    ' temp1 - 19 starts at temp1 + 20.
                                    Dim temp1 As Integer = InStr(sRemove, "$01")

                                    sErrorCode = Mid(sRemove, temp1 + 17, 6)
                                    temp1 = InStr(sRemove, Chr(28) + "999")

                                    sShortResponse = Mid(sRemove, temp1 + 4, 16)
                                    sLongResponse = Right(sRemove, sRemove.Length - temp1 - 19)
                                    GetToken = False
                                Else
                                    ' Field 039 holds the token: 16 characters after the FS and
                                    ' the three-digit code. When field 001 appears with enough
                                    ' characters after it, two of them go to sLongResponse.
                                    Dim temp1 As Integer = InStr(sRemove, Chr(28) + "039")
                                    If temp1 <> 0 Then
                                        GetToken = True
                                        sUniqueID = Mid(sRemove, temp1 + 4, 16)

                                        Dim iResultPosition As Integer = InStr(sRemove, Chr(28) + "001")
                                        If iResultPosition > 0 Then
                                            ' Keeps Mid inside the string: the two characters read
                                            ' from temp1 + 4 end at temp1 + 5.
                                            If iResultPosition + 5 < sRemove.Length Then
                                                sLongResponse = Mid(sRemove, iResultPosition + 4, 2)
                                            End If
                                        End If


                                    Else
                                        GetToken = False
                                        sUniqueID = ""
                                        sShortResponse = "No token returned."

                                    End If
                                End If
                            End If
                        Else
                            If tokenSecureStream.CanRead = False Then
                                sShortResponse = "Unable to write"
                                GetToken = False
                            ElseIf tokenSecureStream.canwrite = False Then
                                sShortResponse = "Unable to read"
                                GetToken = False

                            End If
                        End If
                    Else
                        sResponse = "Unable to authenticate SSL stream"
                        sShortResponse = "SSL Error"
                        GetToken = False
                    End If

                Catch ex As Exception
                    sResponse = ex.ToString
                    sShortResponse = "Program Error"
                    GetToken = False
                End Try

            Case "Shift4P2PE", "Shift4EMV"
                Try
                    ' The MTI slot of field 001 is a space here, where the TLS branch sends "S".
                    Dim tagClientMTI As String = " "
                    Dim tagIdentifyMagneticStripeLength As String
                    If (Mid(sTrackInformation, 1, 1) = "M") Then
                        tagIdentifyMagneticStripeLength = "M"
                        If sTrackInformation = "M" Then sTrackInformation = ""
                    Else
                        ' Swiped data puts a space in the indicator slot, where the TLS branch
                        ' puts "2".
                        tagIdentifyMagneticStripeLength = " "
                    End If

                    Dim Shift4reject = "00000000000000"
                    Dim tagPOSEntryCapability As String = "2"

                    Dim tagProcessingDate As String
                    Dim tagProcessingDate1 As String
                    tagProcessingDate1 = Month(dtHolding).ToString("00")
                    tagProcessingDate = tagProcessingDate1 + (dtHolding.Day).ToString("00") + Mid(Year(dtHolding).ToString("0000"), 3, 2)
                    Dim tagProcessingTime As String
                    tagProcessingTime = Hour(dtHolding).ToString("00") + Minute(dtHolding).ToString("00") + Second(dtHolding).ToString("00")



                    ' Same 16-character lead as the TLS branch, so "N" is again at position 17. A
                    ' run of zeros replaces the merchant id, and no card number follows the
                    ' invoice.
                    sGeneralRequest = "$0" + sCommand + sTicket.PadRight(12, " ") + "N00000000000000000000000000000" + sInvoice.PadLeft(10, "0")
                    sSetFlagsString = Chr(28) + "000" + "BRAMEVEX:Net:2.0.1"

                    ' A one-character sCardPresent puts the track at the end of field 001. A
                    ' longer one leaves it out there and sends it in the length-prefixed field
                    ' below. An empty sCardPresent sends the track in neither place.
                    If sCardPresent.Length = 1 Then
                        sConsumerData = Chr(28) + "001" + "C" + "C" + tagIdentifyMagneticStripeLength + Left(sCardPresent, 1) + sExpirationDate + sClerk + tagProcessingDate + tagProcessingTime + tagClientMTI + Shift4reject + "00000000000000           " + sTrackInformation
                    Else
                        sConsumerData = Chr(28) + "001" + "C" + "C" + tagIdentifyMagneticStripeLength + Left(sCardPresent, 1) + sExpirationDate + sClerk + tagProcessingDate + tagProcessingTime + tagClientMTI + Shift4reject + "00000000000000           "
                    End If

                    ' Same rule as the TLS branch: fields 002 and 022 only for keyed data without
                    ' an existing token.
                    If tagIdentifyMagneticStripeLength = "M" And String.IsNullOrEmpty(sUniqueID) Then
                        sRequestExtraData = Chr(28) + "002" + sName.PadRight(35, " ") + Trim(Mid(sAddress, 1, 30)).PadRight(30, " ") + sCustomerZIP

                        sDebitRequest = Chr(28) + "022"
                        If sCVV2 = Space(4) Then
                            sDebitRequest &= "0      "
                        Else
                            sDebitRequest &= "1" + sCVV2 + "  "
                        End If
                    Else
                        sRequestExtraData = ""
                        sDebitRequest = ""
                    End If

                    ' Field 018 with the terminal id is sent only for the EMV type; the other type
                    ' sends no 018 field.
                    If sTransactionType = "Shift4EMV" Then
                        sWorkingKey = Chr(28) + "018" + sTerminalId
                    Else
                        sWorkingKey = ""
                    End If

                    sAuthorization = Chr(28) + "023" + "ALLDATA"

                    sPinDebit = ""
                    ' "0760" is written literally. It is followed by the second character of
                    ' sCardPresent, the track length as four digits (a 37-character track gives
                    ' "0037") and the track itself.
                    If sCardPresent.Length > 1 Then
                        sPinDebit = Chr(28) + "0760" & Mid(sCardPresent, 2, 1) & sTrackInformation.Length.ToString.PadLeft(4, "0") & sTrackInformation
                    End If
                    sVirtualMerchant = ""
                    ' Field 094 is always appended, with an empty value when the optional access
                    ' token keeps its default.
                    sVirtualMerchant = Chr(28) + "094" + sShift4AccessToken

                    ' Field order differs from the TLS branch: 000, 001, 002, 022, 018, 023, then
                    ' the length-prefixed track field and 094.
                    sRequest = sGeneralRequest + sSetFlagsString + sConsumerData + sRequestExtraData + sDebitRequest + sWorkingKey + sAuthorization + sPinDebit + sVirtualMerchant

                    iLRC = 0
                    For iCharCount = 1 To sRequest.Length
                        iLRC = iLRC Xor Asc(Mid(sRequest, iCharCount, 1))
                    Next
                    sRequest = Chr(2) & sRequest & Chr(3) & Chr(iLRC)

                    ' A plain TCP connection with no certificate checks on either side.
                    TokenClient.Connect(sHostIPAddress, iPortNumber)             'Connect to the IP and Port Number
                    TokenStream = TokenClient.GetStream                     'Gets the stream object to read from and write to

                    If TokenStream.CanWrite = True And TokenStream.CanRead = True Then
                        iTimeoutSpot = 1
                        iTimeoutSpot2 = 1

                        Dim bTokenResponseReceived As Boolean = False

                        ' Sends only while the running total is under 59000 ms, and starts no pass
                        ' at 65000 or after three; each wait still runs to the full _Timeout. With
                        ' the default 30000, sends go out at 0 and 30000 ms, nothing is sent at
                        ' 60000, and a third wait runs to 90000 before giving up.
                        Do While iTimeoutSpot <= 3 And bTokenResponseReceived = False And iTimeoutTotalCount < 65000
                            iTimeoutCount = 0

                            If iTimeoutTotalCount < 59000 Then

                                Dim sendBytes = Encoding.ASCII.GetBytes(sRequest)             'Encodes the text and gets the bytes we will send across the network
                                TokenStream.Write(sendBytes, 0, sendBytes.Length)              'Writes across the network

                            End If

                            Do While TokenStream.DataAvailable = False And iTimeoutCount < _Timeout
                                System.Threading.Thread.Sleep(100)
                                iTimeoutCount += 100
                                iTimeoutTotalCount += 100
                            Loop

                            If iTimeoutCount < _Timeout Then
                                bTokenResponseReceived = True
                            Else
                                iTimeoutSpot += 1
                            End If

                        Loop

                        If Not bTokenResponseReceived Then
                            sShortResponse = "Timeout"
                            GetToken = False        'No response from Bridge
                        Else

                            Dim b2() As Byte
                            b2 = New Byte(TokenClient.ReceiveBufferSize) {}
                            ' The reply is read only after DataAvailable turned true, with a
                            ' single Read into a fresh buffer.
                            TokenStream.Read(b2, 0, TokenClient.ReceiveBufferSize)
                            Dim tempString As String = Encoding.ASCII.GetString(b2)
                            Dim iETX As Integer = InStr(tempString, Chr(3))

                            Dim sResponseMessage As String = Mid(tempString, 1, iETX + 1)
                            Dim sLRC1 As String = Right(sResponseMessage, 1)
                            ' Reply parsing matches the TLS branch: the body lies between STX and
                            ' ETX, and ETX is folded into the check.
                            Dim sRemove As String = Mid(sResponseMessage, 2, sResponseMessage.Length - 3)
                            iLRC = 0
                            For iCharCount = 1 To sRemove.Length
                                iLRC = iLRC Xor Asc(Mid(sRemove, iCharCount, 1))
                            Next
                            iLRC = iLRC Xor 3

                            If sLRC1 <> Chr(iLRC) Then
                                sShortResponse = "Bad LRC in response (" & sLRC1 & ") (" & Chr(iLRC) & ")"
                                GetToken = False
                            ElseIf Mid(sRemove, 17, 1) <> "N" Then
                                Dim temp1 As Integer = InStr(sRemove, "$01")

                                sErrorCode = Mid(sRemove, temp1 + 17, 6)
                                temp1 = InStr(sRemove, Chr(28) + "999")

                                sShortResponse = Mid(sRemove, temp1 + 4, 16)
                                sLongResponse = Right(sRemove, sRemove.Length - temp1 - 19)
                                GetToken = False
                            Else
                                Dim temp1 As Integer = InStr(sRemove, Chr(28) + "039")
                                If temp1 <> 0 Then
                                    GetToken = True
                                    sUniqueID = Mid(sRemove, temp1 + 4, 16)
                                    ' Besides the two characters at temp1 + 4, field 001 supplies
                                    ' four characters from temp1 + 8 that overwrite the caller's
                                    ' ByRef sExpirationDate.
                                    temp1 = InStr(sRemove, Chr(28) + "001")

                                    If temp1 > 0 Then
                                        If temp1 + 5 < sRemove.Length Then
                                            sLongResponse = Mid(sRemove, temp1 + 4, 2)
                                        End If
                                        If temp1 + 11 < sRemove.Length Then
                                            sExpirationDate = Mid(sRemove, temp1 + 8, 4)
                                        End If
                                    End If
                                Else
                                    GetToken = False
                                    sUniqueID = ""
                                    sShortResponse = "No token returned."

                                End If
                            End If
                        End If
                    Else
                        If TokenStream.CanRead = False Then
                            sShortResponse = "Unable to write"
                            GetToken = False
                        ElseIf TokenStream.canwrite = False Then
                            sShortResponse = "Unable to read"
                            GetToken = False

                        End If
                    End If

                Catch ex As Exception
                    sResponse = ex.ToString
                    sShortResponse = "Program Error"
                    GetToken = False

                End Try

            Case "Six Card"

                ' Set only when the first call throws, so a clean failure with a non-zero
                ' ReturnCode never triggers the recovery lookup.
                Dim bFirstAttemptFailedCommunication As Boolean = False

                Dim GetTokenStartTime As DateTime = Now

                ' Both the live and the test proxy are built every time; bIsTestTransaction picks
                ' which one is called and which result is read.
                Dim tokenService As New com._dravolix.web2pay.Token.Token           'Six Card token API service
                Dim tokenResultToken As New com._dravolix.web2pay.Token.Web2PayResultToken
                Dim tokenUATService As New com._dravolix.web2payuat.Token.Token
                Dim tokenUATResultToken As New com._dravolix.web2payuat.Token.Web2PayResultToken
                Dim sSequence As String = ""
                Dim bIsRecurring As Boolean = False

                If Not String.IsNullOrEmpty(sCardPresent) Then
                    If Trim(sCardPresent).Length > 1 Then
                        If "KIM".Contains(Mid(Trim(sCardPresent), 2, 1)) Then
                            bIsRecurring = True
                        End If
                    End If
                End If

                Try

                    'CODE BELOW REPLACES WHAT IS SOMETIMES SENT FROM PC CHARGE
                    If Not String.IsNullOrEmpty(sTrackInformation) AndAlso Left(sTrackInformation, 1) = "M" Then sTrackInformation = ""

                    ' Non-recurring tracks without a leading ";" are wrapped in sentinels.
                    ' Recurring ones are sent as given.
                    If Not String.IsNullOrEmpty(sTrackInformation) AndAlso Left(sTrackInformation, 1) <> ";" And Not bIsRecurring Then sTrackInformation = ";" + sTrackInformation + "?"

                    ' The track is trimmed, then a non-recurring one is padded to 40 characters.
                    ' An empty track becomes 40 spaces, which marks the no-track case below.
                    sTrackInformation = Trim(sTrackInformation)
                    If Not String.IsNullOrEmpty(sTrackInformation) Then
                        If Not bIsRecurring Then
                            sTrackInformation = sTrackInformation.PadRight(40, " ")
                        End If
                    Else
                        sTrackInformation = Space(40)
                    End If


                    ' Recurring: "E[EHandler=x]" with x the second character, then "HUCB" when the
                    ' first character is K and "ASHC" otherwise, so "KM" gives
                    ' "E[EHandler=M]HUCB". Non-recurring: "AMSHC" with a track and "AKSHTC"
                    ' without, and a leading K overrides both with "HUMCB".
                    If bIsRecurring Then
                        sAuthorization = "E[EHandler=" + Mid(Trim(sCardPresent), 2, 1) + "]"
                        If Mid(sCardPresent, 1, 1) = "K" Then
                            sAuthorization += "HUCB"
                        ElseIf Mid(sCardPresent, 2, 1) = "I" Then
                            sAuthorization += "ASHC"
                        Else
                            sAuthorization += "ASHC"
                        End If
                    Else

                        If sTrackInformation <> Space(40) Then
                            sAuthorization = "AMSHC"
                        Else
                            sAuthorization = "AKSHTC"
                        End If

                        If Not String.IsNullOrEmpty(sCardPresent) Then
                            If Mid(sCardPresent, 1, 1) = "K" Then
                                sAuthorization = "HUMCB"
                            End If
                        End If

                    End If

                    ' Merchant id, a 14-digit local timestamp and the ticket. The recovery call
                    ' below sends the same value to find the first request.
                    sSequence = sMerchantID & Now.ToString("yyyyMMddHHmmss") & sTicket           'Not unique but also not longer than 30 characters, this is used to see whether a transaction response is lost
                    ' Proxy timeouts are in milliseconds: 40 seconds for the create calls.
                    tokenService.Timeout = 40000

                    tokenUATService.Timeout = 40000

                    ' Codes containing "KRP" or "AKSHTC" go through CreateToken with the card
                    ' number. Every other code calls CreateTokenCardRead with the track string.
                    ' The expiration is reordered from MMYY to YYMM, so "ABCD" is sent as "CDAB".
                    If Not sAuthorization.Contains("KRP") And Not sAuthorization.Contains("AKSHTC") Then

                        If Not bIsTestTransaction Then
                            tokenResultToken = tokenService.CreateTokenCardRead(sMerchantID, sAPIPassword, "", "", sTrackInformation, "", "", "", "", "", "", sSequence, sTicket, iDeviceID.ToString, True, sAuthorization)
                        Else
                            tokenUATResultToken = tokenUATService.CreateTokenCardRead(sMerchantID, sAPIPassword, "", "", sTrackInformation, "", "", "", "", "", "", sSequence, sTicket, iDeviceID.ToString, True, sAuthorization)
                        End If

                    Else

                        If Not bIsTestTransaction Then
                            tokenResultToken = tokenService.CreateToken(sMerchantID, sAPIPassword, "", "", sCardNumber, Right(sExpirationDate, 2) + Left(sExpirationDate, 2), "", "", "", "", "", "", "", "", sSequence, sTicket, iDeviceID.ToString, True, sAuthorization)
                        Else
                            tokenUATResultToken = tokenUATService.CreateToken(sMerchantID, sAPIPassword, "", "", sCardNumber, Right(sExpirationDate, 2) + Left(sExpirationDate, 2), "", "", "", "", "", "", "", "", sSequence, sTicket, iDeviceID.ToString, True, sAuthorization)
                        End If

                    End If

                    ' ReturnCode 0 means success. ReturnText goes to sShortResponse either way,
                    ' and to sResponse only on failure.
                    If Not bIsTestTransaction Then
                        If tokenResultToken.ReturnCode = 0 Then
                            sShortResponse = tokenResultToken.ReturnText
                            sUniqueID = tokenResultToken.TokenNo
                            GetToken = True
                        Else
                            sShortResponse = tokenResultToken.ReturnText
                            sResponse = tokenResultToken.ReturnText
                            GetToken = False
                        End If
                    Else
                        If tokenUATResultToken.ReturnCode = 0 Then
                            sShortResponse = tokenUATResultToken.ReturnText
                            sUniqueID = tokenUATResultToken.TokenNo
                            GetToken = True
                        Else
                            sShortResponse = tokenUATResultToken.ReturnText
                            sResponse = tokenUATResultToken.ReturnText
                            GetToken = False
                        End If
                    End If

                Catch ex As Exception
                    ' Only an exception starts the recovery below. The first exception's text is
                    ' kept unless the lookup replaces it.
                    bFirstAttemptFailedCommunication = True
                    sResponse = ex.ToString
                    sShortResponse = "Communication error"
                    GetToken = False
                End Try

                If bFirstAttemptFailedCommunication Then

                    ' Waits until 35 seconds after the first call began, in 10 ms sleeps. A call
                    ' that failed after 5 seconds waits about 30 more; one that failed at its
                    ' 40-second timeout continues at once.
                    Do While GetTokenStartTime.AddSeconds(35) > Now
                        System.Threading.Thread.Sleep(10)
                    Loop

                    ' GetToken is queried with the same sSequence and authorization code, so a
                    ' token created by a request whose reply was lost is returned. The timeout is
                    ' raised to 45 seconds.
                    Dim getTokenResultToken As New com._dravolix.web2pay.Token.Web2PayResultToken
                    Dim getTokenUATResultToken As New com._dravolix.web2payuat.Token.Web2PayResultToken

                    Try
                        tokenService.Timeout = 45000
                        tokenUATService.Timeout = 45000
                        If Not bIsTestTransaction Then
                            getTokenResultToken = tokenService.GetToken(sMerchantID, sAPIPassword, "", sSequence, sAuthorization)
                        Else
                            getTokenUATResultToken = tokenUATService.GetToken(sMerchantID, sAPIPassword, "", sSequence, sAuthorization)
                        End If

                        If Not bIsTestTransaction Then
                            If getTokenResultToken.ReturnCode = 0 Then
                                sShortResponse = getTokenResultToken.ReturnText
                                sUniqueID = getTokenResultToken.TokenNo
                                GetToken = True
                            Else
                                sShortResponse = getTokenResultToken.ReturnText
                                sResponse = getTokenResultToken.ReturnText

                                GetToken = False
                            End If
                        Else
                            If getTokenUATResultToken.ReturnCode = 0 Then
                                sShortResponse = getTokenUATResultToken.ReturnText
                                sUniqueID = getTokenUATResultToken.TokenNo
                                GetToken = True
                            Else
                                sShortResponse = getTokenUATResultToken.ReturnText
                                sResponse = getTokenUATResultToken.ReturnText
                                GetToken = False
                            End If
                        End If

                    Catch ex As Exception
                        ' A second exception ends the attempt with "Communication error" and the
                        ' new exception text.
                        sResponse = ex.ToString
                        sShortResponse = "Communication error"
                        GetToken = False

                    End Try
                End If


            Case Else
                GetToken = False

        End Select

        ' TokenStream is assigned only by the socket branches. The HTTPS and web-service branches
        ' leave it Nothing, and the TcpClient created at entry is still closed.
        If Not TokenStream Is Nothing Then
            TokenStream.Close()
            TokenStream = Nothing
        End If
        If Not TokenClient Is Nothing Then
            TokenClient.Close()
            TokenClient = Nothing
        End If

    End Function


    ''' <summary>
    ''' Calls the web-service ManageToken with the card number and expiration as received (not
    ''' reordered as in GetToken), an empty sequence and a False flag, on the live or test endpoint.
    ''' It returns True when ReturnCode is 0 and copies TokenNo into sUniqueID. Only one transaction
    ''' type is served: an empty type reports "No Processor" and any other returns False with
    ''' outputs untouched.
    ''' </summary>
    Public Function DeleteToken(ByVal sProcessor As String, ByVal sHostIPAddress As String, ByVal iPortNumber As Integer, ByVal sMerchantID As String, ByVal sAPISerialNumber As String, ByVal sAPIPassword As String, ByVal sZIPCode As String, ByRef sCardNumber As String, ByRef sTrackInformation As String, ByRef sExpirationDate As String, ByRef sName As String, ByRef sTicket As String, ByRef sInvoice As String, ByRef sCardPresent As String, ByRef sClerk As String, ByVal sCustomerZIP As String, ByRef sCVV2 As String, ByRef sAddress As String, ByRef sResponse As String, ByRef sErrorCode As String, ByRef sShortResponse As String, ByRef sLongResponse As String, ByRef sUniqueID As String, ByVal sTerminalId As String, ByVal sLocationCode As String, ByVal sChainCode As String, ByVal bIsTestTransaction As Boolean, ByVal iDeviceID As Integer) As Boolean
        Dim sTransactionType As String = String.Empty
        Dim sProcessorName As String = String.Empty

        Dim dtHolding As DateTime = Now

        Dim TokenStream As NetworkStream = Nothing
        Dim TokenClient As New System.Net.Sockets.TcpClient
        Dim iTimeoutSpot As Integer


        If sProcessor.Contains("/") Then
            Dim iDividerSpot = sProcessor.IndexOf("/")
            sTransactionType = Mid(sProcessor, 1, iDividerSpot)
            If sProcessor.Length > iDividerSpot Then sProcessorName = Right(sProcessor, sProcessor.Length - iDividerSpot - 1)
        End If

        Select Case sTransactionType
            Case String.Empty
                sShortResponse = "No Processor"
                DeleteToken = False

            Case "Six Card"
                Dim GetTokenStartTime As DateTime = Now

                Dim tokenService As New com._dravolix.web2pay.Token.Token           'Six Card token API service
                Dim tokenResultToken As New com._dravolix.web2pay.Token.Web2PayResultToken
                Dim tokenUATService As New com._dravolix.web2payuat.Token.Token
                Dim tokenUATResultToken As New com._dravolix.web2payuat.Token.Web2PayResultToken
                Dim sSequence As String = ""
                Dim bIsRecurring As Boolean = False

                If Not String.IsNullOrEmpty(sCardPresent) Then
                    If Trim(sCardPresent).Length > 1 Then
                        If "IM".Contains(Mid(Trim(sCardPresent), 2, 1)) Then
                            bIsRecurring = True
                        End If
                    End If
                End If

                Try

                    ' Only the merchant id, password, card number, expiration, ticket and device
                    ' id are passed from the caller's arguments; the rest are empty strings.
                    If Not bIsTestTransaction Then
                        tokenResultToken = tokenService.ManageToken(sMerchantID, sAPIPassword, sCardNumber, sExpirationDate, "", "", "", "", "", "", "", "", "", "", sSequence, sTicket, iDeviceID.ToString, False, "")
                    Else
                        tokenUATResultToken = tokenUATService.ManageToken(sMerchantID, sAPIPassword, sCardNumber, sExpirationDate, "", "", "", "", "", "", "", "", "", "", sSequence, sTicket, iDeviceID.ToString, False, "")
                    End If

                    If Not bIsTestTransaction Then
                        If tokenResultToken.ReturnCode = 0 Then
                            sShortResponse = tokenResultToken.ReturnText
                            sUniqueID = tokenResultToken.TokenNo
                            DeleteToken = True
                        Else
                            sShortResponse = tokenResultToken.ReturnText
                            sResponse = tokenResultToken.ReturnText
                            DeleteToken = False
                        End If
                    Else
                        If tokenUATResultToken.ReturnCode = 0 Then
                            sShortResponse = tokenUATResultToken.ReturnText
                            sUniqueID = tokenUATResultToken.TokenNo
                            DeleteToken = True
                        Else
                            sShortResponse = tokenUATResultToken.ReturnText
                            sResponse = tokenUATResultToken.ReturnText
                            DeleteToken = False
                        End If
                    End If

                Catch ex As Exception
                    sResponse = ex.ToString
                    sShortResponse = "Communication error"
                    DeleteToken = False
                End Try

            Case Else
                DeleteToken = False

        End Select

        If Not TokenStream Is Nothing Then
            TokenStream.Close()
            TokenStream = Nothing
        End If
        If Not TokenClient Is Nothing Then
            TokenClient.Close()
            TokenClient = Nothing
        End If

    End Function


    ''' <summary>
    ''' Exchanges an auth token and client GUID for an access token over plain TCP, using the framed
    ''' format with command "CE". The reply's field 094 supplies the token. Framing, retries and
    ''' error parsing follow GetToken's plain branch, but failures here also fill sResponse.
    ''' </summary>
    Public Function GetAccessToken(ByVal sProcessor As String, ByVal sHostIPAddress As String, ByVal iPortNumber As Integer, ByVal sClientGUID As String, ByVal sAuthToken As String, ByRef sTicket As String, ByRef sInvoice As String, ByRef sResponse As String, ByRef sErrorCode As String, ByRef sShortResponse As String, ByRef sLongResponse As String, ByRef sAccessToken As String) As Boolean
        Dim sTransactionType As String = String.Empty
        Dim sProcessorName As String = String.Empty
        Dim sCommand As String = "CE"

        Dim sGeneralRequest As String
        Dim sSetFlagsString As String
        Dim sToken As String

        Dim sRequest As String
        Dim iLRC As Integer
        Dim iCharCount As Integer

        Dim TokenStream As NetworkStream = Nothing      'Create the network stream object and set it as nothing, this will actually hold our network connectivity
        Dim iTimeoutTotalCount As Integer = 0           'Total time delay so we can quit after we should have gotten an answer
        Dim iTimeoutCount As Integer = 0                'Count used to wait for certain time
        Dim TokenClient As New System.Net.Sockets.TcpClient     'This is the actual object which connects to the other computer, think of it as the pipe
        Dim iTimeoutSpot As Integer

        If sProcessor.Contains("/") Then
            Dim iDividerSpot = sProcessor.IndexOf("/")
            sTransactionType = Mid(sProcessor, 1, iDividerSpot)
            If sProcessor.Length > iDividerSpot Then sProcessorName = Right(sProcessor, sProcessor.Length - iDividerSpot - 1)
        End If

        Select Case sTransactionType
            Case String.Empty
                sResponse = "No Processor"
                sShortResponse = "No Processor"
                GetAccessToken = False

            Case "Shift4P2PE", "Shift4EMV"
                Try

                    ' Same 16-character lead as the token requests, so the "N" again lands at
                    ' position 17, followed by zeros and the invoice padded to 10.
                    sGeneralRequest = "$0" + sCommand + sTicket.PadRight(12, " ") + "N00000000000000000000000000000" + sInvoice.PadLeft(10, "0")
                    sSetFlagsString = Chr(28) + "000" + "BRAMEVEX:Net:2.0.1"

                    ' Padding to 51 puts the GUID at a fixed offset: a 40-character auth token is
                    ' followed by 11 spaces. PadRight never truncates, so a longer token moves the
                    ' GUID.
                    sToken = Chr(28) + "095" + sAuthToken.PadRight(51, " ") + sClientGUID

                    sRequest = sGeneralRequest + sSetFlagsString + sToken

                    iLRC = 0
                    For iCharCount = 1 To sRequest.Length
                        iLRC = iLRC Xor Asc(Mid(sRequest, iCharCount, 1))
                    Next

                    sRequest = Chr(2) & sRequest & Chr(3) & Chr(iLRC)

                    TokenClient.Connect(sHostIPAddress, iPortNumber)             'Connect to the IP and Port Number
                    TokenStream = TokenClient.GetStream                     'Gets the stream object to read from and write to

                    If TokenStream.CanWrite = True And TokenStream.CanRead = True Then
                        iTimeoutSpot = 1
                        Dim iTimeoutSpot2 As Integer = 1

                        Dim bTokenResponseReceived As Boolean = False

                        ' Same schedule as GetToken's plain branch: a resend only while the total
                        ' is under 59000 ms, and at most three waits of _Timeout each.
                        Do While iTimeoutSpot <= 3 And bTokenResponseReceived = False And iTimeoutTotalCount < 65000
                            iTimeoutCount = 0

                            If iTimeoutTotalCount < 59000 Then

                                Dim sendBytes = Encoding.ASCII.GetBytes(sRequest)             'Encodes the text and gets the bytes we will send across the network
                                TokenStream.Write(sendBytes, 0, sendBytes.Length)              'Writes across the network

                            End If

                            Do While TokenStream.DataAvailable = False And iTimeoutCount < _Timeout
                                System.Threading.Thread.Sleep(100)
                                iTimeoutCount += 100
                                iTimeoutTotalCount += 100
                            Loop

                            If iTimeoutCount < _Timeout Then
                                bTokenResponseReceived = True
                            Else
                                iTimeoutSpot += 1
                            End If

                        Loop

                        If Not bTokenResponseReceived Then
                            sResponse = "Timeout in token exchange"
                            sShortResponse = "Timeout"
                            GetAccessToken = False        'No response from Bridge
                        Else

                            Dim b2() As Byte
                            b2 = New Byte(TokenClient.ReceiveBufferSize) {}
                            TokenStream.Read(b2, 0, TokenClient.ReceiveBufferSize)
                            Dim tempString As String = Encoding.ASCII.GetString(b2)
                            Dim iETX As Integer = InStr(tempString, Chr(3))

                            Dim sResponseMessage As String = Mid(tempString, 1, iETX + 1)
                            Dim sLRC1 As String = Right(sResponseMessage, 1)
                            Dim sRemove As String = Mid(sResponseMessage, 2, sResponseMessage.Length - 3)
                            iLRC = 0
                            For iCharCount = 1 To sRemove.Length
                                iLRC = iLRC Xor Asc(Mid(sRemove, iCharCount, 1))
                            Next
                            iLRC = iLRC Xor 3

                            If sLRC1 <> Chr(iLRC) Then
                                sShortResponse = "Bad LRC in response (" & sLRC1 & ") (" & Chr(iLRC) & ")"
                                GetAccessToken = False
                            ElseIf Mid(sRemove, 17, 1) <> "N" Then
                                Dim temp1 As Integer = InStr(sRemove, "$01")

                                sErrorCode = Mid(sRemove, temp1 + 17, 6)
                                temp1 = InStr(sRemove, Chr(28) + "999")

                                sShortResponse = Mid(sRemove, temp1 + 4, 16)
                                sLongResponse = Right(sRemove, sRemove.Length - temp1 - 19)
                                sResponse = sShortResponse
                                GetAccessToken = False
                            Else
                                ' The access token is everything after the FS and "094" to the end
                                ' of the body, since Right(len - temp1 - 3) starts at temp1 + 4.
                                ' Fewer than two characters after the code count as no token.
                                Dim temp1 As Integer = InStr(sRemove, Chr(28) + "094")          'Token response
                                If temp1 <> 0 AndAlso sRemove.Length > temp1 + 4 Then
                                    GetAccessToken = True
                                    sAccessToken = Right(sRemove, sRemove.Length - temp1 - 3)

                                Else
                                    GetAccessToken = False
                                    sAccessToken = ""
                                    sShortResponse = "No access token returned."
                                    sResponse = "No error, but no access token returned."

                                End If


                            End If
                        End If
                    Else
                        If TokenStream.CanRead = False Then
                            sShortResponse = "Unable to write"
                            sResponse = "Unable to write"
                            GetAccessToken = False
                        ElseIf TokenStream.canwrite = False Then
                            sResponse = "Unable to read"
                            sShortResponse = "Unable to read"
                            GetAccessToken = False

                        End If
                    End If

                Catch ex As Exception
                    sResponse = ex.ToString
                    sShortResponse = "Program Error"
                    GetAccessToken = False

                End Try

            Case Else
                GetAccessToken = False

        End Select

        If Not TokenStream Is Nothing Then          'If the network stream was created
            TokenStream.Close()                     'Close the network stream
            TokenStream = Nothing                   'set network stream nothing
        End If
        If Not TokenClient Is Nothing Then          'If the network client object was created
            TokenClient.Close()                     'Close the network client
            TokenClient = Nothing                   'Set network client nothing
        End If

    End Function


    ''' <summary>
    ''' Requests card data only (command "CD") over plain TCP and returns the 16-character value
    ''' from reply field 086 as sUniqueID. The request resembles GetToken's plain branch, but four
    ''' spaces take the place of the expiration, field 023 asks for a second option, and fields 002
    ''' and 022 are left out. Only one transaction type is served; an empty type reports "No
    ''' Processor" and any other returns False.
    ''' </summary>
    Public Function GetMetaToken(ByVal sProcessor As String, ByVal sHostIPAddress As String, ByVal iPortNumber As Integer, ByVal sMerchantID As String, ByVal sPassword As String, ByVal sZIPCode As String, ByRef sTrackInformation As String, ByRef sName As String, ByRef sTicket As String, ByRef sInvoice As String, ByRef sCardPresent As String, ByRef sClerk As String, ByRef sResponse As String, ByRef sErrorCode As String, ByRef sShortResponse As String, ByRef sLongResponse As String, ByRef sUniqueID As String, ByVal sTerminalId As String, ByVal sLocationCode As String, ByVal sChainCode As String, ByVal iDeviceID As Integer, Optional ByVal sShift4AccessToken As String = "", Optional ByVal sCertificateLocation As String = "LocalMachine") As Boolean
        Dim sTransactionType As String = String.Empty
        Dim sProcessorName As String = String.Empty
        Dim sCommand As String = "CD"            'Command is card data get only

        Dim sGeneralRequest As String
        Dim sConsumerData As String
        Dim sSetFlagsString As String
        Dim sDebitRequest As String
        Dim sRequestExtraData As String
        Dim sWorkingKey As String
        Dim sPinDebit As String
        Dim sVirtualMerchant As String
        Dim sAuthorization As String

        Dim sRequest As String
        Dim iLRC As Integer
        Dim iCharCount As Integer

        Dim dtHolding As DateTime = Now         'Get holding of the current time
        Dim sMTI As String
        Dim sProcessingDate As String
        Dim sProcessingTime As String
        Dim Shift4reject As String = "00000000000000"
        Dim iCommandLength As Integer

        Dim TokenStream As NetworkStream = Nothing      'Create the network stream object and set it as nothing, this will actually hold our network connectivity
        Dim iTimeoutTotalCount As Integer = 0           'Total time delay so we can quit after we should have gotten an answer
        Dim iTimeoutCount As Integer = 0                'Count used to wait for certain time
        Dim TokenClient As New System.Net.Sockets.TcpClient     'This is the actual object which connects to the other computer, think of it as the pipe


        If sProcessor.Contains("/") Then
            Dim iDividerSpot = sProcessor.IndexOf("/")
            sTransactionType = Mid(sProcessor, 1, iDividerSpot)
            If sProcessor.Length > iDividerSpot Then sProcessorName = Right(sProcessor, sProcessor.Length - iDividerSpot - 1)
        End If

        Select Case sTransactionType
            Case String.Empty
                sShortResponse = "No Processor"
                GetMetaToken = False                    'Exit out

            Case "Shift4P2PE"
                Try
                    sMTI = " "
                    If Mid(sTrackInformation, 1, 1) = "M" Then      'If the first character of the track information is M this means that this is keyed data anyway, M is the keyed indicator
                        ' sProcessingDate holds the keyed indicator here, not a date: "M" for
                        ' keyed data and a space otherwise.
                        sProcessingDate = "M"                       'Keyed MTI
                        If sTrackInformation = "M" Then             'If all that was sent was the letter M, that means we don't have any keyed information to send
                            sTrackInformation = ""                  'Empty it so that way we don't send anymore information than we have to
                        End If
                    Else
                        sProcessingDate = " "                       'If we had actual keyed information, reset the keyed indicator to be blank since this is a swipe
                    End If

                    ' sDebitRequest briefly holds the 14 zeros placed after the MTI in field 001.
                    ' It is emptied again once field 001 is built, so no debit field is sent.
                    sDebitRequest = "00000000000000"
                    Dim tagProcessingDate As String
                    Dim tagProcessingDate1 As String
                    tagProcessingDate1 = Month(dtHolding).ToString("00")
                    tagProcessingDate = tagProcessingDate1 + (dtHolding.Day).ToString("00") + Mid(Year(dtHolding).ToString("0000"), 3, 2)
                    Dim tagProcessingTime As String
                    tagProcessingTime = Hour(dtHolding).ToString("00") + Minute(dtHolding).ToString("00") + Second(dtHolding).ToString("00")

                    sGeneralRequest = "$0" + sCommand + sTicket.PadRight(12, " ") + "N00000000000000000000000000000" + sInvoice.PadLeft(10, "0")
                    sSetFlagsString = Chr(28) + "000" + "BRAMEVEX:Net:2.0.1"

                    If sCardPresent.Length = 1 Then
                        ' Four spaces fill the expiration slot of field 001, keeping the later
                        ' fixed-width values at the same offsets as in the token request.
                        sConsumerData = Chr(28) + "001" + "C" + "C" + sProcessingDate + Left(sCardPresent, 1) + "    " + sClerk + tagProcessingDate + tagProcessingTime + sMTI + sDebitRequest + "00000000000000           " + sTrackInformation
                    Else
                        sConsumerData = Chr(28) + "001" + "C" + "C" + sProcessingDate + Left(sCardPresent, 1) + "    " + sClerk + tagProcessingDate + tagProcessingTime + sMTI + sDebitRequest + "00000000000000           "
                    End If

                    sRequestExtraData = ""
                    sDebitRequest = ""

                    If sTransactionType = "Shift4EMV" Then
                        sWorkingKey = Chr(28) + "018" + sTerminalId
                    Else
                        sWorkingKey = ""
                    End If


                    ' The option list in field 023 adds a second item after the one the token
                    ' requests send.
                    sAuthorization = Chr(28) + "023" + "ALLDATA,ENHANCEDRECEIPTS"

                    sPinDebit = ""
                    If sCardPresent.Length > 1 Then
                        sPinDebit = Chr(28) + "0760" & Mid(sCardPresent, 2, 1) & sTrackInformation.Length.ToString.PadLeft(4, "0") & sTrackInformation
                    End If
                    sVirtualMerchant = ""
                    ' Field 094 is appended unconditionally, with an empty value when no access
                    ' token is passed.
                    sVirtualMerchant = Chr(28) + "094" + sShift4AccessToken

                    sRequest = sGeneralRequest + sSetFlagsString + sConsumerData + sRequestExtraData + sDebitRequest + sWorkingKey + sAuthorization + sPinDebit + sVirtualMerchant

                    iLRC = 0
                    For iCharCount = 1 To sRequest.Length                   'Loop through the sRequest
                        iLRC = iLRC Xor Asc(Mid(sRequest, iCharCount, 1))   'iLRC equals iLRC XORed with each character of the request
                    Next
                    sRequest = Chr(2) & sRequest & Chr(3) & Chr(iLRC)       'The new sRequest starts with an STX and ends with an ETX and LRC

                    TokenClient.Connect(sHostIPAddress, iPortNumber)             'Connect to the IP and Port Number
                    TokenStream = TokenClient.GetStream                     'Gets the stream object to read from and write to


                    If TokenStream.CanWrite = True And TokenStream.CanRead = True Then
                        Dim iTimeoutSpot As Integer = 1
                        Dim iTimeoutSpot2 As Integer = 1

                        Dim bTokenResponseReceived As Boolean = False

                        Do While iTimeoutSpot <= 3 And bTokenResponseReceived = False And iTimeoutTotalCount < 65000
                            iTimeoutCount = 0

                            If iTimeoutTotalCount < 59000 Then

                                Dim sendBytes = Encoding.ASCII.GetBytes(sRequest)             'Encodes the text and gets the bytes we will send across the network
                                TokenStream.Write(sendBytes, 0, sendBytes.Length)              'Writes across the network

                            End If

                            Do While TokenStream.DataAvailable = False And iTimeoutCount < _Timeout
                                System.Threading.Thread.Sleep(100)
                                iTimeoutCount += 100
                                iTimeoutTotalCount += 100
                            Loop

                            If iTimeoutCount < _Timeout Then
                                bTokenResponseReceived = True
                            Else
                                iTimeoutSpot += 1
                            End If

                        Loop

                        If Not bTokenResponseReceived Then
                            sShortResponse = "Timeout"
                            GetMetaToken = False        'No response from Bridge
                        Else

                            Dim b2() As Byte
                            b2 = New Byte(TokenClient.ReceiveBufferSize) {}
                            TokenStream.Read(b2, 0, TokenClient.ReceiveBufferSize)
                            Dim tempString As String = Encoding.ASCII.GetString(b2)
                            Dim iETX As Integer = InStr(tempString, Chr(3))

                            Dim sResponseMessage As String = Mid(tempString, 1, iETX + 1)
                            Dim sLRC1 As String = Right(sResponseMessage, 1)
                            Dim sRemove As String = Mid(sResponseMessage, 2, sResponseMessage.Length - 3)
                            iLRC = 0
                            For iCharCount = 1 To sRemove.Length
                                iLRC = iLRC Xor Asc(Mid(sRemove, iCharCount, 1))
                            Next
                            iLRC = iLRC Xor 3

                            If sLRC1 <> Chr(iLRC) Then
                                sShortResponse = "Bad LRC in response (" & sLRC1 & ") (" & Chr(iLRC) & ")"
                                GetMetaToken = False
                            ElseIf Mid(sRemove, 17, 1) <> "N" Then
                                Dim temp1 As Integer = InStr(sRemove, "$01")

                                sErrorCode = Mid(sRemove, temp1 + 17, 6)
                                temp1 = InStr(sRemove, Chr(28) + "999")

                                sShortResponse = Mid(sRemove, temp1 + 4, 16)
                                sLongResponse = Right(sRemove, sRemove.Length - temp1 - 19)
                                GetMetaToken = False
                            Else
                                ' The field 086 value is taken as 16 characters starting six past
                                ' the FS, two characters further in than the 039 token in
                                ' GetToken.
                                Dim temp1 As Integer = InStr(sRemove, Chr(28) + "086")          'Token response
                                If temp1 <> 0 Then
                                    GetMetaToken = True
                                    sUniqueID = Mid(sRemove, temp1 + 6, 16)
                                    temp1 = InStr(sRemove, Chr(28) + "001")

                                    If temp1 > 0 Then
                                        If temp1 + 5 < sRemove.Length Then
                                            sLongResponse = Mid(sRemove, temp1 + 4, 2)
                                        End If

                                    End If

                                Else
                                    GetMetaToken = False
                                    sUniqueID = ""
                                    sShortResponse = "No token returned."

                                End If
                            End If
                        End If
                    Else
                        If TokenStream.CanRead = False Then
                            sShortResponse = "Unable to write"
                            GetMetaToken = False
                        ElseIf TokenStream.canwrite = False Then
                            sShortResponse = "Unable to read"
                            GetMetaToken = False

                        End If
                    End If

                Catch ex As Exception
                    sResponse = ex.ToString
                    sShortResponse = "Program Error"
                    GetMetaToken = False

                End Try
            Case Else
                GetMetaToken = False

        End Select

        If Not TokenStream Is Nothing Then          'If the network stream was created
            TokenStream.Close()                     'Close the network stream
            TokenStream = Nothing                   'set network stream nothing
        End If
        If Not TokenClient Is Nothing Then          'If the network client object was created
            TokenClient.Close()                     'Close the network client
            TokenClient = Nothing                   'Set network client nothing
        End If

    End Function

    ''' <summary>
    ''' Parses reply text as XML and returns every API_Field element at any depth, or Nothing when
    ''' there are none. Malformed text throws out of XElement.Parse to the caller.
    ''' </summary>
    Private Function ParseXMLResponse(ByVal sResponse As String) As List(Of XElement)
        Dim palAuthHostPtn As String = String.Empty
        Dim recs As List(Of XElement) = Nothing

        recs = System.Xml.Linq.XElement.Parse(sResponse).Descendants("API_Field").ToList()

        If recs Is Nothing Or recs.Count = 0 Then Return Nothing

        Return recs

    End Function

    ''' <summary>
    ''' Returns the text after "key," up to the next carriage return, or "" when the key with its
    ''' comma is absent. For "K,42" + vbCr + "Z" and key "K", InStr gives 1, so scanning starts at 1
    ''' + 1 + 1 = 3 and collects "42".
    ''' </summary>
    Private Function ParseElavonTerminalResponse(ByVal sResponse As String, ByVal sSearch As String) As String

        Dim answer As String = String.Empty
        Dim iSpot As Integer = 0
        Dim moveOn As Boolean = False

        iSpot = InStr(sResponse, sSearch + ",")
        If iSpot <> 0 Then
            Dim i As Integer = iSpot + sSearch.Length + 1
            Do While i < sResponse.Length And Not moveOn
                If Mid(sResponse, i, 1) <> vbCr Then
                    answer += Mid(sResponse, i, 1)
                Else
                    moveOn = True
                End If
                i += 1
            Loop
        End If
        Return answer
    End Function

    ''' <summary>
    ''' Finds the API_Field whose Field_Number text equals the given number and returns its
    ''' Field_Value text. VB's Value extension on a sequence reads the first element, so the first
    ''' match wins and no match yields Nothing. Numbers must match exactly, leading zeros included:
    ''' "3" does not find "0003".
    ''' </summary>
    Private Function SearchFieldCode(ByVal elements As List(Of XElement), ByVal sSearchFieldNumber As String) As String

        Return (From element In elements
                Where element.Elements("Field_Number").Value = sSearchFieldNumber
                Select element)?.Elements("Field_Value")?.Value

    End Function

    ''' <summary>
    ''' Like ParseElavonTerminalResponse but without the comma, and it stops at a CR or "|". For
    ''' "AMT=5|X" and "AMT=", scanning starts at 1 + 4 = 5 and returns "5".
    ''' </summary>
    Private Function ParseLMSResponse(ByVal sResponse As String, ByVal sSearch As String) As String

        Dim answer As String = String.Empty
        Dim iSpot As Integer = 0
        Dim moveOn As Boolean = False

        iSpot = InStr(sResponse, sSearch)
        If iSpot <> 0 Then
            Dim i As Integer = iSpot + sSearch.Length
            Do While i < sResponse.Length And Not moveOn
                If Mid(sResponse, i, 1) <> vbCr And Mid(sResponse, i, 1) <> "|" Then
                    answer += Mid(sResponse, i, 1)
                Else
                    moveOn = True
                End If
                i += 1
            Loop
        End If
        Return answer
    End Function


    ''' <summary>
    ''' Parses the reply and returns its root element for SearchFreedomPayField; text that is not
    ''' XML throws from XElement.Parse to the caller.
    ''' </summary>
    Private Function ParseFreedomPayResponse(ByVal sResponse As String) As XElement

        Dim palAuthHostPtn As String = String.Empty
        Dim recs As XElement
        Dim nodeList As List(Of XElement) = Nothing

        recs = XElement.Parse(sResponse)
        nodeList = recs.Elements.ToList

        If recs Is Nothing Then Return Nothing

        Return recs

    End Function

    ''' <summary>
    ''' Returns the text of the first child element with the given name. Any exception, such as a
    ''' Nothing doc, gives "".
    ''' </summary>
    Private Function SearchFreedomPayField(ByVal doc As XElement, ByVal sSearchFieldName As String) As String
        Try
            If doc.Elements(sSearchFieldName) Is Nothing Then   'If item is not found
                Return ""
            Else
                Return doc.Elements(sSearchFieldName).Value
            End If

        Catch
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Opens the store read-only and returns the first certificate, in store order, whose subject
    ''' contains "CN=" plus the name. The test is a substring match, so "client3" also matches
    ''' "CN=client30". Returns Nothing when none matches or the store cannot be opened; Finally
    ''' closes the store even when the Return inside the loop fires.
    ''' </summary>
    Public Function FindCertificate(ByVal sl As StoreLocation, ByVal sn As StoreName, ByVal certificatename As String) As X509Certificate2


        'Establish connection with the selected certificate store

        Dim cStore As X509Store = New X509Store(sn, sl)
        Dim sCertificateInformation As String = String.Empty


        Try
            cStore.Open(OpenFlags.[ReadOnly])
            For Each x509 As X509Certificate In cStore.Certificates

                If x509.Subject.Contains("CN=" + certificatename) Then
                    Return x509
                End If


            Next
        Catch ex As Exception

        Finally
            cStore.Close()

        End Try
        Return Nothing

    End Function

    ''' <summary>
    ''' Validation callback for the settlement stream. It returns True when the certificate subject
    ''' contains either of two fixed strings and False otherwise, deciding from the subject text
    ''' alone.
    ''' </summary>
    Private Function ValidateServerCertificate(ByVal sender As Object, ByVal certificate As System.Security.Cryptography.X509Certificates.X509Certificate, ByVal chain As System.Security.Cryptography.X509Certificates.X509Chain, ByVal sslPolicyErrors As System.Net.Security.SslPolicyErrors) As Boolean

        If (certificate.Subject.Contains("PPCSignedByCA2") Or certificate.Subject.Contains("monetra-host.pos.example")) Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Checks the server certificate HttpPost reads from its ServicePoint. The subject must contain
    ''' a fixed text, and the expiration, parsed with the current culture that
    ''' GetExpirationDateString also uses, must be later than now. A parse failure returns False; a
    ''' Nothing certificate throws before the Try, and HttpPost's own Catch turns that into False.
    ''' </summary>
    Private Function ValidateServerCertificateElavon(ByVal certificate As System.Security.Cryptography.X509Certificates.X509Certificate) As Boolean
        Dim certSubject As String = certificate.Subject
        Dim expirationDateString As String = certificate.GetExpirationDateString()

        Try

            If (certificate.Subject.Contains("Elavon")) And (DateTime.Parse(certificate.GetExpirationDateString) > Now) Then               'Good to use.
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Client-certificate selection callback that ignores its arguments and returns the local
    ''' machine personal certificate whose subject contains "CN=client3", or Nothing.
    ''' </summary>
    Private Function GetLocalCertificateIngenico(ByVal sender As Object, ByVal targetHost As String,
                                                 ByVal localCertificates As X509CertificateCollection, ByVal remoteCertificate As X509Certificate, ByVal acceptableUsers() As String) As X509Certificate
        Dim sl As StoreLocation = StoreLocation.LocalMachine
        Dim sn As StoreName = StoreName.My
        Dim sCert As X509Certificate = Nothing

        Try
            sCert = FindCertificate(sl, sn, "client3")
        Catch
            Return Nothing
        End Try
        Return sCert

    End Function

    ''' <summary>
    ''' Same subject and expiry test as the one-argument overload, with the signature SslStream
    ''' expects for a validation callback.
    ''' </summary>
    Private Function ValidateServerCertificateElavon(ByVal sender As Object, ByVal certificate As System.Security.Cryptography.X509Certificates.X509Certificate, ByVal chain As System.Security.Cryptography.X509Certificates.X509Chain, ByVal sslPolicyErrors As System.Net.Security.SslPolicyErrors) As Boolean
        Dim certSubject As String = certificate.Subject
        Dim expirationDateString As String = certificate.GetExpirationDateString()

        Try

            If (certificate.Subject.Contains("Elavon")) And (DateTime.Parse(certificate.GetExpirationDateString) > Now) Then               'Good to use.
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Same subject and expiry test as the overloads above, with its own subject text; HttpPost
    ''' applies it to one processor name.
    ''' </summary>
    Private Function ValidateServerCertificateMerchantLink(ByVal certificate As System.Security.Cryptography.X509Certificates.X509Certificate) As Boolean
        Dim certSubject As String = certificate.Subject
        Dim expirationDateString As String = certificate.GetExpirationDateString()

        Try

            If (certificate.Subject.Contains("merchantlink")) And (DateTime.Parse(certificate.GetExpirationDateString) > Now) Then               'Good to use.
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Selection callback for the TLS branches. It returns the first local machine personal
    ''' certificate whose subject contains a fixed name, or Nothing, in which case the handshake has
    ''' no client certificate.
    ''' </summary>
    Private Function GetLocalCertificateShift4(ByVal sender As Object, ByVal targetHost As String,
                                                 ByVal localCertificates As X509CertificateCollection, ByVal remoteCertificate As X509Certificate, ByVal acceptableUsers() As String) As X509Certificate
        Dim sl As StoreLocation = StoreLocation.LocalMachine
        Dim sn As StoreName = StoreName.My
        Dim sCert As X509Certificate = Nothing

        Try
            sCert = FindCertificate(sl, sn, "BRAMEVEX-Shift4")
        Catch
            Return Nothing
        End Try
        Return sCert

    End Function

    ''' <summary>
    ''' Accepts the server when its subject contains the same fixed name used for the client
    ''' certificate and it has not expired by the local clock. Otherwise, or when the date cannot be
    ''' parsed, it returns False.
    ''' </summary>
    Private Function ValidateServerCertificateShift4(ByVal sender As Object, ByVal certificate As System.Security.Cryptography.X509Certificates.X509Certificate, ByVal chain As System.Security.Cryptography.X509Certificates.X509Chain, ByVal sslPolicyErrors As System.Net.Security.SslPolicyErrors) As Boolean
        Dim certSubject As String = certificate.Subject
        Dim expirationDateString As String = certificate.GetExpirationDateString()

        Try

            If (certificate.Subject.Contains("BRAMEVEX-Shift4")) And (DateTime.Parse(certificate.GetExpirationDateString) > Now) Then               'Good to use.
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False

        End Try

    End Function

    ''' <summary>
    ''' POSTs ASCII-encoded args to url and returns the trimmed response body. It returns "" when
    ''' the server-certificate check fails, in which case nothing is sent, and "Error - ..." when
    ''' the client certificate is missing or any step throws. The processor name selects content
    ''' type, timeout and user agent, and for two names a subject-and-expiry check. HTTP 1.0 without
    ''' keep-alive makes each call open a new connection.
    ''' </summary>
    Private Function HttpPost(ByVal sProcessor As String, ByVal url As String, ByVal args As String, ByVal certificatename As String, ByVal merchantID As String, ByVal certificatelocation As String) As String
        Dim httpWebRequest As HttpWebRequest = DirectCast(WebRequest.Create(url), HttpWebRequest)
        Dim cert As X509Certificate2
        Dim validateCert As Boolean = True
        Dim response As String = ""
        Dim sl As StoreLocation = Nothing
        Dim sn As StoreName = Nothing
        Dim certificateStream As Stream = Nothing

        Try
            ' Timeouts in milliseconds: 180000 for the JSON type, 120000 for the next, and 30000
            ' for all others, including the token branch's XML requests.
            If sProcessor = "Universal" Then
                httpWebRequest.ContentType = "text/json"
                httpWebRequest.Timeout = 180000
            ElseIf sProcessor = "FreedomPay" Then
                httpWebRequest.ContentType = "text/xml"
                httpWebRequest.Timeout = 120000
            Else
                httpWebRequest.ContentType = "text/xml"
                httpWebRequest.Timeout = 30000
            End If

            httpWebRequest.Method = "POST"

            Select Case sProcessor
                Case "Merchant Link"
                    httpWebRequest.UserAgent = "ML TV2G .NET API"

                Case "Elavon"
                    httpWebRequest.UserAgent = "Fusebox API"
                    ' This case overwrites the content type chosen above with "xml/text".
                    httpWebRequest.ContentType = "xml/text"

                Case Else
                    httpWebRequest.UserAgent = "BRAMEVEX API"

            End Select

            httpWebRequest.ProtocolVersion = HttpVersion.Version10
            httpWebRequest.KeepAlive = False

            If Not String.IsNullOrEmpty(certificatename) Then
                ' Only the exact text "CurrentUser" picks the user store. Anything else, including
                ' the default "LocalMachine", picks the machine store.
                If certificatelocation = "CurrentUser" Then
                    sl = StoreLocation.CurrentUser
                Else
                    sl = StoreLocation.LocalMachine
                End If
                sn = StoreName.My
                ' The four-argument FindCertificate also requires "O=" + merchantID in the
                ' subject, so one store can hold a certificate per merchant.
                cert = FindCertificate(sl, sn, certificatename, merchantID)
                If cert Is Nothing Then
                    response = String.Format("Error - Can't find certificate: {0} with merchantID {1}", certificatename, merchantID)
                    Return response
                End If
                httpWebRequest.ClientCertificates.Add(cert)
            End If

            Dim bytes As Byte() = Encoding.ASCII.GetBytes(args)


            httpWebRequest.ContentLength = bytes.Length
            ' Opening the request stream makes the connection before any body is written, so
            ' ServicePoint.Certificate holds the server certificate for the checks below.
            certificateStream = httpWebRequest.GetRequestStream()


            Try

                Select Case sProcessor
                    Case "Merchant Link"
                        validateCert = ValidateServerCertificateMerchantLink(httpWebRequest.ServicePoint.Certificate)
                    Case "Elavon"
                        validateCert = ValidateServerCertificateElavon(httpWebRequest.ServicePoint.Certificate)
                    ' Processors without a check keep validateCert True and send the body.
                    Case Else

                End Select

            Catch ex As Exception
                validateCert = False
            End Try

            ' When the check fails, the body is never written and response stays "". Callers see
            ' that as an empty reply.
            If validateCert Then
                certificateStream.Write(bytes, 0, bytes.Length)

                Dim resp As HttpWebResponse = DirectCast(httpWebRequest.GetResponse(), HttpWebResponse)
                If resp Is Nothing Then
                    Return Nothing
                End If
                Dim respStream As Stream = resp.GetResponseStream
                Dim reader As StreamReader = New StreamReader(respStream)
                ' The body is read to the end and trimmed, so leading or trailing whitespace from
                ' the host never reaches the XML parser.
                response = reader.ReadToEnd.Trim
                reader.Close()
                respStream.Close()
                resp.Close()
            End If

        Catch ex As Exception
            response = String.Format("Error - {0}", ex.ToString)
        Finally
            If Not certificateStream Is Nothing Then
                certificateStream.Close()
                certificateStream = Nothing
            End If

            If Not httpWebRequest Is Nothing Then
                httpWebRequest = Nothing
            End If
        End Try
        Return response

    End Function

    ''' <summary>
    ''' Like the three-argument version, but the subject must also contain "O=" + merchantID. Any
    ''' store error is swallowed and gives Nothing, and Finally closes the store on every path.
    ''' </summary>
    Public Function FindCertificate(ByVal sl As StoreLocation, ByVal sn As StoreName, ByVal certificatename As String, ByVal merchantID As String) As X509Certificate2
        'Establish connection with the selected certificate store

        Dim cStore As X509Store = New X509Store(sn, sl)
        Dim certinfo As String = String.Empty

        Try
            cStore.Open(OpenFlags.[ReadOnly])
            For Each x509 As X509Certificate2 In cStore.Certificates

                certinfo = x509.Subject

                If (certinfo.Contains("CN=" + certificatename) And certinfo.Contains("O=" + merchantID)) Then
                    Return x509
                End If


            Next
        Catch
        Finally
            cStore.Close()

        End Try
        Return Nothing

    End Function

End Class

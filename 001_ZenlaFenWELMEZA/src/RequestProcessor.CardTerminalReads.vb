' Two private request handlers on RequestProcessor drive a card terminal through ElriRia.ElriRia:
' one cancels a card read, the other starts one and passes in the card track data. Both follow the
' same path. They read DeviceID and ConnectionString (kept as HashKey) from the request's
' Parameters dictionary and reject a zero device ID with ResultError -2. They then build processor
' settings from the system config store, where the device-local processing program wins over the
' global one and the cc_-prefixed items supply company, host, port, merchant and provider tokens.
' The program and company are joined into a "PROGRAM/COMPANY" host name for the terminal call,
' whose Boolean result goes into ResultsObject with ResultError 0, while any exception is logged
' and gives ResultError -1.
Imports System.Data.SqlClient
Imports CVPS_Objects = ZenlaFen.CVPS_Objects
Imports CVPS_DAL = ZenlaFen.CVPS_DAL
Imports ElriRia


Partial Public Class RequestProcessor

    ''' <summary>
    ''' Only DeviceID and ConnectionString are taken from the request here; host, port and tokens
    ''' come from configuration alone, unlike CardRead below, where request values can take
    ''' precedence.
    ''' </summary>
    Private Function CancelCardRead(ByVal Request As CVPS_Objects.CVPSRequest) As CVPS_Objects.CVPSResponse

        Dim oResponse As New CVPS_Objects.CVPSResponse
        Dim DeviceID As Integer = 0
        Dim ProcessingProgram As String = String.Empty
        Dim ProcessingCompany = String.Empty
        Dim HostIpAddress As String = String.Empty
        Dim PortNumber As Integer = 0
        Dim SettlementTime As String = String.Empty
        Dim MerchantNumber As String = String.Empty
        Dim ProcessTokens As String = String.Empty
        Dim CertificateLocation As String = String.Empty
        Dim shift4AccessToken As String = String.Empty
        Dim shift4ClientGUID As String = String.Empty
        Dim shift4AuthToken As String = String.Empty
        Dim cashierIDLength As String = ""
        Dim currentUserStore As Boolean = False
        ' Holds the ConnectionString parameter. It is passed to the prefix, terminal and
        ' certificate lookups, while the two processing-program lookups pass an empty string in
        ' that position instead.
        Dim HashKey As String = ""

        Dim CreditCardTransactionDAL = New CVPS_DAL.ParkingHandler.CreditCardTransactionDAL

        Try

            ' PID

            If Request.Parameters.ContainsKey("DeviceID") Then
                ' The dictionary value is converted to Integer on assignment; a value that cannot
                ' be converted throws, and the catch block then answers with ResultError -1.
                DeviceID = Request.Parameters("DeviceID")
            Else

            End If

            If Request.Parameters.ContainsKey("ConnectionString") Then
                HashKey = Request.Parameters("ConnectionString")
            Else

            End If


            ' A missing DeviceID key leaves the value at 0, so an absent key and an explicit 0
            ' both return -2 before any configuration is read.
            If DeviceID = 0 Then
                oResponse.Results = Nothing
                oResponse.MethodProcessed = Request.Method
                oResponse.Message = "No device ID supplied."
                oResponse.ResultError = -2
                Return oResponse
            End If

            Dim _SystemConfigDAL As New CVPS_DAL.SystemHandler.ConfigSystemItemsDAL

            Dim ConfigItemListAll As New List(Of CVPS_Objects.ConfigSystemItem)

            ' Loads every cc_ item in one call, with -1 in the position where the device-specific
            ' lookups below pass DeviceID.
            ConfigItemListAll = _SystemConfigDAL.GetConfigByKeyPrefix("cc_", -1, False, Nothing, HashKey)

            Dim ConfigItemProcessingProgramLocal = _SystemConfigDAL.GetConfigByKey("cc_processing_program_local", "", DeviceID, Nothing, "")
            Dim ConfigItemProcessingProgram = _SystemConfigDAL.GetConfigByKey("cc_processing_program", "", -1, Nothing, "")

            ' The device-local program takes precedence when it exists and is non-empty, for
            ' example a local "shift4emv" becomes "SHIFT4EMV". Otherwise the global value is used;
            ' if the global item is also missing, reading its ConfigValue throws and the request
            ' fails with -1.
            If ConfigItemProcessingProgramLocal IsNot Nothing Then
                ProcessingProgram = ConfigItemProcessingProgramLocal.ConfigValue.ToUpper
            End If

            If String.IsNullOrEmpty(ProcessingProgram) Then
                ProcessingProgram = ConfigItemProcessingProgram.ConfigValue.ToUpper
            End If

            ' If several cc_processing_company items exist, the last one in the list wins. The
            ' value is upper-cased so that HostName is consistent.
            For Each CCConfig As CVPS_Objects.ConfigSystemItem In ConfigItemListAll
                Select Case CCConfig.ConfigKey
                    Case "cc_processing_company"
                        'The Processing company settings shouldn't be LOCAL.
                        ProcessingCompany = CCConfig.ConfigValue.ToUpper
                End Select
            Next

            ' Host and merchant keep the first non-empty value met. The port keeps the first
            ' numeric value, but any later empty or non-numeric cc_port_number item resets it to
            ' 0, for example "9000" followed by "" ends as 0. Shift4 tokens are only taken when
            ' the program is SHIFT4EMV.
            For Each CCConfig As CVPS_Objects.ConfigSystemItem In ConfigItemListAll
                Select Case CCConfig.ConfigKey
                    Case "cc_host_ip_address"
                        If HostIpAddress = String.Empty Then
                            HostIpAddress = CCConfig.ConfigValue
                        End If
                    Case "cc_port_number"
                        If Not String.IsNullOrEmpty(CCConfig.ConfigValue) AndAlso IsNumeric(CCConfig.ConfigValue) Then
                            If PortNumber = 0 Then
                                PortNumber = CInt(CCConfig.ConfigValue)
                            End If
                        Else
                            PortNumber = 0
                        End If
                    Case "cc_merchant_number"
                        If MerchantNumber = String.Empty Then
                            MerchantNumber = CCConfig.ConfigValue
                        End If
                    Case "cc_shift4AccessToken"
                        If ProcessingProgram = "SHIFT4EMV" Then
                            shift4AccessToken = CCConfig.ConfigValue
                        End If
                    Case "cc_shift4ClientGUID"
                        If ProcessingProgram = "SHIFT4EMV" Then
                            shift4ClientGUID = CCConfig.ConfigValue
                        End If

                    Case "cc_shift4AuthToken"
                        If ProcessingProgram = "SHIFT4EMV" Then
                            shift4AuthToken = CCConfig.ConfigValue
                        End If
                    Case "cc_usetokenization"
                        ' ProcessTokens is a String, so the Boolean comparison is stored as the
                        ' text "True" or "False".
                        ProcessTokens = (CCConfig.ConfigValue.ToUpper = "TRUE")
                End Select

            Next
            ' For example, program SHIFT4EMV with company ACME gives "SHIFT4EMV/ACME"; an empty
            ' company gives "SHIFT4EMV/".
            Dim HostName As String = ProcessingProgram & "/" & ProcessingCompany

            ' For Elavon, the device's terminal address replaces the configured host. The port
            ' becomes the terminal port, or 0 when that item is missing or non-numeric, even if
            ' cc_port_number supplied a value.
            If ProcessingProgram = "ELAVONEMV" Then

                Dim ConfigItemTerminalIpAddress = _SystemConfigDAL.GetConfigByKey("cc_terminal_ipaddress", "", DeviceID, Nothing, HashKey)
                If ConfigItemTerminalIpAddress IsNot Nothing Then
                    HostIpAddress = ConfigItemTerminalIpAddress.ConfigValue
                End If
                Dim ConfigItemTerminalPort = _SystemConfigDAL.GetConfigByKey("cc_terminal_port", "", DeviceID, Nothing, HashKey)
                If ConfigItemTerminalPort IsNot Nothing AndAlso Not String.IsNullOrEmpty(ConfigItemTerminalPort.ConfigValue) AndAlso IsNumeric(ConfigItemTerminalPort.ConfigValue) Then
                    PortNumber = CInt(ConfigItemTerminalPort.ConfigValue)
                Else
                    PortNumber = 0
                    'Not specified. 
                End If
            End If

            ' Only the text TRUE in any letter case sets this flag; a missing item leaves it
            ' False.
            Dim ConfigItemUseCurrentUserCertStore = _SystemConfigDAL.GetConfigByKey("cc_certificatelocation_usecurrentuser", "False", DeviceID, Nothing, HashKey)
            If ConfigItemUseCurrentUserCertStore IsNot Nothing Then
                currentUserStore = ConfigItemUseCurrentUserCertStore.ConfigValue.ToUpper.Equals("TRUE")
            End If

            Dim _CreditCardProcessorHandler As New ElriRia.ElriRia
            Dim message As String = ""
            Dim status As String = String.Empty
            Dim merchantID As String = ""
            Dim authCode As String = ""

            Dim cancelResponse As Boolean
            ' Of the token values, only shift4AccessToken is passed, and the two
            ' certificate-related arguments are sent as empty strings.
            cancelResponse = _CreditCardProcessorHandler.Cancel(HostName, HostIpAddress, PortNumber, String.Empty, String.Empty, DeviceID, message, status, merchantID, authCode, shift4AccessToken)
            oResponse.ResultsObject = cancelResponse
            ' The message from the handler is only copied to the response when the cancel call
            ' reports False.
            If Not cancelResponse Then
                oResponse.Message = message
            End If
            oResponse.MethodProcessed = Request.Method
            ' ResultError stays 0 even when the cancel call returned False, so callers must check
            ' ResultsObject to tell success from failure.
            oResponse.ResultError = 0


        Catch ex As Exception
            ' Every failure reaches here, including null config items and bad parameter
            ' conversions, and each one is reported to the caller only as -1 with a fixed message.
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", "CancelCreditCard"), ex)
            oResponse.Results = Nothing
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = "An error ocurred on method {CancelCreditCard}, RatesProcessor."
            oResponse.ResultError = -1
        End Try

        Return oResponse

    End Function

    ''' <summary>
    ''' Request parameters for merchant, IP address and port are read before configuration. Because
    ''' the config loop only fills empty host, merchant and zero port values, values supplied by the
    ''' request take precedence.
    ''' </summary>
    Private Function CardRead(ByVal Request As CVPS_Objects.CVPSRequest) As CVPS_Objects.CVPSResponse

        Dim oResponse As New CVPS_Objects.CVPSResponse
        Dim Track1 As String = String.Empty
        Dim Track2 As String = String.Empty
        Dim Track3 As String = String.Empty
        Dim DeviceID As Integer = 0
        Dim AUI As CVPS_Objects.AuthenticatedUserInformation = Nothing
        Dim HostName As String = String.Empty
        Dim ProcessingProgram As String = String.Empty
        Dim ProcessingCompany = String.Empty
        Dim HostIpAddress As String = String.Empty
        Dim PortNumber As Integer = 0
        Dim SettlementTime As String = String.Empty
        Dim MerchantNumber As String = String.Empty
        Dim CertificateLocation As String = String.Empty
        Dim shift4AccessToken As String = String.Empty
        Dim shift4ClientGUID As String = String.Empty
        Dim shift4AuthToken As String = String.Empty
        Dim elavonTerminalId As String = String.Empty
        Dim elavonLocationCode As String = String.Empty
        Dim elavonChainCode As String = String.Empty
        Dim cashierID As String = String.Empty
        Dim errorMessage As String = String.Empty
        Dim cashierIDLength As String = ""
        Dim currentUserStore As Boolean = False
        Dim HashKey As String = ""

        Dim CreditCardTransactionDAL = New CVPS_DAL.ParkingHandler.CreditCardTransactionDAL

        Try

            ' HashKey is read first so that it is already set before any config lookup that passes
            ' it.
            If Request.Parameters.ContainsKey("ConnectionString") Then
                HashKey = Request.Parameters("ConnectionString")
            End If

            ' PID
            If Request.Parameters.ContainsKey("Track1") Then
                ' Missing track keys leave empty strings, which are passed through to the terminal
                ' call unchanged.
                Track1 = Request.Parameters("Track1")
            Else

            End If

            ' PID
            If Request.Parameters.ContainsKey("Track2") Then
                Track2 = Request.Parameters("Track2")

            Else

            End If

            ' PID
            If Request.Parameters.ContainsKey("Track3") Then
                Track3 = Request.Parameters("Track3")
            Else

            End If
            ' PID
            If Request.Parameters.ContainsKey("DeviceID") Then
                DeviceID = Request.Parameters("DeviceID")
            Else

            End If

            If Request.Parameters.ContainsKey("AUI") Then
                ' AUI is needed later to build the cashier ID; if this key is absent, AUI stays
                ' Nothing and the cashier step throws, which ends in ResultError -1.
                AUI = Request.Parameters("AUI")
            Else

            End If

            If Request.Parameters.ContainsKey("MerchantID") Then
                ' A merchant number supplied here stops cc_merchant_number from replacing it in
                ' the loop below.
                MerchantNumber = Request.Parameters("MerchantID")
            Else

            End If

            Dim CreditCardPortNumber As String

            If Request.Parameters.ContainsKey("CreditCardIPAddress") Then
                HostIpAddress = Request.Parameters("CreditCardIPAddress")
            Else

            End If

            ' A non-numeric port leaves 0, so configuration can fill it. Note that an empty or
            ' non-numeric cc_port_number item still resets even a request-supplied port to 0.
            If Request.Parameters.ContainsKey("CreditCardPortNumber") Then
                CreditCardPortNumber = Request.Parameters("CreditCardPortNumber")
                If IsNumeric(CreditCardPortNumber) Then
                    PortNumber = CInt(CreditCardPortNumber)
                End If
            Else

            End If

            ' The device check runs after all parameters are read, so a bad conversion of an
            ' earlier parameter surfaces as -1 rather than -2.
            If DeviceID = 0 Then
                oResponse.Results = Nothing
                oResponse.MethodProcessed = Request.Method
                oResponse.Message = "No device ID supplied."
                oResponse.ResultError = -2
                Return oResponse
            End If

            Dim _SystemConfigDAL As New CVPS_DAL.SystemHandler.ConfigSystemItemsDAL

            Dim ConfigItemListAll As New List(Of CVPS_Objects.ConfigSystemItem)

            ConfigItemListAll = _SystemConfigDAL.GetConfigByKeyPrefix("cc_", -1, False, Nothing, HashKey)

            Dim ConfigItemProcessingProgramLocal = _SystemConfigDAL.GetConfigByKey("cc_processing_program_local", "", DeviceID, Nothing, "")
            Dim ConfigItemProcessingProgram = _SystemConfigDAL.GetConfigByKey("cc_processing_program", "", -1, Nothing, "")

            If ConfigItemProcessingProgramLocal IsNot Nothing Then
                ProcessingProgram = ConfigItemProcessingProgramLocal.ConfigValue.ToUpper
            End If

            If String.IsNullOrEmpty(ProcessingProgram) Then
                ProcessingProgram = ConfigItemProcessingProgram.ConfigValue.ToUpper
            End If

            For Each CCConfig As CVPS_Objects.ConfigSystemItem In ConfigItemListAll
                Select Case CCConfig.ConfigKey
                    Case "cc_processing_company"
                        'The Processing company settings shouldn't be LOCAL.
                        ProcessingCompany = CCConfig.ConfigValue.ToUpper
                End Select
            Next

            ' Same precedence rules as in CancelCardRead. In addition, the three Elavon values are
            ' taken only when the program is ELAVONEMV, and the last matching item wins.
            For Each CCConfig As CVPS_Objects.ConfigSystemItem In ConfigItemListAll
                Select Case CCConfig.ConfigKey
                    Case "cc_host_ip_address"
                        If HostIpAddress = String.Empty Then
                            HostIpAddress = CCConfig.ConfigValue
                        End If
                    Case "cc_port_number"
                        If Not String.IsNullOrEmpty(CCConfig.ConfigValue) AndAlso IsNumeric(CCConfig.ConfigValue) Then
                            If PortNumber = 0 Then
                                PortNumber = CInt(CCConfig.ConfigValue)
                            End If
                        Else
                            PortNumber = 0
                        End If
                    Case "cc_merchant_number"
                        If MerchantNumber = String.Empty Then
                            MerchantNumber = CCConfig.ConfigValue
                        End If
                    Case "cc_shift4AccessToken"
                        If ProcessingProgram = "SHIFT4EMV" Then
                            shift4AccessToken = CCConfig.ConfigValue
                        End If
                    Case "cc_shift4ClientGUID"
                        If ProcessingProgram = "SHIFT4EMV" Then
                            shift4ClientGUID = CCConfig.ConfigValue
                        End If
                    Case "cc_shift4AuthToken"
                        If ProcessingProgram = "SHIFT4EMV" Then
                            shift4AuthToken = CCConfig.ConfigValue
                        End If
                    'Also different configs are required for Elavon
                    Case "cc_elavon_terminal_id"
                        If ProcessingProgram = "ELAVONEMV" Then
                            elavonTerminalId = CCConfig.ConfigValue
                        End If
                    Case "cc_elavon_location_code"
                        If ProcessingProgram = "ELAVONEMV" Then
                            elavonLocationCode = CCConfig.ConfigValue
                        End If
                    Case "cc_elavon_chain_code"
                        If ProcessingProgram = "ELAVONEMV" Then
                            elavonChainCode = CCConfig.ConfigValue
                        End If
                End Select

            Next
            HostName = ProcessingProgram & "/" & ProcessingCompany

            ' For SHIFT4EMV and UNIVERSAL, the device's local terminal number is placed in
            ' elavonTerminalId, so the same argument of the terminal call carries the terminal
            ' number for these programs.
            If ProcessingProgram = "SHIFT4EMV" Or ProcessingProgram = "UNIVERSAL" Then
                Dim ConfigItemTerminalNumber = _SystemConfigDAL.GetConfigByKey("cc_terminal_number_local", "", DeviceID, Nothing, HashKey)
                If ConfigItemTerminalNumber IsNot Nothing Then
                    elavonTerminalId = ConfigItemTerminalNumber.ConfigValue
                End If
            End If

            ' Elavon reads the terminal address from device config and overrides any IP address or
            ' port supplied in the request; the port falls back to 0 when the item is missing or
            ' non-numeric.
            If ProcessingProgram = "ELAVONEMV" Then
                Dim ConfigItemTerminalIpAddress = _SystemConfigDAL.GetConfigByKey("cc_terminal_ipaddress", "", DeviceID, Nothing, HashKey)
                If ConfigItemTerminalIpAddress IsNot Nothing Then
                    HostIpAddress = ConfigItemTerminalIpAddress.ConfigValue
                End If
                Dim ConfigItemTerminalPort = _SystemConfigDAL.GetConfigByKey("cc_terminal_port", "", DeviceID, Nothing, HashKey)
                If ConfigItemTerminalPort IsNot Nothing AndAlso Not String.IsNullOrEmpty(ConfigItemTerminalPort.ConfigValue) AndAlso IsNumeric(ConfigItemTerminalPort.ConfigValue) Then
                    PortNumber = CInt(ConfigItemTerminalPort.ConfigValue)
                Else
                    PortNumber = 0
                    'Not specified. 
                End If
            End If

            Dim ConfigItemUseCurrentUserCertStore = _SystemConfigDAL.GetConfigByKey("cc_certificatelocation_usecurrentuser", "False", DeviceID, Nothing, HashKey)
            If ConfigItemUseCurrentUserCertStore IsNot Nothing Then
                currentUserStore = ConfigItemUseCurrentUserCertStore.ConfigValue.ToUpper.Equals("TRUE")
            End If

            ' Keeps the last five characters of the user ID and left-pads with zeros to five, for
            ' example "1234567" gives "34567" and "42" gives "00042".
            cashierID = Right(AUI.UserID, 5).PadLeft(5, "0"c)

            Dim _CreditCardProcessorHandler As New ElriRia.ElriRia

            ' cashierIDLength is still the empty string here. errorMessage is copied to the
            ' response only when the call returns False.
            Dim transactionResponse As Boolean = _CreditCardProcessorHandler.CardRead(HostName, HostIpAddress, PortNumber, String.Empty, String.Empty, DeviceID, elavonTerminalId, cashierID, elavonLocationCode, elavonChainCode, errorMessage, cashierIDLength, Track1, Track2, Track3, shift4AccessToken)
            If transactionResponse = True Then

                oResponse.ResultsObject = True

            Else
                oResponse.ResultsObject = False
                oResponse.Message = errorMessage
            End If

            oResponse.MethodProcessed = Request.Method
            ' As in CancelCardRead, ResultError 0 only means no exception occurred; the outcome of
            ' the read is in ResultsObject.
            oResponse.ResultError = 0

        Catch ex As Exception

            ' Failures such as a missing AUI, a null global program item or a bad DeviceID
            ' conversion all end here with -1 and a fixed message.
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", "CardRead"), ex)
            oResponse.Results = Nothing
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = "An error ocurred on method {CardRead}, RatesProcessor."
            oResponse.ResultError = -1


        End Try

        Return oResponse

    End Function

End Class

' Voids one stored credit card transaction, found by its transaction number, through an external
' card processor. The function reads the request parameters and checks for user information, a
' transaction number and a device ID. It then loads the stored transaction and the "cc_"
' configuration items, and uses them to pick a processing path and that path's settings. Only a
' transaction with status "A" is sent to the ElriRia Void call; on success the record is saved
' with status "V". Missing input returns ResultError -2, and an exception returns ResultError -1.
#Region " Imports "
Imports ZenlaFen
Imports ZenlaFen.CVPS_DAL
Imports ZenlaFen.CVPS_Objects
Imports ZenlaFen.CommonUtilities
Imports CommonUtilities
Imports System.Configuration
Imports System.Security.Cryptography.X509Certificates
Imports System.Web
Imports System.Web.Services
Imports System.Web.Mail
Imports System.Net.Json
Imports System.Xml.Serialization
Imports EvvoTia

#End Region
Partial Public Class RequestProcessor

#Region "Class Log"
#End Region

#Region " Local Methods "
    ''' <summary>
    ''' ResultsObject is True when the void succeeds, when no record matches, or when the record's
    ''' status is not "A". It is False only when Void returns False. The early validation returns
    ''' set no ResultsObject.
    ''' </summary>
    Private Function VoidTransactionByTransactionNumber(ByVal Request As CVPSRequest) As CVPSResponse
        Dim response As New CVPSResponse
        Dim valetDal As New CVPS_DAL.ValetHandler.RequestsDAL

        Dim tic As String = String.Empty
        Dim DeviceID As Integer = 0
        Dim AUI As AuthenticatedUserInformation = Nothing
        Dim startDate As Date = Nothing
        Dim endDate As String = String.Empty
        ' Starts as True so that the skip cases report success. It is combined with voidResult
        ' only when a void is actually attempted.
        Dim transactionResult As Boolean = True
        Dim processingPath As String = String.Empty
        Dim processingCompany As String = String.Empty
        Dim proxyAddress As String = String.Empty
        Dim proxyPort As Integer = 0
        Dim merchantNumber As String = String.Empty
        Dim resultMacKey As String = String.Empty
        Dim transactionID As String = String.Empty
        Dim resultRoutingData As String = String.Empty
        Dim sixCardValidationCode As String = String.Empty
        Dim tran As String = String.Empty
        Dim mid As String = String.Empty
        Dim resultStatus As String = String.Empty
        Dim resultTranDateTime As String = String.Empty
        Dim resultMessage As String = String.Empty
        Dim resultApprovalMessage As String = String.Empty
        Dim resultOtherInfo1 As String = String.Empty
        Dim resultOtherInfo2 As String = String.Empty
        Dim terminalId As String = String.Empty
        Dim locationCode As String = String.Empty
        Dim chainCode As String = String.Empty
        Dim merchantLinkCertificateName As String = String.Empty
        Dim voidResult As Boolean
        ' Stays False unless the IsTestTransaction parameter is present and reads "TRUE".
        Dim IsTestTransaction As Boolean
        ' Defaults to the machine certificate store; the device setting read later can switch it
        ' to "CurrentUser".
        Dim CertificateStoreLocation As String = "LocalMachine"

        Try
            ' Every parameter is optional at this point. An absent key keeps its default, and the
            ' checks below turn those defaults into -2 responses.
            If Request.Parameters.ContainsKey("TransactionNumber") Then
                tic = CStr(Request.Parameters("TransactionNumber"))
            End If

            If Request.Parameters.ContainsKey("DeviceID") Then
                ' CInt throws on a value it cannot convert, and the outer Catch then reports -1.
                DeviceID = CInt(Request.Parameters("DeviceID"))
            End If

            If Request.Parameters.ContainsKey("AUI") Then
                AUI = DirectCast(Request.Parameters("AUI"), AuthenticatedUserInformation)
            End If

            ' A MerchantID sent with the request wins over the cc_merchant_number configuration
            ' item, which is used only while this value is still empty.
            If (Request.Parameters.ContainsKey("MerchantID")) Then
                merchantNumber = CStr(Request.Parameters("MerchantID"))
            End If

            If Request.Parameters.ContainsKey("IsTestTransaction") Then
                ' Upper-casing makes "true" and "True" both count. Any other text gives False.
                If Request.Parameters("IsTestTransaction").ToString.ToUpper = "TRUE" Then
                    IsTestTransaction = True
                Else
                    IsTestTransaction = False
                End If
            End If

            ' The checks run in the order user, transaction number, device ID, and the first one
            ' that fails returns. A DeviceID of 0 counts as not supplied.
            If (AUI Is Nothing) Then
                response.Results = Nothing
                response.MethodProcessed = Request.Method
                response.Message = "No user information supplied."
                response.ResultError = -2
                Return response
            End If

            If tic = String.Empty Then
                response.Results = Nothing
                response.MethodProcessed = Request.Method
                response.Message = "No transaction number supplied."
                response.ResultError = -2
                Return response
            End If

            If DeviceID = 0 Then
                response.Results = Nothing
                response.MethodProcessed = Request.Method
                response.Message = "No device ID supplied."
                response.ResultError = -2
                Return response
            End If

            Dim creditCardTransactionDAL As New ParkingHandler.CreditCardTransactionDAL
            Dim creditCardTransaction As CreditCardTransaction = Nothing
            ' When no record matches, the processor is never contacted and the response still
            ' reports True.
            creditCardTransaction = _
                creditCardTransactionDAL.RetrieveCreditCardTransactionByTransactionNumber(tic)

            If Not (creditCardTransaction Is Nothing) Then
                Dim configDAL As New SystemHandler.ConfigSystemItemsDAL
                Dim configItems As New List(Of ConfigSystemItem)
                Dim configItem As ConfigSystemItem
                ' Loads every "cc_" item with device argument -1; the loop below reads these
                ' items.
                configItems = configDAL.GetConfigByKeyPrefix("cc_", -1, False, Nothing, "")
                Dim ccProcessingProgramLocal As ConfigSystemItem = _
                    configDAL.GetConfigByKey("cc_processing_program_local", "", DeviceID, Nothing, "")
                Dim ccProcessingProgramGlobal As ConfigSystemItem = _
                    configDAL.GetConfigByKey("cc_processing_program", "", -1, Nothing, "")

                ' A device-specific processing program takes precedence. The global item is used
                ' when the local item is missing or its value is empty.
                If Not (ccProcessingProgramLocal Is Nothing) Then
                    processingPath = ccProcessingProgramLocal.ConfigValue
                End If

                If String.IsNullOrEmpty(processingPath) Then
                    processingPath = ccProcessingProgramGlobal.ConfigValue
                End If

                ' Several cases keep a value only when processingPath matches, so the path must be
                ' resolved before this loop. For example, under "Elavon" the terminal ID, location
                ' code and chain code are kept, while the Six Card and Merchant Link values stay
                ' empty.
                For Each configItem In configItems
                    Select Case configItem.ConfigKey
                        Case "cc_processing_company"
                            processingCompany = configItem.ConfigValue
                        Case "cc_host_ip_address"
                            proxyAddress = configItem.ConfigValue
                        Case "cc_port_number"
                            ' An empty or non-numeric port becomes 0 instead of raising a
                            ' conversion error.
                            If Not String.IsNullOrEmpty(configItem.ConfigValue) AndAlso
                                    IsNumeric(configItem.ConfigValue) Then
                                proxyPort = CInt(configItem.ConfigValue)
                            Else
                                proxyPort = 0
                            End If
                        Case "cc_merchant_number"
                            If merchantNumber = String.Empty Then
                                merchantNumber = configItem.ConfigValue
                            End If
                        Case "cc_sixcard_validationcode"
                            If processingPath = "Six Card" Then
                                sixCardValidationCode = configItem.ConfigValue
                            End If
                        Case "cc_merchantlink_certificatename"
                            If processingPath = "Merchant Link" Then
                                merchantLinkCertificateName = configItem.ConfigValue
                            End If
                        Case "cc_elavon_terminal_id"
                            If processingPath = "Elavon" Then
                                terminalId = configItem.ConfigValue
                            End If
                        Case "cc_elavon_location_code"
                            If processingPath = "Elavon" Then
                                locationCode = configItem.ConfigValue
                            End If
                        Case "cc_elavon_chain_code"
                            If processingPath = "Elavon" Then
                                chainCode = configItem.ConfigValue
                            End If
                    End Select
                Next

                ' Get the certificate location setting from the device, global, or default value if no setting is returned 
                Dim ccCertificateLocation As ConfigSystemItem = _
                    configDAL.GetConfigByKey("cc_certificatelocation_usecurrentuser", "False", DeviceID, Nothing, "")
                ' Only a value equal to "TRUE", ignoring case, selects the CurrentUser store. A
                ' missing item or any other value leaves LocalMachine.
                If Not ccCertificateLocation Is Nothing AndAlso ccCertificateLocation.ConfigValue.ToUpper.Equals("TRUE") Then
                    CertificateStoreLocation = "CurrentUser"
                End If

                ' Builds the path-specific identifiers. With Shift4 and UserID 1234567,
                ' transactionID is "34567". With Elavon, ParkingTransID 123 gives "00000123" and
                ' 1234567890 gives "34567890". A path not listed here leaves transactionID, mid
                ' and tran empty.
                Select Case processingPath
                    Case "Shift4"
                        transactionID = Right(CStr(AUI.UserID), 5)
                        tran = creditCardTransaction.TransactionNumber
                    Case "PC Charge"
                        Dim PCCuser As ConfigSystemItem =
                        configDAL.GetConfigByKey("cc_PCCuser", "", DeviceID, Nothing, "")
                        ' PC Charge needs a device-level cc_PCCuser item. Without it the method
                        ' returns -2 before any void is attempted.
                        If PCCuser Is Nothing Then
                            response.Results = Nothing
                            response.MethodProcessed = Request.Method
                            response.Message = "No user ID for device."
                            response.ResultError = -2
                            Return response
                        Else
                            transactionID = PCCuser.ConfigValue
                            tran = creditCardTransaction.TransactionNumber
                        End If
                    Case "Merchant Link"
                        ' Merchant Link uses the last four characters of the stored card token as
                        ' mid.
                        mid = Right(creditCardTransaction.CardToken, 4)
                        tran = creditCardTransaction.TransactionNumber
                    Case "Elavon"
                        transactionID = Right(CStr(AUI.UserID), 5)
                        mid = creditCardTransaction.CardToken
                        tran = Right(creditCardTransaction.ParkingTransID.ToString(), 8).PadLeft(8, "0"c)
                End Select

                ' Joins path and company with a slash; for example, "Shift4" and "ABC" give
                ' "Shift4/ABC".
                resultMacKey = processingPath & "/" & processingCompany

                ' Transactions in any other status are left untouched, and transactionResult stays
                ' True.
                If creditCardTransaction.StatusCode = "A" Then

                    Dim cvps As ElriRia.ElriRia = New ElriRia.ElriRia
                    ' The arguments are positional, so their order must match Void's parameter
                    ' list. The card token, amount, expiration date and ticket number come from
                    ' the stored record.
                    voidResult =
                        cvps.Void _
                        (resultMacKey,
                        transactionID,
                        proxyAddress,
                        proxyPort,
                        merchantNumber,
                        resultRoutingData,
                        sixCardValidationCode,
                        mid,
                        creditCardTransaction.TicketNumber,
                        tran,
                        resultStatus,
                        resultTranDateTime,
                        resultMessage,
                        resultApprovalMessage,
                        creditCardTransaction.CardToken,
                        creditCardTransaction.Amount,
                        creditCardTransaction.ExpirationDate,
                        terminalId,
                        locationCode,
                        chainCode,
                        merchantLinkCertificateName,
                        IsTestTransaction,
                        "",
                        "",
                        CertificateStoreLocation)

                    If voidResult Then
                        'have to update set the status to Void on creditCardTransaction and save to db
                        creditCardTransaction.StatusCode = "V"
                        ' The record is marked "V" and its BatchDateTime set to the current local
                        ' time, then it is saved in Update mode under the requesting user.
                        creditCardTransaction.BatchDateTime = Now()
                        creditCardTransactionDAL.AddUpdateOrDeleteCreditCardTransaction(creditCardTransaction, Utils.DatabaseTransactionModes.Update, AUI, Nothing, "")
                    Else
                        ' On failure the stored record is not changed. The processor's message and
                        ' status are appended, for example "Declined - 05".
                        response.Message += resultMessage & " - " & resultStatus
                    End If

                    ' With a single transaction this equals voidResult, since transactionResult is
                    ' still True here.
                    transactionResult = transactionResult And voidResult
                End If

            Else
                ' No matching record is treated as nothing to void, and the response reports
                ' success.
                transactionResult = True
            End If

            response.ResultsObject = transactionResult
            response.MethodProcessed = Request.Method
            ' ResultError is 0 even when the void failed, so callers must read ResultsObject and
            ' Message to detect a rejected void.
            response.ResultError = 0
        Catch ex As Exception
            ' The exception is logged and its full text is placed in Message, with ResultError -1
            ' and no ResultsObject.
            _log.Error(String.Format("An error ocurred on method {0}, RequestProcessor.", "VoidTransactionByTicketNumber"), ex)
            response.Results = Nothing
            response.MethodProcessed = Request.Method
            response.Message = String.Format("An error ocurred on method {0}, RequestProcessor. {1}", "VoidTransactionByTicketNumber", ex)
            response.ResultError = -1
        End Try

        Return response
    End Function

#End Region

End Class

' Gets a card token for a device's payment request by checking the request parameters, resolving
' the device's credit processing program and its settings from cc_ configuration keys, and calling
' the ElriRia processor. For Shift4 programs, auth and access tokens are taken in turn from system
' configuration, from the hotel of the device's location, and from the guest type, with later
' sources overriding earlier ones. When no access token is stored, a new one is requested and
' written back. Six Card merchant number and validation code can likewise come from the guest
' type. The outcome goes back in a CVPSResponse: ResultError 0 on success, -1 on processing
' failure and -2 on missing input.
Imports ZenlaFen.CVPS_DAL
Imports ZenlaFen.CVPS_Objects
Imports CommonUtilities
Imports CommonUtilities.SerializationHelper

Partial Public Class RequestProcessor

#Region "CVPS Credit"


    ''' <summary>
    ''' Returns the token string in the response on success. The request must carry a non-zero
    ''' DeviceID, a non-empty CreditCard and a numeric non-zero GuestTypeID. AUI is also needed for
    ''' every program that reads its UserID or Username; without it the dereference throws and the
    ''' outer handler returns -1.
    ''' </summary>
    Private Function RetrieveMetaToken(Request As CVPSRequest) As CVPSResponse
        Dim Response As New CVPSResponse
        Dim intDeviceID As Integer = 0
        Dim strProcessingProgramLocal As String = String.Empty
        Dim strCreditCard As String = String.Empty
        Dim aui As AuthenticatedUserInformation = Nothing
        Dim strCert As String = String.Empty

        Dim strProcessingProgram As String = String.Empty
        Dim strProcessingCompany As String = String.Empty
        Dim strHostIPAddress As String = String.Empty
        Dim iPortNumber As Integer = 0
        Dim strMerchantNumber As String = String.Empty
        Dim strEmployeeID As String = String.Empty
        ' Card-present code starts as "Y", may become "K" for kiosk requests, and gets
        ' program-specific suffixes below.
        Dim strCardPresent As String = "Y"
        Dim strTerminalID As String = String.Empty
        Dim strToken As String = String.Empty
        Dim strshift4ZIPCode As String = String.Empty
        Dim strDeviceDateTime As String = String.Empty
        Dim strResponseCode As String = String.Empty
        Dim strErrorMessage As String = String.Empty
        Dim strTransactionID As String = String.Empty
        Dim strMetaToken As String = String.Empty
        Dim strElavonTerminalID As String = String.Empty
        Dim strElavonLocationCode As String = String.Empty
        Dim strElavonChainCode As String = String.Empty
        Dim blnIsTestTransaction As Boolean = False
        Dim configKEAT As ConfigSystemItem = Nothing
        Dim keat As String = ""
        Dim clientGUID As String = ""
        Dim keau As String = ""
        Dim blnAccessTokenSuccess As Boolean = False
        Dim blnSuccess As Boolean = False
        ' Default Shift4 device type, appended to the card-present code for Shift4P2PE unless the
        ' request overrides it.
        Dim shift4DeviceType As String = "1"
        ' Certificate store location passed to the processor; switched to "CurrentUser" only by
        ' the device configuration flag below.
        Dim certLocation As String = "LocalMachine"
        Dim iGuestTypeID As Integer = 0

        Try
            If (Request.Parameters.ContainsKey("DeviceID")) Then
                intDeviceID = CType(Request.Parameters("DeviceID"), Integer)
            End If
            If (Request.Parameters.ContainsKey("CreditCard")) Then
                strCreditCard = CType(Request.Parameters("CreditCard"), String)
            End If
            If (Request.Parameters.ContainsKey("Shift4DeviceType")) Then
                shift4DeviceType = CType(Request.Parameters("Shift4DeviceType"), String)
            End If
            If (Request.Parameters.ContainsKey("IsTestTransaction")) Then
                ' Compared after ToUpper, so "true", "True" and "TRUE" all turn on test mode; any
                ' other value leaves it off.
                If (Request.Parameters("IsTestTransaction").ToString.ToUpper = "TRUE") Then
                    blnIsTestTransaction = True
                Else
                    blnIsTestTransaction = False
                End If
            End If
            If Request.Parameters.ContainsKey("AUI") Then
                aui = CType(Request.Parameters("AUI"), AuthenticatedUserInformation)
            End If

            If (Request.Parameters.ContainsKey("GuestTypeID")) Then
                Dim strGuestType As String = CType(Request.Parameters("GuestTypeID"), String)
                ' A non-numeric GuestTypeID leaves iGuestTypeID at 0, so the request is rejected
                ' below as if no guest type were given.
                If (IsNumeric(strGuestType)) Then
                    iGuestTypeID = CType(strGuestType, Integer)
                End If
            End If
            ' Checks run in this order and stop at the first failure, each returning ResultError
            ' -2 with a message naming the missing value.
            If (intDeviceID = 0) Then
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "No device ID supplied."
                Response.ResultError = -2
                Return Response
            ElseIf (String.IsNullOrEmpty(strCreditCard)) Then
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "No credit card supplied."
                Response.ResultError = -2
                Return Response
            ElseIf (iGuestTypeID = 0) Then
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "No guest type ID supplied."
                Response.ResultError = -2
                Return Response
            End If
            ' Object.Equals is used here, so this matches only when the stored value equals the
            ' exact string "True". A Boolean True or a lowercase "true" leaves the code as "Y".
            If (Request.Parameters.ContainsKey("KioskTransaction") AndAlso Request.Parameters("KioskTransaction").Equals("True")) Then
                strCardPresent = "K"
            End If
            Dim systemDAL As New SystemHandler.ConfigSystemItemsDAL
            Dim configList As New List(Of ConfigSystemItem)
            configList = systemDAL.GetConfigByKeyPrefix("cc_")
            ' A device-specific program setting takes precedence; the global cc_processing_program
            ' value is used only when the device value is missing or empty.
            Dim configProcessingProgramLocal As ConfigSystemItem = systemDAL.GetConfigByKey("cc_processing_program_local", , intDeviceID)
            Dim configProcessingProgram As ConfigSystemItem = systemDAL.GetConfigByKey("cc_processing_program")
            If (Not configProcessingProgramLocal Is Nothing) Then
                strProcessingProgram = configProcessingProgramLocal.ConfigValue
            End If
            If (String.IsNullOrEmpty(strProcessingProgram)) Then
                strProcessingProgram = configProcessingProgram.ConfigValue
            End If
            ' All cc_-prefixed settings are loaded once and scanned here rather than queried key
            ' by key.
            For Each item As ConfigSystemItem In configList
                Select Case item.ConfigKey
                    Case "cc_processing_company"
                        strProcessingCompany = item.ConfigValue
                End Select
            Next
            ' Runs after strProcessingProgram is settled, because several keys are kept only for
            ' the matching program. For example, Shift4 tokens are ignored when the program is
            ' Elavon.
            For Each item As ConfigSystemItem In configList
                Select Case item.ConfigKey
                    Case "cc_host_ip_address"
                        strHostIPAddress = item.ConfigValue
                    Case "cc_port_number"
                        ' A missing or non-numeric port becomes 0 rather than failing the request.
                        If Not String.IsNullOrEmpty(item.ConfigValue) AndAlso IsNumeric(item.ConfigValue) Then
                            iPortNumber = CType(item.ConfigValue, Integer)
                        Else
                            iPortNumber = 0
                        End If
                    Case "cc_merchant_number"
                        ' Only the first cc_merchant_number entry in the list is kept if the key
                        ' appears more than once.
                        If strMerchantNumber = String.Empty Then
                            strMerchantNumber = item.ConfigValue
                        End If
                    Case "cc_sixcard_validationcode"
                        If strProcessingProgram = "Six Card" Then
                            strToken = item.ConfigValue
                        End If
                    Case "cc_shift4ZIPCode"
                        If strProcessingProgram = "Shift4" Or strProcessingProgram = "Shift4P2PE" Or strProcessingProgram = "Shift4EMV" Then
                            strshift4ZIPCode = item.ConfigValue
                        End If
                    Case "cc_shift4AccessToken"
                        If strProcessingProgram = "Shift4P2PE" Or strProcessingProgram = "Shift4EMV" Then
                            ' The config item itself is kept so a newly fetched access token can
                            ' be written back to it later.
                            keat = item.ConfigValue
                            configKEAT = item
                        End If
                    Case "cc_shift4ClientGUID"
                        If strProcessingProgram = "Shift4P2PE" Or strProcessingProgram = "Shift4EMV" Then
                            clientGUID = item.ConfigValue
                        End If
                    Case "cc_shift4AuthToken"
                        If strProcessingProgram = "Shift4P2PE" Or strProcessingProgram = "Shift4EMV" Then
                            keau = item.ConfigValue
                        End If
                    Case "cc_merchantlink_certificatename"
                        If strProcessingProgram = "Merchant Link" Then
                            Dim strMerchantLinkCertificateName As String = item.ConfigValue
                        End If
                    Case "cc_elavon_terminal_id"
                        If strProcessingProgram = "Elavon" Then
                            strElavonTerminalID = item.ConfigValue
                        End If
                    Case "cc_elavon_location_code"
                        If strProcessingProgram = "Elavon" Then
                            strElavonLocationCode = item.ConfigValue
                        End If
                    Case "cc_elavon_chain_code"
                        If strProcessingProgram = "Elavon" Then
                            strElavonChainCode = item.ConfigValue
                        End If
                End Select
            Next
            ' Certificate name is the program and company joined by a slash, e.g. "Shift4P2PE/"
            ' followed by the company value.
            strCert = strProcessingProgram + "/" + strProcessingCompany

            Dim configCP2PEAU As ConfigSystemItem = systemDAL.GetConfigByKey("cc_certificatelocation_usecurrentuser", "False", intDeviceID)
            If (Not configCP2PEAU Is Nothing) Then
                ' Compared case-insensitively; any value other than TRUE keeps the LocalMachine
                ' store.
                If (configCP2PEAU.ConfigValue.ToUpper.Equals("TRUE")) Then
                    certLocation = "CurrentUser"
                End If
            End If

            Select Case strProcessingProgram
                Case "Shift4", "Shift4P2PE", "Shift4EMV"
                    ' Employee ID is the last five characters of the user ID, left-padded with
                    ' zeros. For example, "1234567" gives "34567" and "42" gives "00042".
                    strEmployeeID = Right(aui.UserID, 5).PadLeft(5, "0"c)
                    strTerminalID = "          "
                    If (strProcessingProgram = "Shift4P2PE") Then
                        ' Appends the device type, so a non-kiosk request with the default type
                        ' becomes "Y1" and a kiosk request becomes "K1".
                        strCardPresent = strCardPresent & shift4DeviceType
                    End If
                    If (strProcessingProgram = "Shift4EMV") Then
                        ' Test depends on strMetaToken, which is still its initial empty value at
                        ' this point in the method.
                        If (Not String.IsNullOrEmpty(strMetaToken)) Then
                            strCardPresent = "N"
                            strElavonTerminalID = ""
                        Else
                            strCardPresent = "Y"
                        End If
                    End If
                Case "Six Card"
                    ' Six Card appends a reader code to the card-present value: "I" for a PINPAD
                    ' reader, "K" for an IDTech reader, and "M" when the reader company is
                    ' anything else, empty or not found. For example, a non-kiosk request with an
                    ' IDTech reader gives "YK".
                    If (Not String.IsNullOrEmpty(strCreditCard)) Then
                        ' If the device has no reader type setting or it is empty, no suffix is
                        ' added at all.
                        Dim configItem As ConfigSystemItem = systemDAL.GetConfigByKey("cc_encryptedreadertype", , intDeviceID)
                        If (Not configItem Is Nothing) Then
                            If (Not String.IsNullOrEmpty(configItem.ConfigValue)) Then
                                If (configItem.ConfigValue.ToUpper = "PINPAD") Then
                                    strCardPresent = strCardPresent & "I"
                                Else
                                    ' Reader company lookup is made only for non-PINPAD reader
                                    ' types.
                                    configItem = systemDAL.GetConfigByKey("cc_encryptedreadercompany", "MagTek", intDeviceID)
                                    If (Not configItem Is Nothing) Then
                                        If (Not String.IsNullOrEmpty(configItem.ConfigValue)) Then
                                            If (configItem.ConfigValue.Equals("IDTech")) Then
                                                strCardPresent = strCardPresent & "K"
                                            Else
                                                strCardPresent = strCardPresent & "M"
                                            End If
                                        Else
                                            strCardPresent = strCardPresent & "M"
                                        End If
                                    Else
                                        strCardPresent = strCardPresent & "M"
                                    End If

                                End If
                            End If
                        End If
                    End If
                Case "Merchant Link"
                    strEmployeeID = Right(aui.UserID, 5).PadLeft(5, "0"c)
                    strTerminalID = "          "
                Case "Elavon"
                    strEmployeeID = Right(aui.UserID, 5).PadLeft(5, "0"c)
                    strTerminalID = "9999999999"
                Case "CME2"
                    ' The integer device ID is converted to its string form, e.g. 17 becomes "17".
                    strElavonTerminalID = intDeviceID
                Case "Universal"
                    strEmployeeID = Right(aui.UserID, 5).PadLeft(5, "0"c)
            End Select
            Dim logMessage As String = String.Format("Card Present: {0}", strCardPresent)
            _log.Info(logMessage)
            Dim creditProcessor As New ElriRia.ElriRia
            ' Errors in the hotel-token lookup are logged and swallowed, so processing continues
            ' with whatever tokens the configuration supplied.
            Try
                If (strProcessingProgram = "Shift4P2PE" Or strProcessingProgram = "Shift4EMV") Then
                    Dim objLocation As Location = Nothing
                    Dim objHotel As Hotel = Nothing
                    Dim intLocationID As Integer
                    Dim configLocationID As ConfigSystemItem = systemDAL.GetConfigByKey("app_locationid",, intDeviceID)
                    If (Not configLocationID Is Nothing) Then
                        If (IsNumeric(configLocationID.ConfigValue)) Then
                            intLocationID = CType(configLocationID.ConfigValue, Integer)
                        End If
                    End If
                    ' The hotel lookup needs a positive numeric app_locationid for the device;
                    ' otherwise it is skipped.
                    If (intLocationID > 0) Then
                        Dim locationsDAL As New ParkingHandler.LocationsDAL
                        Try
                            Dim locationList As List(Of Location) = locationsDAL.RetrieveLocations(intLocationID, "", Nothing)
                            If (Not locationList Is Nothing AndAlso locationList.Count > 0) Then
                                ' Only the first matching location is used.
                                objLocation = locationList(0)
                            End If
                        Catch ex As Exception
                            _log.Error("Error retrieving location. ", ex)
                        Finally
                            locationsDAL = Nothing
                        End Try
                        If Not objLocation Is Nothing Then
                            If (objLocation.HotelID > 0) Then
                                Dim hotelsDAL As New ParkingHandler.HotelsDAL
                                Try
                                    Dim hotelList As List(Of Hotel) = hotelsDAL.RetrieveHotels(objLocation.HotelID)
                                    If (Not hotelList Is Nothing AndAlso hotelList.Count > 0) Then
                                        objHotel = hotelList(0)
                                    End If
                                    If (Not objHotel Is Nothing) Then
                                        ' Hotel tokens replace the config tokens only when the
                                        ' hotel has an auth token. A hotel access token is used as
                                        ' is; otherwise one is requested with the hotel auth
                                        ' token.
                                        If (Not String.IsNullOrEmpty(objHotel.Shift4AuthToken)) Then
                                            keau = objHotel.Shift4AuthToken
                                            If Not String.IsNullOrEmpty(objHotel.Shift4AccessToken) Then
                                                keat = objHotel.Shift4AccessToken
                                            Else
                                                blnAccessTokenSuccess = creditProcessor.GetAccessToken(strCert, strHostIPAddress, iPortNumber, clientGUID, keau, "000001", strTerminalID, strDeviceDateTime, strResponseCode, strErrorMessage, strTransactionID, keat)
                                                If (blnAccessTokenSuccess = True) Then
                                                    Try
                                                        ' A fetched token is saved on the hotel so later
                                                        ' requests can reuse it; a save failure is only
                                                        ' logged and the fetched token is still used.
                                                        objHotel.Shift4AccessToken = keat
                                                        hotelsDAL.AddUpdateOrDeleteHotel(objHotel, CommonUtilities.Enums.Actions.Update)
                                                    Catch ex As Exception
                                                        _log.Error("Error saving access token. ", ex)
                                                    End Try
                                                End If
                                            End If
                                        End If
                                    End If
                                Catch ex As Exception
                                    _log.Error("Error retrieving hotel. ", ex)
                                Finally
                                    hotelsDAL = Nothing
                                End Try
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                _log.Error("Error retrieving Shift4 hotel based auth/access tokens. ", ex)
            End Try

            ' Runs after the hotel step, so a guest type with its own Shift4 auth token overrides
            ' the hotel and config tokens.
            If (strProcessingProgram = "Shift4P2PE" Or strProcessingProgram = "Shift4EMV" Or strProcessingProgram = "Six Card") Then
                Dim guestTypesDAL As New ParkingHandler.GuestTypesDAL
                Try
                    Dim objGuestType As GuestType = guestTypesDAL.RetrieveGuestType(iGuestTypeID)
                    ' The ID check guards against the DAL returning a different guest type than
                    ' the one requested.
                    If Not objGuestType Is Nothing AndAlso objGuestType.GuestTypeID = iGuestTypeID Then
                        If (strProcessingProgram = "Six Card") Then
                            ' Six Card merchant number and validation code are replaced together,
                            ' and only when the guest type has a merchant number.
                            If Not String.IsNullOrEmpty(objGuestType.SixCardMerchantNumber) Then
                                strMerchantNumber = objGuestType.SixCardMerchantNumber
                                strToken = objGuestType.SixCardValidationCode
                            End If
                        Else
                            If Not String.IsNullOrEmpty(objGuestType.Shift4AuthToken) Then
                                keau = objGuestType.Shift4AuthToken
                                If Not String.IsNullOrEmpty(objGuestType.Shift4AccessToken) Then
                                    keat = objGuestType.Shift4AccessToken
                                Else
                                    ' Same fetch-and-save pattern as for the hotel, but the new
                                    ' access token is stored on the guest type under the
                                    ' requesting user's name.
                                    blnAccessTokenSuccess = creditProcessor.GetAccessToken(strCert, strHostIPAddress, iPortNumber, clientGUID, keau, "000001", strTerminalID, strDeviceDateTime, strResponseCode, strErrorMessage, strTransactionID, keat)
                                    If (blnAccessTokenSuccess = True) Then
                                        Try
                                            objGuestType.Shift4AccessToken = keat
                                            Dim intReturnValue As Integer
                                            guestTypesDAL.AddUpdateOrDeleteGuestType(objGuestType, CommonUtilities.Enums.Actions.Update, aui.Username, intReturnValue)
                                        Catch ex As Exception
                                            _log.Error("Error saving access token. ", ex)
                                        End Try
                                    End If
                                End If
                            End If
                        End If
                    End If
                Catch ex As Exception
                    _log.Error("Error retrieving guest type based merchant information. ", ex)
                Finally
                    guestTypesDAL = Nothing
                End Try
            End If

            ' Last resort for Shift4 access tokens: if no source yielded one, one is fetched with
            ' the "E999999" argument and saved to the cc_shift4AccessToken system setting. If that
            ' setting was never loaded, configKEAT is Nothing; the save throws, is caught and
            ' logged, and the fetched token is still used.
            If (strProcessingProgram = "Shift4P2PE" Or strProcessingProgram = "Shift4EMV") AndAlso String.IsNullOrEmpty(keat) Then
                blnAccessTokenSuccess = creditProcessor.GetAccessToken(strCert, strHostIPAddress, iPortNumber, clientGUID, keau, "E999999", strTerminalID, strDeviceDateTime, strResponseCode, strErrorMessage, strTransactionID, keat)
                If (blnAccessTokenSuccess = True) Then
                    Try
                        configKEAT.ConfigValue = keat
                        systemDAL.AddUpdateConfigSystem(configKEAT, CommonUtilities.Enums.Actions.Update, aui.Username, Nothing)
                    Catch ex As Exception
                        _log.Error("Error saving access token. ", ex)
                    End Try
                End If
            Else
                ' Every other program, and Shift4 when a token is already in hand, proceeds as if
                ' the access token step succeeded.
                blnAccessTokenSuccess = True
            End If
            If (strProcessingProgram = "Six Card") Then
                logMessage = String.Format("eMerchantID: {0}", strMerchantNumber)
                _log.Info(logMessage)
            End If
            ' Only Shift4P2PE and Six Card make a token call. Any other program leaves blnSuccess
            ' False and falls into the failure branch with ResultError -1.
            If (blnAccessTokenSuccess = True) Then
                If strProcessingProgram = "Shift4P2PE" Then
                    ' strMetaToken, strResponseCode, strErrorMessage and strTransactionID are
                    ' filled by the processor through these arguments.
                    blnSuccess = creditProcessor.GetMetaToken(strCert, strHostIPAddress, iPortNumber, strMerchantNumber, strToken, strshift4ZIPCode, strCreditCard, "", "000001", strTerminalID, strCardPresent, strEmployeeID, strDeviceDateTime, strResponseCode, strErrorMessage, strTransactionID, strMetaToken, strElavonTerminalID, strElavonLocationCode, strElavonChainCode, intDeviceID, keat, certLocation)
                ElseIf strProcessingProgram = "Six Card" Then
                    blnSuccess = creditProcessor.GetToken(strCert, strHostIPAddress, iPortNumber, strMerchantNumber, "", strToken, strshift4ZIPCode, "", strCreditCard, "", "", "000001", strTerminalID, strCardPresent, strEmployeeID, "", "", "", strDeviceDateTime, strResponseCode, strErrorMessage, strTransactionID, strMetaToken, strElavonTerminalID, strElavonLocationCode, strElavonChainCode, blnIsTestTransaction, intDeviceID, "", certLocation)
                End If
            End If

            If (blnSuccess = True) Then
                ' With WCF communication on, the token is sent serialized in Results; otherwise
                ' the raw string goes in ResultsObject.
                If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                    Response.Results = SerializationHelpers.Serialize(Of String)(strMetaToken)
                Else
                    Response.ResultsObject = strMetaToken
                End If
                Response.Message = String.Empty
                Response.ResultError = 0
            Else
                If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                    Response.Results = Nothing
                Else
                    Response.ResultsObject = String.Empty
                End If
                ' The processor's error message is passed to the caller, together with ResultError
                ' -1.
                Response.Message = strErrorMessage
                Response.ResultError = -1
            End If
            Response.MethodProcessed = Request.Method

        Catch ex As Exception
            ' Any exception not handled in an inner block ends here. This includes a missing AUI
            ' or a missing global program setting, and the caller receives ResultError -1 with a
            ' generic message.
            _log.Error($"An error ocurred on method {NameOf(RetrieveMetaToken)}, RatesProcessor.", ex)
            Response.Results = Nothing
            Response.MethodProcessed = Request.Method
            Response.Message = $"An error ocurred on method {NameOf(RetrieveMetaToken)}, RatesProcessor."
            Response.ResultError = -1

        End Try

        Return Response

    End Function

#End Region


End Class

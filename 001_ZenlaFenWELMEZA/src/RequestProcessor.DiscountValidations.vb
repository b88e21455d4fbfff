Imports System.Net.Json
Imports System.Text
Imports CommonUtilities
Imports CommonUtilities.SerializationHelper
Imports EvvoTia
Imports ZenlaFen.CVPS_DAL
Imports ZenlaFen.CVPS_Objects

Partial Public Class RequestProcessor

    ''' <summary>
    ''' Retrieves a CVPS Discount based on scan encoded for media
    ''' </summary>
    ''' <param name="Request">Request containing information on discount scan and encoding.</param>
    ''' <remarks>DiscountScan Validation needs to be verified in IsDiscountSoldValid before a stamp is performed.</remarks>
    Private Function RetrieveDiscountScan(ByVal Request As CVPSRequest) As CVPSResponse
        ' Resolves a scanned discount validation into its DiscountSold record and checks that it
        ' can be used now, creates one-time validations through a PARCS web service, and returns
        ' discount groups and reasons by list or by ID. Every method reads named entries from
        ' Request.Parameters, fills a CVPSResponse, and returns it with ResultError 0 on success,
        ' -2 for rejected input or state, and -1 for exceptions or failed calls.
        ' RetrieveDiscountScan decodes the scan, applies the usage limits, and then calls
        ' IsDiscountSoldValid to check weekday, time window and guest type before loading the
        ' validation. When the UseWCFCommunication setting is on, results go out serialized in
        ' Results; otherwise they go out as the object itself in ResultsObject.
        Dim oResponse As New CVPSResponse
        ' Receives the decoded or plain numeric validation number. Both the DiscountSold lookup
        ' and the final validation lookup are keyed on it.
        Dim intValidationNumber As Integer = 0
        Dim strDiscountScan As String = String.Empty
        ' Encryption is assumed unless the request explicitly sends UseEncryption = False, so
        ' callers sending plain numeric scans must set that flag.
        Dim blnUseEncryption As Boolean = True
        Dim oDiscountSold As DiscountSold = Nothing
        Dim oDiscountsDAL As New RatesHandler.DiscountsDAL
        Dim strConnectionString As String = ""
        ' Defaults to the current time, so a request without a usable PaidDateTime is checked for
        ' weekday and time window as of now.
        Dim dtPaidDate as DateTime = Now
        ' Stays 0 when GuestTypeID is missing or non-numeric. IsDiscountSoldValid rejects values
        ' below 1, so RetrieveDiscountScan then returns its "Error checking validation." response.
        Dim intGuestType As integer = 0
        ' Set only for multi-use discounts, and only added to the response parameters when the
        ' printed record was found.
        Dim oDiscountSoldPrinted AS DiscountSoldPrinted = Nothing

        Try
            'Request should contain the discount scan
            If Request.Parameters.ContainsKey("DiscountScan") Then strDiscountScan = CStr(Request.Parameters("DiscountScan"))
            'Request may contain type of scan encryption
            If Request.Parameters.ContainsKey("UseEncryption") Then blnUseEncryption = CBool(Request.Parameters("UseEncryption"))
            'Request may contain a preferred connection string
            If Request.Parameters.ContainsKey("ConnectionString") Then strConnectionString = CStr(Request.Parameters("ConnectionString"))
            If Request.Parameters.ContainsKey("PaidDateTime") AndAlso IsDate(Request.Parameters("PaidDateTime")) Then dtPaidDate = CDate(Request.Parameters("PaidDateTime"))
            If Request.Parameters.ContainsKey("GuestTypeID") AndAlso IsNumeric(Request.Parameters("GuestTypeID")) Then intGuestType = CInt(Request.Parameters("GuestTypeID"))
            'Validate the scan
            If strDiscountScan = String.Empty Or (blnUseEncryption And strDiscountScan.Length <> 8) Or (Not blnUseEncryption And Not IsNumeric(strDiscountScan)) Then
                oResponse.Results = Nothing
                oResponse.MethodProcessed = Request.Method
                oResponse.Message = "Invalid validation scan supplied"
                oResponse.ResultError = -2
                Return oResponse
            End If
            ' An encrypted scan is exactly 8 hex characters, which gives 4 bytes of ciphertext. A
            ' plain scan is the validation number itself.
            If blnUseEncryption Then
                'If the validation number is encoded for media, decode it
                'Define objects and variables
                Dim oTEA As New CommonUtilities.Encryption.TEA
                Dim strDecodeCode As String = String.Empty
                Dim strValidationCode As String = String.Empty
                Dim strDecrypted As String
                Dim intCharCounter As Integer
                Dim strHEX As String
                ' Only uppercase hex digits pass the check below, so a lowercase scan such as
                ' "4a..." is rejected as invalid.
                Dim HEXCharacters As String = "0123456789ABCDEF"

                'Convert it to ascii characters
                For intCharCounter = 1 To 8 Step 2
                    ' Takes characters 1-2, 3-4, 5-6 and 7-8 in turn. For example, the pair "4A"
                    ' is &H4A = 74, which adds Chr(74) to strDecodeCode.
                    strHEX = Mid(strDiscountScan, intCharCounter, 2)
                    'First check if the HEX value is valid.
                    If Not (HEXCharacters.Contains(Mid(strHEX, 1, 1)) And (HEXCharacters.Contains(Mid(strHEX, 2, 1)))) Then
                        oResponse.Results = Nothing
                        oResponse.MethodProcessed = Request.Method
                        oResponse.Message = "Invalid validation scan supplied"
                        oResponse.ResultError = -2
                        Return oResponse
                    End If
                    'Convert only valid HEX values and convert decimal value to an ASCII character.
                    strDecodeCode &= Chr(CInt(Val("&H" & strHEX)))
                Next
                'Decode the ascii string
                strDecrypted = oTEA.Decrypt(strDecodeCode, "CVPS")
                'Convert the decrypted string to numeric. each characters value.
                For intCharCounter = 1 To strDecrypted.Length
                    ' Each decrypted character becomes its character code padded to at least two
                    ' digits. For example, codes 1, 2, 3 and 4 give "01020304", and Right(…, 6)
                    ' then keeps "020304", which is 20304. A code of 100 or more adds three
                    ' digits.
                    strValidationCode &= Asc(Mid(strDecrypted, intCharCounter, 1)).ToString.PadLeft(2, "0"c)
                Next
                'The final validation code is the last 6 digits of the  decrypted validation code.
                strValidationCode = Right(strValidationCode, 6)
                ' A decoded number is accepted only if it is numeric, above zero, and below the
                ' next validation number the DAL would issue, so numbers that have not been issued
                ' yet are refused.
                If Not IsNumeric(strValidationCode) OrElse CInt(strValidationCode) <= 0 OrElse
                        CInt(strValidationCode) >= oDiscountsDAL.GetNextValidationNumber(strConnectionString) Then
                    oResponse.Results = Nothing
                    oResponse.MethodProcessed = Request.Method
                    oResponse.Message = "Invalid validation scan supplied"
                    oResponse.ResultError = -2
                    Return oResponse
                Else
                    'Valid encrypted validation
                    'Store the validation number
                    intValidationNumber = CInt(strValidationCode)
                End If
            Else
                'No encoding.
                'Check if valid numeric
                If CInt(strDiscountScan) >= oDiscountsDAL.GetNextValidationNumber(strConnectionString) Then
                    oResponse.Results = Nothing
                    oResponse.MethodProcessed = Request.Method
                    oResponse.Message = "Invalid validation scan supplied"
                    oResponse.ResultError = -2
                    Return oResponse
                Else
                    'After validating numeric and valid values, store the valiation number
                    intValidationNumber = CInt(strDiscountScan)
                End If
            End If

            'Get the DiscountSold corresponding to the current validation number.
            oDiscountSold = oDiscountsDAL.RetrieveDiscountSold(-1, intValidationNumber, strConnectionString)

            'In case we work with multi use discounts sold we need to address them
            If oDiscountSold IsNot Nothing Then
                ' A single-use discount is rejected once the DAL reports this validation number as
                ' used.
                If Not oDiscountSold.AllowMultipleUse Then
                    If oDiscountsDAL.IsValidationUsed(intValidationNumber.ToString, strConnectionString) Then
                        oResponse.Results = Nothing
                        oResponse.MethodProcessed = Request.Method
                        oResponse.Message = "The scanned validation has already been used"
                        oResponse.ResultError = -2
                        Return oResponse
                    End If
                Else
                    'MultiUse Validation Printed
                    oDiscountSoldPrinted = oDiscountsDAL.RetrieveDiscountSoldPrinted(oDiscountSold.DiscountIssueID, intValidationNumber, strConnectionString)
                    ' With no printed record the usage limit cannot be checked, so the scan is
                    ' allowed through after only an informational log entry.
                    if oDiscountSoldPrinted Is Nothing Then
                        _log.Info("The oDiscountSoldPrinted is nothing. Not able to check the current usages.")
                    Else
                        ' Usage is refused once CurrentUsages reaches the maximum. For example,
                        ' MaxNumOfUsages 3 with 3 recorded usages is rejected, while 2 recorded
                        ' usages still passes.
                        If oDiscountSold.MaxNumOfUsages <= oDiscountSoldPrinted.CurrentUsages then
                            oResponse.Results = Nothing
                            oResponse.MethodProcessed = Request.Method
                            oResponse.Message = "Validation has reach the maximum number of usages"
                            oResponse.ResultError = -2
                            Return oResponse
                        End If
                    End If
                End If
            End If

            'Verify the DiscountSold is valid in this stamp
            If oDiscountSold IsNot Nothing Then
                ' Builds an internal request so that IsDiscountSoldValid receives the same
                ' DiscountSold, paid time and guest type that this scan resolved.
                Dim oRequest As New CVPSRequest
                Dim oResponseQuery As New CVPSResponse
                oRequest.Method = "IsDiscountSoldValid"
                oRequest.Parameters.Add("DiscountSold", oDiscountSold)
                oRequest.Parameters.Add("PaidDateTime", dtPaidDate)
                oRequest.Parameters.Add("GuestTypeID", intGuestType)
                oResponseQuery = IsDiscountSoldValid(oRequest)
                ' Any non-zero error from the validity check, including its own -2 for a guest
                ' type below 1, is reported here as a generic -1.
                If oResponseQuery.ResultError <> 0 Then
                    oResponse.Message = "Error checking validation."
                    oResponse.ResultError = -1
                    Return oResponse
                ElseIf CBool(If(oResponseQuery.ResultsObject, SerializationHelpers.Deserialize(Of Boolean)(oResponseQuery.Results))) = False Then
                    oResponse.Message = "Validation is not valid"
                    oResponse.ResultError = 0
                    Return oResponse
                End If
            End If

            'Discount Sold is valid, retrieve the discount validation
            oResponse.Parameters.Add("DiscountSold", oDiscountSold)

            If oDiscountSoldPrinted IsNot Nothing Then
                oResponse.Parameters.Add("DiscountSoldPrinted", oDiscountSoldPrinted)
            End If
            ' The discount validation is loaded only after all the checks above. A Nothing result
            ' from the DAL is what the code reports as an expired validation.
            oResponse.ResultsObject = oDiscountsDAL.RetrieveDiscountValidation(intValidationNumber, strConnectionString)
            oResponse.MethodProcessed = Request.Method

            If oResponse.ResultsObject IsNot Nothing Then
                oResponse.Message = String.Empty
                oResponse.ResultError = 0
            Else
                oResponse.Message = "Validation has expired"
                oResponse.ResultError = -2
            End If
        Catch ex As Exception
            ' Any exception, including failed CInt, CDate or CBool conversions on request values,
            ' ends here with ResultError -1 and no results.
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", "RetrieveDiscount"), ex)
            oResponse.Results = Nothing
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = "An error ocurred on method {RetrieveDiscount}, RatesProcessor."
            oResponse.ResultError = -1
        End Try

        Return oResponse
    End Function

    ''' <summary>
    ''' Creates and Retrieves a new CVPS Discount validation based on basic parameters
    ''' </summary>
    ''' <param name="Request">Request containing information on validation type, group, value and dates.</param>
    ''' <remarks>Validation can be a user provided time length, a percentage amount (provided by property) or a fixed amount (provided by property).</remarks>
    Private Function CreateParcsValidation(ByVal Request As CVPSRequest) As CVPSResponse
        ' Validates each required input in a fixed order (type, group, value, expiry date, PARCS
        ' system) and returns at the first one that is missing. Only the "CVPS" system then calls
        ' the validation service.
        Dim oResponse As New CVPSResponse
        ' Nothing for a DateTime is Date.MinValue, which is the sentinel tested below for a
        ' missing or unparseable expiry date.
        Dim dteValidThroughDateTime As DateTime = Nothing
        Dim strValidationType As String = ""
        ' Stays 0 when ValidationValue is missing or non-numeric, so the zero check below also
        ' rejects those cases. Negative values are not rejected here.
        Dim decValidationValue As decimal = 0.0
        Dim strValidationGroup As String = ""
        Dim strParcsSystem As String = ""
        Dim oConfigSystemItemsDAL As New SystemHandler.ConfigSystemItemsDAL

        Try
            'Request should contain the validation type.
            If Request.Parameters.ContainsKey("ValidationType") Then strValidationType = CStr(Request.Parameters("ValidationType"))
            If String.IsNullOrEmpty(strValidationType) Then
                oResponse.Results = Nothing
                oResponse.MethodProcessed = Request.Method
                oResponse.Message = "Invalid validation type."
                oResponse.ResultError = -2
                Return oResponse
            End If

            'Request should contain the validation group.
            If Request.Parameters.ContainsKey("ValidationGroup") Then strValidationGroup = CStr(Request.Parameters("ValidationGroup"))
            If String.IsNullOrEmpty(strValidationGroup) Then
                oResponse.Results = Nothing
                oResponse.MethodProcessed = Request.Method
                oResponse.Message = "Invalid validation group."
                oResponse.ResultError = -2
                Return oResponse
            End If

            'Request should contain the validation value.
            If Request.Parameters.ContainsKey("ValidationValue") AndAlso IsNumeric(Request.Parameters("ValidationValue")) Then decValidationValue = CDec(Request.Parameters("ValidationValue"))
            If decValidationValue = 0 Then
                oResponse.Results = Nothing
                oResponse.MethodProcessed = Request.Method
                oResponse.Message = "Invalid validation group."
                oResponse.ResultError = -2
                Return oResponse
            End If

            'Request should contain the expiration date.
            If Request.Parameters.ContainsKey("ValidThroughDateTime") AndAlso IsDate(Request.Parameters("ValidThroughDateTime")) Then dteValidThroughDateTime = CDate(Request.Parameters("ValidThroughDateTime"))
            If dteValidThroughDateTime = Date.MinValue Then
                oResponse.Results = Nothing
                oResponse.MethodProcessed = Request.Method
                oResponse.Message = "Invalid validation expiration date."
                oResponse.ResultError = -2
                Return oResponse
            End If

            'Request should know PARCS System being used.
            If Request.Parameters.ContainsKey("ParcsSystem") Then strParcsSystem = CStr(Request.Parameters("ParcsSystem"))
            If String.IsNullOrEmpty(strParcsSystem) Then
                oResponse.Results = Nothing
                oResponse.MethodProcessed = Request.Method
                oResponse.Message = "PARCS system not set up."
                oResponse.ResultError = -2
                Return oResponse
            End If

            ' The comparison is case-sensitive. Any other non-empty system name skips the service
            ' call and returns the response without setting a result, message or error code.
            If strParcsSystem = "CVPS" Then
                'Setup and execute call to Create One Time Validation
                Dim VSClient As New ValidationService.ValidationServiceClient
                Dim VSCreateOneTimeValidationRequest As New ValidationService.CreateOneTimeValidationRequest
                Dim VSCreateOneTimeValidationResponse As New ValidationService.CreateOneTimeValidationResponse
                ' The property ID comes from the api_propertyid configuration item. When that item
                ' is missing or non-numeric, the request is sent with PropertyId 0.
                Dim cfgPropertyId As ConfigSystemItem = oConfigSystemItemsDAL.GetConfigByKey("api_propertyid", "", -1, Nothing, "")
                If cfgPropertyId IsNot Nothing AndAlso IsNumeric(cfgPropertyId.ConfigValue) Then
                    VSCreateOneTimeValidationRequest.PropertyId = CInt(cfgPropertyId.ConfigValue)
                Else
                    VSCreateOneTimeValidationRequest.PropertyId = 0
                End If
                VSCreateOneTimeValidationRequest.ServiceCallerId = Enums.ServiceCallerEnum.WebService
                VSCreateOneTimeValidationRequest.ValidThruDateTime = dteValidThroughDateTime
                ' The match ignores case. A type other than PERCENTAGE, TIME or AMOUNT leaves
                ' ValidationType at the request object's default value.
                Select Case strValidationType.ToUpper
                    Case "PERCENTAGE"
                        VSCreateOneTimeValidationRequest.ValidationType = ValidationService.ValidationTypeEnum.Percentage
                    Case "TIME"
                        VSCreateOneTimeValidationRequest.ValidationType = ValidationService.ValidationTypeEnum.Time
                    Case "AMOUNT"
                        VSCreateOneTimeValidationRequest.ValidationType = ValidationService.ValidationTypeEnum.Amount
                End Select
                VSCreateOneTimeValidationRequest.ValidationValue = decValidationValue
                ' Any group name other than TRANSFER or GUEST, compared without regard to case,
                ' maps to the Regular group.
                Select Case strValidationGroup.ToUpper
                    Case "TRANSFER"
                        VSCreateOneTimeValidationRequest.ValidationGroup = ValidationService.ValidationGroupEnum.TransferPass
                    Case "GUEST"
                        VSCreateOneTimeValidationRequest.ValidationGroup = ValidationService.ValidationGroupEnum.GuestPass
                    Case Else
                        VSCreateOneTimeValidationRequest.ValidationGroup = ValidationService.ValidationGroupEnum.Regular
                End Select
                'execute the call
                VSCreateOneTimeValidationRequest.AuthenticationToken = SASC.CurrentUser.AuthenticationToken
                VSCreateOneTimeValidationResponse = VSClient.CreateOneTimeValidation(VSCreateOneTimeValidationRequest)
                ' A Nothing reply from the service leaves oResponse untouched, so no error code is
                ' set for that case.
                If VSCreateOneTimeValidationResponse IsNot Nothing Then
                    If VSCreateOneTimeValidationResponse.IsSuccess Then
                        'Prepare response message
                        oResponse.ResultsObject = VSCreateOneTimeValidationResponse.ValidationCode.ToUpper
                        oResponse.MethodProcessed = Request.Method
                        oResponse.Message = String.Empty
                        oResponse.ResultError = 0
                    Else
                        oResponse.Results = Nothing
                        oResponse.MethodProcessed = Request.Method
                        ' The failure message combines the service's message code and error text,
                        ' separated by a colon.
                        oResponse.Message = CStr(VSCreateOneTimeValidationResponse.MessageCode) & ":" & VSCreateOneTimeValidationResponse.ErrorMessage
                        oResponse.ResultError = -1
                    End If
                End If
            End If

        Catch ex As Exception
            ' The catch covers both the request conversions and faults from the web service client
            ' call.
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", "CreateParcsValidation"), ex)
            oResponse.Results = Nothing
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = "An error ocurred on method {CreateParcsValidation}, RatesProcessor."
            oResponse.ResultError = -1
        End Try

        Return oResponse
    End Function

    ''' <summary>
    ''' Verifies if the supplied DiscountSold is valid on the date of the request. 
    ''' </summary>
    ''' <param name="Request">Request containing information including DiscountSold, PaidDate and Guests.</param>
    ''' <remarks>DiscountSold validity includes Day of the week, start and end times and guest type.</remarks>
    Private Function IsDiscountSoldValid(ByVal Request As CVPSRequest) As CVPSResponse
        ' Computes a single Boolean. A DiscountSold is valid when its ValidDays contains the paid
        ' weekday code, the paid time falls inside its start–end window, and its ValidGuestTypes
        ' contains the guest type.
        Dim oResponse As New CVPSResponse
        Dim oDiscountSold As DiscountSold = Nothing
        Dim blnIsValid As Boolean = False
        Dim dtPaidDate As Date
        ' Left at 0 when GuestTypeID is absent, and the guard below rejects 0. dtPaidDate likewise
        ' defaults to Date.MinValue when absent.
        Dim intGuestType As Integer

        Dim strPaidDay As String = "None"
        Dim tsValidFrom As TimeSpan
        Dim tsValidTo As TimeSpan

        Try
            'Request should contain the Discount Sold to be checked for validity.
            If Request.Parameters.ContainsKey("DiscountSold") Then oDiscountSold = CType(Request.Parameters("DiscountSold"), DiscountSold)
            'We need the paid date.
            If Request.Parameters.ContainsKey("PaidDateTime") Then dtPaidDate = CDate(Request.Parameters("PaidDateTime"))
            'We need the guests types.  Individuals Only allowed.
            If Request.Parameters.ContainsKey("GuestTypeID") Then intGuestType = CInt(Request.Parameters("GuestTypeID"))
            ' Guest types below 1 are rejected before the DiscountSold is examined, so that the
            ' "/-1/" wildcard in ValidGuestTypes is never tested as a guest type of its own.
            If intGuestType < 1 Then
                oResponse.Results = Nothing
                oResponse.MethodProcessed = Request.Method
                oResponse.Message = "Invalid guest type ID supplied."
                oResponse.ResultError = -2
                Return oResponse
            Else
                'Validate the weekday.
                Select Case dtPaidDate.DayOfWeek
                    Case DayOfWeek.Sunday
                        strPaidDay = "Su"
                    Case DayOfWeek.Monday
                        strPaidDay = "Mo"
                    Case DayOfWeek.Tuesday
                        strPaidDay = "Tu"
                    Case DayOfWeek.Wednesday
                        strPaidDay = "We"
                    Case DayOfWeek.Thursday
                        strPaidDay = "Th"
                    Case DayOfWeek.Friday
                        strPaidDay = "Fr"
                    Case DayOfWeek.Saturday
                        strPaidDay = "Sa"
                End Select
                'Determine if times over-lap past 23:59 or span in range times.
                tsValidFrom = oDiscountSold.ValidStartTime.TimeOfDay
                tsValidTo = oDiscountSold.ValidEndTime.TimeOfDay

                ' A same-day window (start < end) needs start ≤ paid ≤ end: 08:00–17:00 accepts
                ' 12:00. An overnight window (start > end) needs paid ≥ start or paid ≤ end:
                ' 22:00–06:00 accepts 23:30 and 03:00 but not 12:00. When start equals end,
                ' neither branch matches, so the result is never valid. Guest types are matched as
                ' "/id/" tokens, for example "/3/", or by the "/-1/" wildcard.
                If Not String.IsNullOrEmpty(oDiscountSold.ValidDays) And
                        oDiscountSold.ValidDays.Contains(strPaidDay) And
                        ((tsValidFrom <= dtPaidDate.TimeOfDay And dtPaidDate.TimeOfDay <= tsValidTo And tsValidFrom < tsValidTo) Or
                         ((tsValidFrom <= dtPaidDate.TimeOfDay Or dtPaidDate.TimeOfDay <= tsValidTo) And tsValidFrom > tsValidTo)) And
                        Not String.IsNullOrEmpty(oDiscountSold.ValidGuestTypes) And
                        (oDiscountSold.ValidGuestTypes.Contains("/" & intGuestType.ToString & "/") Or oDiscountSold.ValidGuestTypes.Contains("/-1/")) Then
                    blnIsValid = True
                End If
                ' Error code 0 here only means the check ran. Whether the DiscountSold is valid is
                ' carried in the result.
                oResponse.MethodProcessed = Request.Method
                oResponse.Message = String.Empty
                oResponse.ResultError = 0
                'check if communication layer is WCF (requiring serialization of response)
                If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                    oResponse.Results = SerializationHelpers.Serialize(Of Boolean)(blnIsValid)
                Else
                    oResponse.ResultsObject = blnIsValid
                End If
            End If
        Catch ex As Exception
            ' A missing DiscountSold, or a PaidDateTime or GuestTypeID that cannot be converted,
            ' raises an exception inside the Try and ends here with -1.
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", "IsDiscountSoldValid"), ex)
            oResponse.Results = Nothing
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = "An error ocurred on method {RetrieveDiscount}, IsDiscountSoldValid."
            oResponse.ResultError = -1
        End Try

        Return oResponse
    End Function

#Region " Discount Groups CRUD "

    ''' <summary>
    ''' Retrieves a list of the active Discount Groups currently stored
    ''' </summary>
    ''' <param name="Request">Request containing information</param>
    Private Function RetrieveDiscountGroups(ByVal Request As CVPSRequest) As CVPSResponse
        ' Returns all discount groups from the DAL with no filtering done here. An empty list is
        ' still a success.
        Dim oResponse As New CVPSResponse
        Dim oDiscountsDAL As New RatesHandler.DiscountsDAL

        Try
            'check if communication layer is WCF (requiring serialization of response)
            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                ' The DAL is called in only one branch, so each request does a single retrieval.
                oResponse.Results = SerializationHelpers.Serialize(Of List(Of DiscountGroup))(oDiscountsDAL.RetrieveDiscountGroups())
            Else
                oResponse.ResultsObject = oDiscountsDAL.RetrieveDiscountGroups()
            End If
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = String.Empty
            oResponse.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", "RetrieveDiscountGroups"), ex)
            oResponse.Results = Nothing
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = "An error ocurred on method {RetrieveDiscountGroups}, RatesProcessor."
            oResponse.ResultError = -1
        End Try

        Return oResponse
    End Function

    ''' <summary>
    ''' Retrieves a specific DiscountGroup by ID
    ''' </summary>
    ''' <param name="Request">Request containing information including tht DiscountGroup ID</param>
    Private Function RetrieveDiscountGroup(ByVal Request As CVPSRequest) As CVPSResponse
        ' An ID that is missing, zero or negative is rejected with -2 before any DAL call.
        Dim intDiscountGroupId As Integer = 0
        Dim oResponse As New CVPSResponse
        Dim oDiscountsDAL As New RatesHandler.DiscountsDAL

        Try
            ' A non-numeric DiscountGroupID makes CInt throw, which results in the -1 catch
            ' response rather than the -2 "no ID" response.
            If Request.Parameters.ContainsKey("DiscountGroupID") Then intDiscountGroupId = CInt(Request.Parameters("DiscountGroupID"))
            If intDiscountGroupId <= 0 Then
                oResponse.Results = Nothing
                oResponse.MethodProcessed = Request.Method
                oResponse.Message = "No Discount Group ID supplied."
                oResponse.ResultError = -2
                Return oResponse
            Else
                'check if communication layer is WCF (requiring serialization of response)
                If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                    ' If the ID does not match any group, whatever the DAL returns is passed on
                    ' with ResultError 0. No not-found case is handled here.
                    oResponse.Results = SerializationHelpers.Serialize(Of DiscountGroup)(oDiscountsDAL.RetrieveDiscountGroup(intDiscountGroupId))
                Else
                    oResponse.ResultsObject = oDiscountsDAL.RetrieveDiscountGroup(intDiscountGroupId)
                End If
                oResponse.MethodProcessed = Request.Method
                oResponse.Message = String.Empty
                oResponse.ResultError = 0
            End If

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", "RetrieveDiscountGroup"), ex)
            oResponse.Results = Nothing
            ' Unlike the list methods, this catch also clears any response parameters before
            ' reporting the error.
            oResponse.Parameters.Clear()
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = String.Format("An error ocurred on method {0}, RatesProcessor.", "RetrieveDiscountGroup")
            oResponse.ResultError = -1
        End Try

        Return oResponse
    End Function

#End Region

#Region " Discount Reasons CRUD "

    ''' <summary>
    ''' Retrieves a list of the active Discount Reasons currently stored
    ''' </summary>
    ''' <param name="Request">Request containing information</param>
    Private Function RetrieveDiscountReasons(ByVal Request As CVPSRequest) As CVPSResponse
        ' Works like RetrieveDiscountGroups, but for discount reasons, including the WCF switch
        ' and the error handling.
        Dim oResponse As New CVPSResponse
        Dim oDiscountsDAL As New RatesHandler.DiscountsDAL

        Try
            'check if communication layer is WCF (requiring serialization of response)
            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                ' The DAL is called in only one branch, so each request does a single retrieval.
                oResponse.Results = SerializationHelpers.Serialize(Of List(Of DiscountReason))(oDiscountsDAL.RetrieveDiscountReasons())
            Else
                oResponse.ResultsObject = oDiscountsDAL.RetrieveDiscountReasons()
            End If
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = String.Empty
            oResponse.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", "RetrieveDiscountReasons"), ex)
            oResponse.Results = Nothing
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = "An error ocurred on method {RetrieveDiscountReasons}, RatesProcessor."
            oResponse.ResultError = -1
        End Try

        Return oResponse
    End Function

    ''' <summary>
    ''' Retrieves a specific DiscountReason by ID
    ''' </summary>
    ''' <param name="Request">Request containing information including tht DiscountReason ID</param>
    Private Function RetrieveDiscountReason(ByVal Request As CVPSRequest) As CVPSResponse
        ' An ID that is missing, zero or negative is rejected with -2 before any DAL call.
        Dim intDiscountReasonId As Integer = 0
        Dim oResponse As New CVPSResponse
        Dim oDiscountsDAL As New RatesHandler.DiscountsDAL

        Try
            ' A non-numeric DiscountReasonID makes CInt throw, which results in the -1 catch
            ' response.
            If Request.Parameters.ContainsKey("DiscountReasonID") Then intDiscountReasonId = CInt(Request.Parameters("DiscountReasonID"))
            If intDiscountReasonId <= 0 Then
                oResponse.Results = Nothing
                oResponse.MethodProcessed = Request.Method
                oResponse.Message = "No Discount Reason ID supplied."
                oResponse.ResultError = -2
                Return oResponse
            Else
                'check if communication layer is WCF (requiring serialization of response)
                If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                    ' If the ID does not match any reason, whatever the DAL returns is passed on
                    ' with ResultError 0. No not-found case is handled here.
                    oResponse.Results = SerializationHelpers.Serialize(Of DiscountReason)(oDiscountsDAL.RetrieveDiscountReason(intDiscountReasonId))
                Else
                    oResponse.ResultsObject = oDiscountsDAL.RetrieveDiscountReason(intDiscountReasonId)
                End If
                oResponse.MethodProcessed = Request.Method
                oResponse.Message = String.Empty
                oResponse.ResultError = 0
            End If

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", "RetrieveDiscountReason"), ex)
            oResponse.Results = Nothing
            ' As in RetrieveDiscountGroup, response parameters are cleared before the error is
            ' reported.
            oResponse.Parameters.Clear()
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = String.Format("An error ocurred on method {0}, RatesProcessor.", "RetrieveDiscountReason")
            oResponse.ResultError = -1
        End Try

        Return oResponse
    End Function

#End Region

End Class

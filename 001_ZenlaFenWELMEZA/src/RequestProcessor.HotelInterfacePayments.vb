Imports System.Data.SqlClient
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports CommonUtilities
Imports ElriRia
Imports ZenlaFen.CVPS_DAL.AccessHandler
Imports ZenlaFen.CVPS_DAL.CacheHandler
Imports ZenlaFen.CVPS_DAL.CustomHandler
Imports ZenlaFen.CVPS_DAL.EtimateHandler
Imports ZenlaFen.CVPS_DAL.NotificationHandler
Imports ZenlaFen.CVPS_DAL.ParkingHandler
Imports ZenlaFen.CVPS_DAL.RatesHandler
Imports ZenlaFen.CVPS_DAL.RevenueRecognitionHandler
Imports ZenlaFen.CVPS_DAL.SystemHandler
Imports ZenlaFen.CVPS_DAL.TripGeniusHandler
Imports ZenlaFen.CVPS_DAL.ValetHandler
Imports ZenlaFen.CVPS_Objects
Imports System.Timers
Imports ZenlaFen.CVPS_Objects.TripGeniusObjects


Partial Public Class RequestProcessor



    ''' <summary>
    ''' Prices a parking ticket with the requested discounts and validation codes, then posts the
    ''' charge to a hotel interface as one fixed-width text message, either over a TCP socket or as
    ''' a row in a batch table. On a successful posting it records the request with its payment and
    ''' can email a receipt. The ticket is loaded first and configuration flags are read. Discounts
    ''' and validations are then attached to the ticket, the fee is computed by
    ''' ReturnParkingFeeObjectWithRateSwitch, the message is built and sent, m_oPostingProcessTimer
    ''' fills the Posting object, and PostingDAL stores it. The outcome is a JSON string in result.
    ''' Early rejections and outer exceptions return False, but the -1040 to -1043 codes and inner
    ''' exceptions still return True, so callers must read the error code in result.
    ''' </summary>
    Public Function ProcessPostToHotelInterfacePaymentAndRequest(ParkingTransID As Long, EmployeeID As Integer, RequestDateTime As DateTime, RequestByEmployeeID As Integer, RequestLocationID As Integer, UserName As String, PaymentAmount As Decimal, DiscountIDs As List(Of String), ValidationCodes As List(Of String), EmailAddress As String, IsHotelCheckOut As Boolean, IsPrepaid As Boolean, TipAmount As Decimal, ByRef result As String, Optional MAC As String = "", Optional RequestTypeID As Integer = 9) As Boolean

        ' Starts as a bare success object, and every failure path below overwrites it with its own
        ' error code and message.
        result = "{""error"":""0""}"

        Dim errorMessage As String = String.Empty

        Dim newPayment As MobilePaymentTransaction
        Dim PaymentStatus As Boolean = True

        Dim newDiscountID As String
        Dim newValidationCode As String

        Dim DiscountsArray As New List(Of String)
        Dim ValidationsArray As New List(Of String)

        Dim deviceDAL As New DeviceDAL
        Dim ticketDAL As New TicketsDAL

        Dim thisTicket As TicketInformation
        Dim thisCVPSRequest As CVPSRequest
        Dim thisCVPSResponse As CVPSResponse

        Dim req2 As CVPSRequest
        Dim res2 As CVPSResponse

        Dim configDAL As New ConfigSystemItemsDAL
        Dim offsetHoursItem As ConfigSystemItem
        Dim OffsetHours As Integer = -1
        Dim dateFormatItem As ConfigSystemItem
        Dim DateFormat As String = String.Empty
        Dim customproviderDAL As New CustomProvidersDAL
        Dim providers As List(Of CustomProviderItem)
        Dim CustomProviderID As Integer = -1
        Dim useCalendarRates As Boolean = False
        Dim useHybridRates As Boolean = False
        Dim getBilledAmount As Boolean = False
        Dim CustomLocation As String = String.Empty
        ' Defaults to the request time and is set to the same value again before it is used to
        ' fill missing ticket timestamps.
        Dim postingDateTime As DateTime = RequestDateTime
        Dim expirationDate As String = ""
        Dim checkInDate As String = ""
        Dim rateDAL As New RatesDAL
        Dim rates As List(Of Rate)
        Dim discountDAL As New DiscountsDAL
        Dim ConfigDAL2 As New ConfigSystemItemsDAL
        Dim UserDAL As New UserDAL
        Dim ServiceDAL As New ServicesDAL
        Dim thisParkingFee As ParkingFee = Nothing
        Dim thisUser As ZenlaFen.CVPS_Objects.User
        Dim authUser As AuthenticatedUserInformation = New AuthenticatedUserInformation
        Dim appDAL As New ApplicationsDAL
        Dim mpTran As New CreditCardTransaction
        Dim customMapDAL As New CustomMappingsDAL
        Dim requestsDAL As New RequestsDAL
        Dim customDiscountID As String
        Dim GuestPaymentTypeID As Integer
        Dim servicesDAL2 As New ServicesDAL
        Dim taxDAL As New TaxesDAL
        Dim mpDAL As New CreditCardTransactionDAL

        Dim strTaxes As String = String.Empty
        Dim strDiscounts As String = String.Empty
        Dim hotelCheckoutSwitch As ConfigSystemItem
        Dim NoHotelCheckout As Boolean
        Dim UseBatchMode As Boolean
        ' The client created here is replaced before use in direct mode and set to Nothing in
        ' batch mode.
        Dim _tcpClient As New System.Net.Sockets.TcpClient()
        Dim _networkStream As System.Net.Sockets.NetworkStream = Nothing
        Dim hotelPostingMessage, _message As String
        Dim hotelDAL As HotelInterfaceDAL
        Dim batchTranList As List(Of HotelInterfaceBatchTransaction) = Nothing
        Dim batchTran As HotelInterfaceBatchTransaction = Nothing
        Dim referenceNumber As String = String.Empty
        Dim postingSuccess As Boolean = False
        Dim registrationNumber As String
        Dim dt As DateTime

        Try

            ' Plain reference assignment, so the default-rate discount added below is appended to
            ' the caller's own DiscountIDs list. Both lists must be non-null, even if empty, or
            ' the loops throw and the outer handler returns -911.
            DiscountsArray = DiscountIDs
            ValidationsArray = ValidationCodes

            ' A missing ticket stops the whole operation before any pricing or posting takes
            ' place.
            thisTicket = ticketDAL.RetrieveTicketByParkingTransID(ParkingTransID, "")
            If thisTicket Is Nothing Then
                result = "{""error"":""-1018"",""message"":""Ticket not found""}"
                Return False
            End If
            rates = rateDAL.RetrieveRates(thisTicket.RateID, "", "NORMAL", Nothing)
            ' Set before the ticket is serialized and priced, so the fee calculation and
            ' SetRequestWithPayment both see the caller's checkout flag.
            thisTicket.HotelIsCheckedOut = IsHotelCheckOut
            thisCVPSRequest = New CVPSRequest
            thisCVPSResponse = New CVPSResponse
            thisCVPSRequest.Method = "CalculateParkingFee"

            offsetHoursItem = configDAL.GetConfigByKey("OffsetHours", "0", -1, Nothing, "")
            dateFormatItem = configDAL.GetConfigByKey("DateFormat", "MM/dd/yyyy", -1, Nothing, "")

            ' CInt throws on non-numeric configuration text, and that exception reaches the outer
            ' handler, which returns False with -911.
            If offsetHoursItem IsNot Nothing Then OffsetHours = CInt(offsetHoursItem.ConfigValue)

            'Get the custom provider to use
            providers = customproviderDAL.RetrieveDefaultCustomProviders(Nothing)
            If providers IsNot Nothing AndAlso providers.Count > 0 Then
                ' Takes the first default provider, and CustomProviderID stays -1 when none is
                ' configured.
                CustomProviderID = providers.FirstOrDefault.CustomProviderID
            End If

            'Determine if we should use calendar rates
            offsetHoursItem = configDAL.GetConfigByKey("request_usecalendarrates", "False", -1, Nothing, "")
            ' The same configuration variable is reused for several keys. CBool accepts "True" or
            ' "False" text, but any other value throws into the outer handler.
            If offsetHoursItem IsNot Nothing Then useCalendarRates = CBool(offsetHoursItem.ConfigValue)

            'Determine if we should use hybrid rates
            offsetHoursItem = configDAL.GetConfigByKey("request_usehybridrates", "False", -1, Nothing, "")
            If offsetHoursItem IsNot Nothing Then useHybridRates = CBool(offsetHoursItem.ConfigValue)

            'Determine if we should get billed amount
            offsetHoursItem = configDAL.GetConfigByKey("request_ShowBilledAmount", "False", -1, Nothing, "")
            If offsetHoursItem IsNot Nothing Then getBilledAmount = CBool(offsetHoursItem.ConfigValue)

            'Override the location to grab the rates for - If the config setting is provided, then use this - otherwise, use the default
            'of the declaration of CustomLocation
            offsetHoursItem = configDAL.GetConfigByKey("player_interfacelocation", String.Empty, -1, Nothing, "")
            ' When the key is absent, CustomLocation stays empty and the fee calculation uses its
            ' own default location.
            If offsetHoursItem IsNot Nothing Then CustomLocation = offsetHoursItem.ConfigValue.ToString

            hotelCheckoutSwitch = configDAL.GetConfigByKey("request_HotelPaymentNoCheckout", "true", -1, Nothing, "")

            thisCVPSRequest.Parameters.Add("CustomProvider", SerializationHelper.SerializationHelpers.Serialize(Of Integer)(CustomProviderID))
            thisCVPSRequest.Parameters.Add("UseCalendarRates", SerializationHelper.SerializationHelpers.Serialize(Of Boolean)(useCalendarRates))
            thisCVPSRequest.Parameters.Add("UseHybridRates", SerializationHelper.SerializationHelpers.Serialize(Of Boolean)(useHybridRates))
            thisCVPSRequest.Parameters.Add("GetBilledAmount", SerializationHelper.SerializationHelpers.Serialize(Of Boolean)(getBilledAmount))
            thisCVPSRequest.Parameters.Add("CustomLocation", SerializationHelper.SerializationHelpers.Serialize(Of String)(CustomLocation))
            If dateFormatItem IsNot Nothing AndAlso dateFormatItem.ConfigValue <> "" Then
                DateFormat = dateFormatItem.ConfigValue
            End If
            postingDateTime = RequestDateTime

            ' Fills only missing timestamps with the request time, so a ticket that already has a
            ' paid or request time keeps it for pricing.
            If DBHelper.IsEmptyDotNetDateTime(thisTicket.PaidDateTime) Then thisTicket.PaidDateTime = postingDateTime
            If DBHelper.IsEmptyDotNetDateTime(thisTicket.RequestDateTime) Then thisTicket.RequestDateTime = postingDateTime
            ' The same method value 6 is passed again to SetRequestWithPayment on success.
            thisTicket.PaymentMethodID = 6

            ' Guarantees a list exists, so the Add calls in both discount loops cannot fail on a
            ' ticket without discounts.
            If thisTicket.Discounts Is Nothing Then thisTicket.Discounts = New List(Of CVPS_Objects.TicketDiscountInformation)

            ' This second load of the ticket's rates is the result that the default-discount check
            ' and the outlet choice use.
            rates = rateDAL.RetrieveRates(thisTicket.RateID, "", "NORMAL", Nothing)

            Dim _thisRate As Rate
            Dim posting As Posting

            'Check for a defaultly assigned discount to apply to all vehicles
            If rates IsNot Nothing AndAlso rates.Count > 0 Then
                ' Only the first rate is examined. Its default discount, when positive, is added
                ' on top of whatever the caller requested.
                Dim defaultRate As Rate = rates.Item(0)
                _thisRate = rates.Item(0)
                If defaultRate Is Nothing = False Then
                    If defaultRate.DefaultDiscountID > 0 Then
                        DiscountsArray.Add(defaultRate.DefaultDiscountID)
                    End If
                End If
            End If

            'For each discount id found, add it to the ticket
            For Each newDiscountID In DiscountsArray

                ' CInt on a non-numeric ID throws into the outer handler. A discount that is not
                ' found rejects with -1005 before any discount or validation is applied.
                Dim thisDiscount As Discount = discountDAL.RetrieveDiscount(CInt(newDiscountID), Nothing, "")

                'If the discount could not be retrieved, then reject the transaction
                If thisDiscount Is Nothing Then
                    result = "{""error"":""-1005"", ""message"":""Could not retrieve discount""}"
                    Return False
                Else

                    Dim thisTicketDiscount As New TicketDiscountInformation
                    thisTicketDiscount.DiscountID = thisDiscount.DiscountID
                    thisTicketDiscount.DiscountDesc = thisDiscount.DiscountDesc
                    thisTicketDiscount.DiscountGroupID = thisDiscount.DiscountGroupID
                    thisTicketDiscount.DiscountGroupDesc = thisDiscount.DiscountGroupDesc
                    thisTicketDiscount.DiscountNumber = thisDiscount.ScanNumber
                    thisTicketDiscount.Notes = thisDiscount.Notes

                    'If validation scans are to be used, default the override to false
                    thisTicketDiscount.IsOverride = False

                    'Use the percentage if it is greater than zero, then complimentary hours, otherwise the flat fee
                    If thisDiscount.DiscountPercentage > 0 Then
                        thisTicketDiscount.ActualAmount = 0
                        thisTicketDiscount.ConfigAmount = 0
                        thisTicketDiscount.ConfigFlatFee = 0
                        thisTicketDiscount.ConfigPercentage = thisDiscount.DiscountPercentage
                    ElseIf Convert.ToDouble(thisDiscount.DiscountComplimentaryHours) > 0 Then
                        thisTicketDiscount.ActualAmount = 0
                        thisTicketDiscount.ConfigAmount = 0
                        thisTicketDiscount.ConfigFlatFee = 0
                        thisTicketDiscount.ConfigComplimentaryHours = thisDiscount.DiscountComplimentaryHours
                        thisTicketDiscount.ConfigPercentage = thisDiscount.DiscountPercentage
                    Else
                        thisTicketDiscount.ActualAmount = thisDiscount.DiscountFlatFee
                        thisTicketDiscount.ConfigAmount = thisDiscount.DiscountFlatFee
                        thisTicketDiscount.ConfigFlatFee = thisDiscount.DiscountFlatFee
                        thisTicketDiscount.ConfigPercentage = 0
                    End If

                    ' When several discounts carry a rate ID, the last one processed wins, because
                    ' customDiscountID is later written over the ticket's RateID.
                    If thisDiscount.DiscountRateID > 0 Then
                        customDiscountID = thisDiscount.DiscountRateID
                    End If

                    thisTicket.Discounts.Add(thisTicketDiscount)
                End If
            Next

            'For each validation code found, add it to the ticket
            For Each newValidationCode In ValidationsArray

                'Check to see if this validation has already been used.

                Dim req As New RequestProcessor()

                req2 = New CVPSRequest
                res2 = New CVPSResponse

                req2.Method = "RetrieveDiscountScan"
                req2.Parameters.Add("DiscountScan", newValidationCode)
                ' ProcessRequest fills res2 in place, and its ResultError and ResultsObject are
                ' read right after.
                req.ProcessRequest(req2, res2)

                Dim thisDiscount As Discount = Nothing

                'Discount is invalid - return an error
                If res2.ResultError <> 0 Then
                    result = "{""error"":""-1006"", ""message"":""Could not retrieve validation: " & res2.Message & """}"
                    Return False
                Else
                    thisDiscount = CType(res2.ResultsObject, Discount)
                End If

                'Validation is valid - verify that it is not being used.
                If discountDAL.IsValidationUsed(newValidationCode, "") Then
                    result = "{""error"":""-1020"", ""message"":""Validation has already been used or reach the max amount of usages""}"
                    Return False
                Else

                    Dim thisTicketDiscount As New TicketDiscountInformation
                    thisTicketDiscount.DiscountID = thisDiscount.DiscountID
                    thisTicketDiscount.DiscountDesc = thisDiscount.DiscountDesc
                    thisTicketDiscount.DiscountGroupID = thisDiscount.DiscountGroupID
                    thisTicketDiscount.DiscountGroupDesc = thisDiscount.DiscountGroupDesc
                    thisTicketDiscount.DiscountNumber = thisDiscount.ScanNumber
                    thisTicketDiscount.Notes = thisDiscount.Notes


                    'If validation scans are to be used, default the override to false
                    thisTicketDiscount.IsOverride = False

                    'Use the percentage if it is greater than zero, then complimentary hours, otherwise the flat fee
                    If thisDiscount.DiscountPercentage > 0 Then
                        thisTicketDiscount.ActualAmount = 0
                        thisTicketDiscount.ConfigAmount = 0
                        thisTicketDiscount.ConfigFlatFee = 0
                        thisTicketDiscount.ConfigPercentage = thisDiscount.DiscountPercentage
                    ElseIf Convert.ToDouble(thisDiscount.DiscountComplimentaryHours) > 0 Then
                        thisTicketDiscount.ActualAmount = 0
                        thisTicketDiscount.ConfigAmount = 0
                        thisTicketDiscount.ConfigFlatFee = 0
                        thisTicketDiscount.ConfigComplimentaryHours = thisDiscount.DiscountComplimentaryHours
                        thisTicketDiscount.ConfigPercentage = thisDiscount.DiscountPercentage
                    Else
                        thisTicketDiscount.ActualAmount = thisDiscount.DiscountFlatFee
                        thisTicketDiscount.ConfigAmount = thisDiscount.DiscountFlatFee
                        thisTicketDiscount.ConfigFlatFee = thisDiscount.DiscountFlatFee
                        thisTicketDiscount.ConfigPercentage = 0
                    End If

                    ' A validation's rate ID also overrides the ticket's rate, and it replaces any
                    ' value set by an earlier discount.
                    If thisDiscount.DiscountRateID > 0 Then
                        customDiscountID = thisDiscount.DiscountRateID
                    End If

                    thisTicket.Discounts.Add(thisTicketDiscount)
                End If

            Next

            ' Existing services on the ticket are priced along with the parking, and a ticket with
            ' none gets an empty list.
            thisTicket.Services = ServiceDAL.RetrieveTicketServices(thisTicket.ParkingTransID, "", Nothing)
            If thisTicket.Services Is Nothing Then thisTicket.Services = New List(Of CVPS_Objects.TicketServiceInformation)

            thisCVPSRequest.Parameters.Add("Discounts", SerializationHelper.SerializationHelpers.Serialize(Of List(Of CVPS_Objects.TicketDiscountInformation))(thisTicket.Discounts))
            thisCVPSRequest.Parameters.Add("Services", SerializationHelper.SerializationHelpers.Serialize(Of List(Of CVPS_Objects.TicketServiceInformation))(thisTicket.Services))
            ' Runs only when some discount or validation set a positive rate ID, which switches
            ' the ticket to that rate before pricing.
            If IsNumeric(customDiscountID) Then
                thisTicket.RateID = customDiscountID
            End If
            thisCVPSRequest.Parameters.Add("Ticket", SerializationHelper.SerializationHelpers.Serialize(Of TicketInformation)(thisTicket))
            Dim req1 As New RequestProcessor()
            ' The fee is computed directly on the ticket object with the request time.
            ' thisCVPSResponse is reassigned here from the returned response.
            thisCVPSResponse = req1.ReturnParkingFeeObjectWithRateSwitch(thisTicket, RequestDateTime, "Total", True)
            ' When the response is Nothing, thisParkingFee stays Nothing and the check below
            ' reports -1008.
            If thisCVPSResponse IsNot Nothing Then
                If thisCVPSResponse.ResultError <> 0 Then
                    result = "{""error"":""-1008"", ""message"":""Could not calculate fee: " & thisCVPSResponse.Message & """}"
                    Return False
                Else
                    thisParkingFee = CType(thisCVPSResponse.ResultsObject, ParkingFee)
                End If
            End If

            If thisParkingFee IsNot Nothing Then
                Dim TotalFee As String = thisParkingFee.TotalFee
            Else
                result = "{""error"":""-1008"", ""message"":""Could not calculate fee""}"
                Return False
            End If

            ' The user must exist, otherwise the payment is rejected with -1022 before anything is
            ' sent to the hotel.
            thisUser = UserDAL.RetrieveUserByUsername(UserName, "", Nothing)
            If thisUser Is Nothing Then
                result = "{""error"":""-1022"", ""message"":""User not found""}"
                Return False
            End If
            strTaxes = String.Empty

            For Each m As TicketTaxesInformation In thisParkingFee.Taxes
                If String.IsNullOrEmpty(strTaxes) Then
                    strTaxes = String.Format("{0}:{1},", m.TaxDesc, m.Amount)
                Else
                    strTaxes &= String.Format(",{0}:{1}", m.TaxDesc, m.Amount)
                End If
            Next
            strDiscounts = String.Empty

            ' Built from the calculated fee's discounts, so the amounts are the computed
            ' ActualAmount values. For example, two discounts produce "Valet:5.00,Guest:2.00".
            For Each mm As TicketDiscountInformation In thisParkingFee.Discounts
                If String.IsNullOrEmpty(strDiscounts) Then
                    strDiscounts = String.Format("{0}:{1}", mm.DiscountDesc, mm.ActualAmount)
                Else
                    strDiscounts &= String.Format(",{0}:{1}", mm.DiscountDesc, mm.ActualAmount)
                End If
            Next

            authUser.UserID = thisUser.UserID
            authUser.Username = thisUser.Username
            authUser.Password = thisUser.Password
            authUser.UserProfileID = thisUser.UserProfileID
            authUser.FirstName = thisUser.FirstName
            authUser.EmailAddress = thisUser.EmailAddress
            authUser.LastName = thisUser.LastName
            authUser.SessionKey = thisUser.SessionKey
            authUser.PasswordExpirationDays = thisUser.PasswordExpirationDays
            authUser.EmployeeID = thisUser.EmployeeID
            authUser.LogonAttempts = thisUser.LogonAttempts
            authUser.PWD = thisUser.PWD

            dt = New ApplicationsDAL().GetServerDateTime(Nothing, "")

            Dim interfaceType As String = configDAL.GetConfigByKey("hotelinterface_interfacetype", "", -1, Nothing, "").ConfigValue

            Dim batchTranList1 As New List(Of Posting)
            posting = New Posting
            If String.IsNullOrEmpty(interfaceType) Then


            End If

            ' Uppercasing makes the comparison case-insensitive, so "true", "True" and "TRUE" all
            ' select batch mode, and any other text selects direct mode.
            Dim batchModeItem As ConfigSystemItem = configDAL.GetConfigByKey("hotelinterface_batchmode", "False", -1, Nothing, "")
            Dim batchMode As String = batchModeItem.ConfigValue.ToUpper

            If batchMode = "TRUE" Then
                UseBatchMode = True
            Else
                UseBatchMode = False
            End If

            Try

                ' A socket client is needed only for direct posting; batch mode writes to the
                ' database instead.
                If UseBatchMode = False Then
                    _tcpClient = New TcpClient
                Else
                    _tcpClient = Nothing
                End If

                ' Converts the total to whole cents. A total of 12.34 becomes 1234, and
                ' Convert.ToInt32 rounds any fractional cent to the nearest integer.
                Dim intPostingValue As Integer = Convert.ToInt32(thisParkingFee.TotalFee * 100)

                Dim _guestRoomNumber As String = thisTicket.HotelRoomNumber
                Dim _guestName As String

                ' Ten-digit zero-padded cent amount; 1234 becomes "0000001234". It is recomputed
                ' below in case taxes are split out.
                Dim _chargeDescription As String = intPostingValue.ToString.PadLeft(10, "0")
                Dim _taxChargeAmount As Integer = 0
                ' Holds the string "0" until the tax block replaces it with a ten-digit value, or
                ' with ten zeros on error.
                Dim _taxesChargeDescription As String = 0
                Dim _itemCode As String = "0000000001"
                ' The tip is scaled by 100 and left-padded with zeros to ten characters for the
                ' trailing tip field.
                Dim _tipAmount As String = (TipAmount * 100).ToString().PadLeft(10, "0")
                Dim _currencyCode As String = "NPR"
                Dim _guestNumber As String
                Dim commaPosition As Integer
                Dim _outlet As Integer
                Dim postingBucket As Integer = 0

                If thisTicket.HotelID > 0 Then
                    _log.Info(String.Format("Loading hotel information for HotelID = {0}.", thisTicket.HotelID.ToString))
                Else
                    _log.Info(String.Format("Loading (default) hotel information for HotelID = {0}.", thisTicket.HotelID.ToString))
                End If

                Dim _ip As String
                Dim _port_string As String = "0"
                Dim _port As Integer

                'If there is a specific hotel selected, use the specific instance, otherwise, use the default
                If thisTicket.HotelID > 0 Then
                    Dim _hotel As Hotel = LoadHotel(thisTicket.HotelID)
                    _ip = _hotel.InterfaceIPAddress
                    _port = _hotel.InterfacePort
                Else
                    _ip = configDAL.GetConfigByKey("hotelinterface_interfaceIPaddress", "", -1, Nothing, "").ConfigValue
                    _port_string = configDAL.GetConfigByKey("hotelinterface_interfaceport", "0", -1, Nothing, "").ConfigValue
                    If IsNumeric(_port_string) Then
                        _port = CInt(_port_string)
                    Else
                        _port = 0
                    End If
                End If

                Try
                    ' When taxes are posted separately, their summed cents are subtracted from the
                    ' charge. For example, a total of 11.00 with taxes of 1.00 gives a charge
                    ' field of "0000001000" and a tax field of "0000000100".
                    If CBool(configDAL.GetConfigByKey("hotelinterface_posttaxesseparately", "False", -1, Nothing, "").ConfigValue) Then
                        Dim taxAmount As Decimal

                        'Calc taxes
                        For Each t In thisParkingFee.TransactionTaxes
                            taxAmount = (taxAmount + t.Amount)
                        Next
                        _taxChargeAmount = Convert.ToInt32(taxAmount * 100)
                        intPostingValue = intPostingValue - _taxChargeAmount
                    Else
                        _taxChargeAmount = 0
                    End If

                    _taxesChargeDescription = _taxChargeAmount.ToString.PadLeft(10, "0")
                    _chargeDescription = intPostingValue.ToString.PadLeft(10, "0")


                Catch ex As Exception
                    _taxChargeAmount = 0
                    _taxesChargeDescription = "0000000000"
                End Try

                _guestName = thisTicket.PostingGuestName
                registrationNumber = thisTicket.HotelRegistrationNumber

                ' A rate's posting bucket of 1 or more sets the outlet. Otherwise the configured
                ' sales outlet is used, which defaults to 1, and a missing rate list also leads
                ' here.
                If _thisRate IsNot Nothing AndAlso _thisRate.PostingBucketNumber >= 1 Then
                    _outlet = _thisRate.PostingBucketNumber
                Else
                    _outlet = CInt(configDAL.GetConfigByKey("hotelinterface_salesoutlet", "1", -1, Nothing, "").ConfigValue)
                End If


                ' %t is replaced by the ticket number and %n by the guest's last name. The result
                ' is then padded or cut to exactly 18 characters, so "12345 Smith" gains seven
                ' trailing spaces.
                _message = configDAL.GetConfigByKey("hotelinterface_comment", "%t %n", -1, Nothing, "").ConfigValue
                _message = Replace(_message, "%t", thisTicket.TicketNumber)
                _message = Replace(_message, "%n", thisTicket.GuestLastName)
                _message = Mid(_message & Space(18), 1, 18)

                ' Rejects before any connection is made when the payment is below the computed
                ' total; an equal payment passes. For example, a fee of 20.00 with a payment of
                ' 19.99 returns -1021.
                If thisParkingFee.TotalFee > PaymentAmount Then
                    result = "{""error"":""-1021"", ""message"":""Payment has to be greater than the TotalFee""}"
                    Return False
                End If

                ' Changed TCP connection to allow for database connection
                ' to write the message to the database table for batch mode
                'Connect to Push Database
                If (UseBatchMode = False And _ip <> "" And _port <> 0) Or UseBatchMode Then

                    If UseBatchMode = False Then
                        ' A refused or unreachable connection throws into the inner handler, which
                        ' sets -911 while the method still returns True.
                        _tcpClient.Connect(_ip, _port)
                        _networkStream = _tcpClient.GetStream()
                    Else
                        _networkStream = Nothing
                    End If

                    ' In direct mode the stream must be both writable and readable, otherwise the
                    ' result is -1041.
                    If (UseBatchMode = False AndAlso _networkStream.CanWrite AndAlso _networkStream.CanRead) Or UseBatchMode Then

                        'posting message
                        _message = _currencyCode &
                                    Trim(Mid(_guestName, 1, 40)).PadRight(40, Chr(32)) &
                                    Trim(Mid(_guestRoomNumber, 1, 8)).PadRight(8, Chr(32)) &
                                    Trim(registrationNumber).PadRight(12, Chr(32)) &
                                    _chargeDescription &
                        _itemCode &
                                    _message &
                                    Space(16) & _outlet.ToString.PadLeft(10, "0") &
                                    _taxesChargeDescription &
                        _tipAmount &
                                    "<EOF>"


                        ' Support batch mode or immediate move of data to the push database
                        If UseBatchMode = False Then

                            ' ASCII encoding replaces any non-ASCII character in names with '?'.
                            Dim messageArray = Encoding.ASCII.GetBytes(_message)
                            _networkStream.Write(messageArray, 0, messageArray.Length)

                            ' Polls every 100 ms for up to 5000 ms until the interface has sent
                            ' reply data. The reply is not read here; the stream is handed on to
                            ' the next call.
                            Dim wait = 0
                            While _networkStream.DataAvailable = False And wait < 5000
                                Thread.Sleep(100)
                                wait += 100
                            End While
                        Else
                            ' In batch mode the message is stored as a batch transaction for the
                            ' ticket's hotel. Insert errors are only logged, so processing
                            ' continues to the posting step.
                            hotelDAL = New HotelInterfaceDAL

                            Try
                                batchTran = New HotelInterfaceBatchTransaction

                                batchTran.Message = _message
                                batchTran.HotelID = thisTicket.HotelID

                                hotelDAL.AddUpdateOrDeleteHotelInterfaceBatchTransaction(batchTran, Enums.Actions.Add, Nothing)

                            Catch ex As Exception
                                _log.Error("Error adding hotel interface message to database (batch mode). ", ex)
                            Finally

                                hotelDAL = Nothing

                            End Try

                        End If

                        ' Besides returning success, this call populates the posting object, and
                        ' its ReferenceNumber and FailedPostReason are read below. In batch mode
                        ' it receives a null stream and a null batch list.
                        postingSuccess = m_oPostingProcessTimer(_networkStream, thisTicket, thisParkingFee, UseBatchMode, batchTranList, _guestName, registrationNumber, EmployeeID, RequestLocationID, UserName, posting, referenceNumber)

                        Dim thisRateHandler As New PostingDAL
                        Dim insertCount As Integer = 0

                        Try
                            ' The posting record is stored whether the posting succeeded or
                            ' failed. A failed insert is only logged and does not change the
                            ' result.
                            thisRateHandler.AddUpdateOrDeletePosting(posting, Enums.Actions.Add, insertCount, Nothing, Nothing, "")
                        Catch ex As Exception
                            _log.Error("Error inserting posting record. ", ex)
                        End Try

                        If postingSuccess Then

                            If thisParkingFee.TotalFee > PaymentAmount Then
                                result = "{""error"":""-1021"", ""message"":""Payment has to be greater than the TotalFee""}"
                                Return False
                            Else
                                ' Records the request as paid with method 6, empty card and mobile
                                ' transaction lists, and the tip. A False return produces -1043
                                ' and no receipt.
                                If requestsDAL.SetRequestWithPayment(ParkingTransID, EmployeeID, RequestLocationID, RequestDateTime, RequestTypeID, RequestDateTime, thisParkingFee, thisTicket.GuestTypeID, UserName, thisTicket.HotelIsCheckedOut, 6, New List(Of CreditCardTransaction), New List(Of MobilePaymentTransaction), 0, "", False, -1, "", TipAmount, Nothing) Then

                                    ' The success object carries the reference number from the
                                    ' posting together with the fee, tax and discount totals, plus
                                    ' the comma-joined breakdown strings built earlier.
                                    result = "{""error"":""0"","
                                    result &= """message"":""Payment approved"","
                                    result &= """ReferenceNumber"":""" & posting.ReferenceNumber & ""","
                                    result &= """TicketNumber"":""" & thisTicket.TicketNumber & ""","
                                    result &= """TotalFee"":""" & thisParkingFee.TotalFee.ToString & ""","
                                    result &= """ParkingFee"":""" & thisParkingFee.ParkingFee.ToString & ""","
                                    result &= """Taxes"":" & """" & strTaxes & ""","
                                    result &= """TotalTaxes"":""" & thisParkingFee.TotalTax.ToString & ""","
                                    result &= """Discounts"":" & """" & strDiscounts & ""","
                                    result &= """TotalDiscounts"":""" & thisParkingFee.TotalDiscounts.ToString & """"
                                    result &= "}"

                                    'Continue to generate a receipt for the end user if this request came from the portal.

                                    If EmailAddress <> "" Then
                                        Dim req As New RequestProcessor
                                        thisCVPSRequest = New CVPSRequest
                                        thisCVPSResponse = New CVPSResponse

                                        thisCVPSRequest.Method = "CreateReceipt"
                                        thisCVPSRequest.Parameters.Add("Ticket", thisTicket)
                                        thisCVPSRequest.Parameters.Add("ParkingFee", thisParkingFee)
                                        thisCVPSRequest.Parameters.Add("ForValetApp", True)
                                        thisCVPSRequest.Parameters.Add("PaymentAmount", PaymentAmount)
                                        thisCVPSRequest.Parameters.Add("TipAmount", TipAmount)
                                        thisCVPSRequest.Parameters.Add("AmountTendered", Convert.ToDouble(PaymentAmount) + Convert.ToDouble(TipAmount))

                                        req.ProcessRequest(thisCVPSRequest, thisCVPSResponse)

                                        Dim _receiptBody As String = ""
                                        ' If receipt creation fails, the body stays empty and the
                                        ' email is still sent.
                                        If thisCVPSResponse IsNot Nothing AndAlso thisCVPSResponse.ResultError = 0 Then
                                            _receiptBody = thisCVPSResponse.ResultsObject
                                        End If

                                        'Send the receipt
                                        SendReceipt(EmailAddress, "Thank you for your purchase!", _receiptBody)
                                    End If
                                Else
                                    result = "{""error"":""-1043"", ""message"":""SetRequestWithPayment Return False, Not Able to perform the operation""}"
                                End If

                            End If
                        Else
                            ' The failure text comes from the posting object filled during the
                            ' posting step.
                            result = "{""error"":""-1040"", ""message"":""" & posting.FailedPostReason & """}"
                        End If

                    Else
                        result = "{""error"":""-1041"", ""message"":""Interface Not Available""}"
                    End If
                Else

                    result = "{""error"":""-1042"", ""message"":""Interface Not Setup""}"

                End If

            Catch ex As Exception
                ' Logs with the declaring type and method name, escapes the exception text for
                ' JSON, and then falls through to the final Return True.
                _log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
                result = "{""error"":""-911"",""message"":""" & System.Web.HttpUtility.JavaScriptStringEncode(ex.Message) & """}"
            End Try

        Catch ex As Exception
            ' Errors before the interface stage, including bad configuration conversions, return
            ' False with -911.
            _log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
            result = "{""error"":""-911"",""message"":""" & System.Web.HttpUtility.JavaScriptStringEncode(ex.Message) & """}"
            Return False
        Finally

            ' Runs on every exit, including the early Return False paths, and only assigns Nothing
            ' to local references.
            DiscountsArray = Nothing
            ValidationsArray = Nothing

            deviceDAL = Nothing
            ticketDAL = Nothing
            thisTicket = Nothing
            thisCVPSRequest = Nothing
            thisCVPSResponse = Nothing
            req2 = Nothing
            res2 = Nothing
            configDAL = Nothing
            offsetHoursItem = Nothing
            dateFormatItem = Nothing
            OffsetHours = Nothing
            DateFormat = Nothing
            customproviderDAL = Nothing
            providers = Nothing
            CustomLocation = Nothing
            postingDateTime = Nothing
            expirationDate = Nothing
            checkInDate = Nothing
            rateDAL = Nothing
            rates = Nothing
            discountDAL = Nothing
            ConfigDAL2 = Nothing
            UserDAL = Nothing
            ServiceDAL = Nothing
            thisParkingFee = Nothing
            thisUser = Nothing
            authUser = Nothing
            appDAL = Nothing
            dt = Nothing
            taxDAL = Nothing
            mpDAL = Nothing
            mpTran = Nothing
            customMapDAL = Nothing
            requestsDAL = Nothing
            customDiscountID = Nothing
            GuestPaymentTypeID = Nothing
            servicesDAL2 = Nothing
            NoHotelCheckout = Nothing
            hotelPostingMessage = Nothing
        End Try

        ' Reached after the inner Try finishes, whether it succeeded or set an error. True
        ' therefore means no early rejection and no outer exception, not that the posting
        ' succeeded.
        Return True

    End Function


End Class

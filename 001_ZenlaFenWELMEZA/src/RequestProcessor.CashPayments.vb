Imports System.ServiceModel
Imports System.Xml.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Net.Json
Imports System.Math
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports ZenlaFen.CVPS_DAL
Imports CommonUtilities
Imports System.Linq
Imports ZenlaFen.CVPS_Objects
Imports DAL = ZenlaFen.CVPS_DAL
Imports Objects = ZenlaFen.CVPS_Objects

Partial Public Class RequestProcessor

#Region "Ticket"

#Region "Cash Ticket"

    Public Function ProcessCashPaymentAndRequest(ByVal ParkingTransID As Int64,
                                                    ByVal EmployeeID As Integer, ByVal RequestDateTime As DateTime, ByVal RequestByEmployeeID As Integer,
                                                    ByVal RequestLocationID As Integer, ByVal UserName As String, ByVal PaymentAmount As Decimal,
                                                    ByVal DiscountIDs As List(Of String), ByVal ValidationCodes As List(Of String),
                                                    ByVal EmailAddress As String, ByVal IsHotelCheckOut As Boolean, ByVal IsPrepaid As Boolean,
                                                    ByVal TipAmount As Decimal, ByVal AmountTendered As Decimal, ByVal ChangeDue As Decimal,
                                                    ByRef result As String, Optional ByVal SessionKey As String = "", Optional ByVal MAC As String = "",
                                                    Optional ByVal RequestTypeID As Integer = RequestType.Payment) As Boolean
        result = "{""error"":""0""}"

        '1. make sure if there are discounts to apply for validations
        Dim discountsList As New List(Of String)(If(DiscountIDs, New List(Of String)))
        ' Both lists are built as copies of the caller's lists, or as empty lists when Nothing is
        ' passed. So the rate's default discount appended later never changes the caller's list,
        ' and a Nothing argument just makes its loop run zero times.
        Dim validationsList As New List(Of String)(If(ValidationCodes, New List(Of String)))
        ' Gets PaymentAmount, not the calculated fee, and is the base of every cash amount
        ' recorded later. For example, PaymentAmount 12 with TipAmount 2 records a cash amount of
        ' 14.
        Dim amountDue As Double = 0

        ' Loads the ticket below and, when a discount switches the rate, writes the changed ticket
        ' back before any payment is recorded.
        Dim tm_dal As DAL.ValetHandler.TicketsDAL = New DAL.ValetHandler.TicketsDAL
        ' Used only on the external web service path, to turn the MAC argument into a DeviceID
        ' string for that service.
        Dim device_dal As DAL.SystemHandler.DeviceDAL = New DAL.SystemHandler.DeviceDAL
        Dim t As Objects.TicketInformation

        '2. get the correct fee, considering discounts
        Dim request_processor As RequestProcessor = New RequestProcessor
        ' calc_request is filled with fee parameters during setup and later rebuilt from scratch
        ' for the CreateReceipt call when an email address is given.
        Dim calc_request As ZenlaFen.CVPS_Objects.CVPSRequest
        Dim calc_response As ZenlaFen.CVPS_Objects.CVPSResponse

        ' Replaced by a new instance inside the Try. Every configuration read in this method goes
        ' through this variable.
        Dim config_dal As DAL.SystemHandler.ConfigSystemItemsDAL = New DAL.SystemHandler.ConfigSystemItemsDAL
        Dim m_config As ZenlaFen.CVPS_Objects.ConfigSystemItem
        Dim m_dateConfig As ZenlaFen.CVPS_Objects.ConfigSystemItem
        Dim m_checkoutConfig As ZenlaFen.CVPS_Objects.ConfigSystemItem

        ' -1 is sent as the CustomProvider parameter when no default custom provider exists.
        Dim providerID As Integer = -1
        Dim m_providers As List(Of Objects.CustomProviderItem)
        ' These flags keep their False or empty defaults whenever the matching config item comes
        ' back as Nothing.
        Dim UseCalendarRates As Boolean = False
        Dim UseHybridRates As Boolean = False
        Dim ShowBilledAmount As Boolean = False
        Dim CustomLocation As String = String.Empty

        Dim RequestDate As DateTime
        Dim discountRateID As String = ""
        Dim rates As List(Of Objects.Rate)
        ' Created after the rate lookup. Also used after payment to save the ticket's discounts
        ' with their cash transaction link.
        Dim discounts_dal As DAL.RatesHandler.DiscountsDAL
        Dim calc_request_discounts As ZenlaFen.CVPS_Objects.CVPSRequest
        Dim calc_response_discounts As ZenlaFen.CVPS_Objects.CVPSResponse

        ' Filled after the fee calculation with comma-joined "description:amount" pairs and copied
        ' into the Taxes and Discounts fields of the success JSON.
        Dim taxCalculation As String = String.Empty
        Dim discountCalculation As String = String.Empty

        Try

            ' The checks run in order and the first failure wins. For example, ParkingTransID 0
            ' together with EmployeeID 0 reports only -1001.
            If ParkingTransID < 1 Then
                result = ("{""error"":""-1001"",""message"":""ParkingTransID is missing""}")
                Return False
            End If

            If EmployeeID < 1 Then
                result = ("{""error"":""-1014"",""message"":""EmployeeID is missing""}")
                Return False
            End If

            ' A Nothing UserName makes Equals throw, and the outer Catch reports that as -911
            ' rather than -1015.
            If UserName.Equals(String.Empty) Then
                result = ("{""error"":""-1015"",""message"":""Username is empty""}")
                Return False
            End If

            ' Whether a date counts as empty is decided by DBHelper, so the same test is reused
            ' below for the ticket's stored timestamps.
            If DBHelper.IsEmptyDotNetDateTime(RequestDateTime) Then
                result = ("{""error"":""-1016"",""message"":""RequestDateTime is empty""}")
                Return False
            End If

            ' Only negative amounts are rejected here. A PaymentAmount of 0 passes and is judged
            ' later against the calculated TotalFee.
            If PaymentAmount < 0 Then
                result = ("{""error"":""-1017"",""message"":""PaymentAmount is empty""}")
                Return False
            End If

            ' Every later step works on this in-memory ticket. Its discounts, rate and timestamps
            ' are changed before the fee is calculated.
            t = tm_dal.RetrieveTicketByParkingTransID(ParkingTransID)

            If (t Is Nothing) Then
                result = ("{""error"":""-1018"",""message"":""Ticket not found""}")
                Return False
            Else
                ' The caller's check-out flag replaces the stored value. It drives the VIP branch
                ' below and is passed to every request save.
                t.HotelIsCheckedOut = IsHotelCheckOut
            End If

            ' Kept separate from the calculated fee, so the cash record shows what was actually
            ' paid. For example, a fee of 10 paid with 12 records 12 plus any tip.
            amountDue = PaymentAmount

            calc_request = New Objects.CVPSRequest
            calc_response = New Objects.CVPSResponse
            ' Named for the fee calculation, although the fee itself is obtained from
            ' ReturnParkingFeeObjectWithRateSwitch, which takes the ticket directly.
            calc_request.Method = "CalculateParkingFee"

            config_dal = New DAL.SystemHandler.ConfigSystemItemsDAL

            Dim m_dOffsetHours As Integer = 0
            Dim m_sDateFormat As String = "MM/dd/yyyy"

            ' m_checkoutConfig is read once here and used later in both non-prepaid local
            ' branches, where its ConfigValue is compared with "false" after ToLower. If this item
            ' came back as Nothing, that comparison would throw and be reported as -911.
            m_config = config_dal.GetConfigByKey("OffsetHours", "0", -1)
            m_dateConfig = config_dal.GetConfigByKey("DateFormat", m_sDateFormat, -1)
            m_checkoutConfig = config_dal.GetConfigByKey("request_HotelPaymentNoCheckout", "true", -1)

            If Not (m_config Is Nothing) Then
                ' CInt throws on a non-numeric value, which ends the method through the outer
                ' Catch with -911.
                m_dOffsetHours = CInt(m_config.ConfigValue)
            End If

            providerID = -1
            m_providers = New DAL.SystemHandler.CustomProvidersDAL().RetrieveDefaultCustomProviders()
            If Not m_providers Is Nothing AndAlso m_providers.Count > 0 Then
                ' Only the first default provider is used, even when several are returned.
                providerID = m_providers.FirstOrDefault.CustomProviderID
            End If

            ' CBool accepts "True" or "False" in any case and throws on other text, which is
            ' reported as -911.
            m_config = config_dal.GetConfigByKey("request_usecalendarrates", "False")
            If Not m_config Is Nothing Then
                UseCalendarRates = CBool(m_config.ConfigValue)
            End If

            m_config = config_dal.GetConfigByKey("request_usehybridrates", "False")
            If Not m_config Is Nothing Then
                UseHybridRates = CBool(m_config.ConfigValue)
            End If

            m_config = config_dal.GetConfigByKey("request_ShowBilledAmount", "False")
            If Not m_config Is Nothing Then
                ShowBilledAmount = CBool(m_config.ConfigValue)
            End If

            m_config = config_dal.GetConfigByKey("player_interfacelocation", String.Empty)
            If Not m_config Is Nothing Then
                CustomLocation = m_config.ConfigValue.ToString
            End If

            ' Each setting is serialized into a string through SerializationHelpers before it is
            ' added, matching how Discounts, Services and Ticket are added below.
            calc_request.Parameters.Add("CustomProvider", SerializationHelper.SerializationHelpers.Serialize(Of Integer)(providerID))
            calc_request.Parameters.Add("UseCalendarRates", SerializationHelper.SerializationHelpers.Serialize(Of Boolean)(UseCalendarRates))
            calc_request.Parameters.Add("UseHybridRates", SerializationHelper.SerializationHelpers.Serialize(Of Boolean)(UseHybridRates))
            calc_request.Parameters.Add("GetBilledAmount", SerializationHelper.SerializationHelpers.Serialize(Of Boolean)(ShowBilledAmount))
            calc_request.Parameters.Add("CustomLocation", SerializationHelper.SerializationHelpers.Serialize(Of String)(CustomLocation))

            If Not m_dateConfig Is Nothing Then
                If (m_dateConfig.ConfigValue <> "") Then
                    Dim m_sDate As String = m_dateConfig.ConfigValue
                End If
            End If

            ' Converting a DateTime value returns the same value, so RequestDate equals
            ' RequestDateTime.
            RequestDate = Convert.ToDateTime(RequestDateTime)

            ' Missing paid and request timestamps are filled with the request time, so the ticket
            ' handed to the fee calculation carries both. Timestamps already stored are kept.
            If DBHelper.IsEmptyDotNetDateTime(t.PaidDateTime) _
            Then
                t.PaidDateTime = RequestDate
            End If

            If DBHelper.IsEmptyDotNetDateTime(t.RequestDateTime) _
            Then
                t.RequestDateTime = RequestDate
            End If

            ' Any discount whose DiscountRateID is positive overwrites this value, so the last
            ' such discount processed wins. For example, discounts with rate IDs 0, 7 and 9 in
            ' that order leave "9".
            discountRateID = ""

            ' New discounts are appended to whatever the ticket already holds, so discounts saved
            ' earlier stay part of the calculation.
            If t.Discounts Is Nothing Then
                t.Discounts = New List(Of TicketDiscountInformation)
            End If

            ' Only the first returned rate is looked at, and only to find its default discount.
            rates = New DAL.RatesHandler.RatesDAL().RetrieveRates(t.RateID, "", "NORMAL")

            If (Not rates Is Nothing) AndAlso (rates.Count > 0) Then
                Dim rate As ZenlaFen.CVPS_Objects.Rate = rates(0)
                If (Not rate Is Nothing) AndAlso (rate.DefaultDiscountID > 0) Then
                    ' The Integer ID is converted to a string and appended after the caller's IDs,
                    ' so it is processed last. Its DiscountRateID, if positive, therefore
                    ' overrides earlier ones. If the caller already passed the same ID, it is
                    ' added twice.
                    discountsList.Add(rate.DefaultDiscountID)
                End If
            End If
            discounts_dal = New DAL.RatesHandler.DiscountsDAL
            'discounts by ID
            For Each did As String In discountsList
                ' Any ID that cannot be loaded aborts with -1019 before anything is written to the
                ' database. Discounts added to t.Discounts so far stay in memory only.
                Dim d As Objects.Discount = discounts_dal.RetrieveDiscount(did)

                If (d Is Nothing) Then
                    result = ("{""error"":""-1019"", ""message"":""Could not retrieve discount""}")
                    Return False
                Else
                    Dim discountTicketItem As New TicketDiscountInformation
                    discountTicketItem.DiscountID = d.DiscountID
                    discountTicketItem.DiscountDesc = d.DiscountDesc
                    discountTicketItem.DiscountGroupID = d.DiscountGroupID
                    discountTicketItem.DiscountGroupDesc = d.DiscountGroupDesc
                    discountTicketItem.DiscountNumber = d.ScanNumber
                    discountTicketItem.Notes = d.Notes
                    discountTicketItem.IsOverride = False
                    ' Only discounts added by ID set UseInCalculation. The validation items built
                    ' below leave it at its default.
                    discountTicketItem.UseInCalculation = True

                    ' The discount type is chosen by priority: percentage first, then
                    ' complimentary hours, then flat fee. For example, a discount with 10 percent
                    ' and a flat fee of 5 becomes a percentage item with all amounts at 0. In the
                    ' complimentary-hours branch the copied percentage is never above 0.
                    If (d.DiscountPercentage > 0) Then
                        discountTicketItem.ActualAmount = 0
                        discountTicketItem.ConfigAmount = 0
                        discountTicketItem.ConfigFlatFee = 0
                        discountTicketItem.ConfigPercentage = d.DiscountPercentage
                    ElseIf (Convert.ToDouble(d.DiscountComplimentaryHours) > 0) Then
                        discountTicketItem.ActualAmount = 0
                        discountTicketItem.ConfigAmount = 0
                        discountTicketItem.ConfigFlatFee = 0
                        discountTicketItem.ConfigComplimentaryHours = d.DiscountComplimentaryHours
                        discountTicketItem.ConfigPercentage = d.DiscountPercentage
                    Else
                        ' A flat-fee discount fills its actual, configured and flat-fee amounts
                        ' from the same value before calculation. Zero-valued discounts also land
                        ' here.
                        discountTicketItem.ActualAmount = d.DiscountFlatFee
                        discountTicketItem.ConfigAmount = d.DiscountFlatFee
                        discountTicketItem.ConfigFlatFee = d.DiscountFlatFee
                        discountTicketItem.ConfigPercentage = 0
                    End If

                    If d.DiscountRateID > 0 Then
                        discountRateID = d.DiscountRateID
                    End If

                    ' Added to the ticket object that is serialized into calc_request and passed
                    ' to the fee calculation.
                    t.Discounts.Add(discountTicketItem)
                End If
            Next

            'discounts by validations
            For Each validationCode As String In validationsList
                ' Each validation code is resolved through a separate ProcessRequest call using
                ' the RetrieveDiscountScan method. The raw code is added unserialized, unlike the
                ' calc_request parameters.
                calc_request_discounts = New Objects.CVPSRequest
                calc_response_discounts = New Objects.CVPSResponse
                calc_request_discounts.Method = "RetrieveDiscountScan"
                calc_request_discounts.Parameters.Add("DiscountScan", validationCode)

                request_processor.ProcessRequest(calc_request_discounts, calc_response_discounts)

                Dim m_discount As Objects.Discount = Nothing

                ' A lookup failure reuses error code -1016 and appends the inner message to the
                ' text.
                If calc_response_discounts.ResultError <> 0 Then
                    result = ("{""error"":""-1016"", ""message"":""Could not retrieve validation: " + calc_response_discounts.Message + """}")
                    Return False
                Else
                    ' ResultsObject is assigned to a Discount variable, so an object of any other
                    ' type would throw here and be reported as -911.
                    m_discount = calc_response_discounts.ResultsObject
                    If (m_discount Is Nothing) Then
                        result = ("{""error"":""-1007"", ""message"":""Could not retrieve validation: Discount is NULL""}")
                        Return False
                    Else
                        ' The usage check runs only after the code resolves to a discount. An
                        ' unknown code therefore reports a lookup error and never -1020.
                        If discounts_dal.IsValidationUsed(validationCode) Then
                            'a validation that has already been used or has reached its maximum usages cannot be used anymore
                            result = ("{""error"":""-1020"", ""message"":""Validation has already been used or reach the max amount of usages""}")
                            Return False
                        Else
                            Dim discountTicketItem As New TicketDiscountInformation
                            discountTicketItem.DiscountID = m_discount.DiscountID
                            discountTicketItem.DiscountDesc = m_discount.DiscountDesc
                            discountTicketItem.DiscountGroupID = m_discount.DiscountGroupID
                            discountTicketItem.DiscountGroupDesc = m_discount.DiscountGroupDesc
                            discountTicketItem.DiscountNumber = m_discount.ScanNumber
                            discountTicketItem.Notes = m_discount.Notes
                            discountTicketItem.IsOverride = False

                            ' The same priority of percentage, then complimentary hours, then flat
                            ' fee applies as for discounts added by ID.
                            If (m_discount.DiscountPercentage > 0) Then
                                discountTicketItem.ActualAmount = 0
                                discountTicketItem.ConfigAmount = 0
                                discountTicketItem.ConfigFlatFee = 0
                                discountTicketItem.ConfigPercentage = m_discount.DiscountPercentage
                            ElseIf (Convert.ToDouble(m_discount.DiscountComplimentaryHours) > 0) Then
                                discountTicketItem.ActualAmount = 0
                                discountTicketItem.ConfigAmount = 0
                                discountTicketItem.ConfigFlatFee = 0
                                discountTicketItem.ConfigComplimentaryHours = m_discount.DiscountComplimentaryHours
                                discountTicketItem.ConfigPercentage = m_discount.DiscountPercentage
                            Else
                                discountTicketItem.ActualAmount = m_discount.DiscountFlatFee
                                discountTicketItem.ConfigAmount = m_discount.DiscountFlatFee
                                discountTicketItem.ConfigFlatFee = m_discount.DiscountFlatFee
                                discountTicketItem.ConfigPercentage = 0
                            End If

                            ' Validation discounts take part in the same last-one-wins rate switch
                            ' as discounts added by ID.
                            If m_discount.DiscountRateID > 0 Then
                                discountRateID = m_discount.DiscountRateID
                            End If

                            t.Discounts.Add(discountTicketItem)
                        End If

                    End If
                End If
            Next

            ' Services are never added here. The list only needs to exist so it can be serialized
            ' and the fee result can carry services.
            If t.Services Is Nothing Then
                t.Services = New List(Of TicketServiceInformation)
            End If

            ' Serialized only after both loops, so the parameter holds the stored, default,
            ' ID-based and validation discounts together.
            calc_request.Parameters.Add("Discounts", SerializationHelper.SerializationHelpers.Serialize(Of List(Of TicketDiscountInformation))(t.Discounts))
            calc_request.Parameters.Add("Services", SerializationHelper.SerializationHelpers.Serialize(Of List(Of TicketServiceInformation))(t.Services))

            ' An empty discountRateID is not numeric, so the ticket keeps its rate. A value such
            ' as "7" switches RateID before the fee is calculated, so the fee uses the discount's
            ' rate.
            If IsNumeric(discountRateID) Then
                t.RateID = discountRateID
            End If

            calc_request.Parameters.Add("Ticket", SerializationHelper.SerializationHelpers.Serialize(Of TicketInformation)(t))

            ' The fee is computed from t itself, so the discount list and rate switch applied
            ' above directly shape TotalFee, Taxes and the calculated Discounts.
            calc_response = request_processor.ReturnParkingFeeObjectWithRateSwitch(t, RequestDateTime, "Total", True)

            Dim m_oParkingFee As Objects.ParkingFee = Nothing

            ' A Nothing response leaves m_oParkingFee as Nothing, which the next check reports as
            ' -1008.
            If Not calc_response Is Nothing Then
                If (calc_response.ResultError <> 0) Then
                    result = ("{""error"":""-1016"", ""message"":""Could not calculate fee: " + calc_response.Message + """}")
                    Return False
                Else
                    m_oParkingFee = calc_response.ResultsObject
                End If
            End If

            'verify that the TotalFee is correct
            Dim expectedAmount As String

            If (Not m_oParkingFee Is Nothing) Then
                expectedAmount = m_oParkingFee.TotalFee
            Else
                result = ("{""error"":""-1008"", ""message"":""Could not calculate fee""}")
                Return False
            End If

            ' This runs before the three recording paths split, so it applies to the prepaid path
            ' as well. For example, a TotalFee of 15 against a payment of 12 returns -1021, while
            ' 15 against 15 passes.
            If m_oParkingFee.TotalFee > PaymentAmount Then
                result = ("{""error"":""-1021"", ""message"":""Total Fee is greater that the Payment Amount.""}")
                Return False
            End If

            taxCalculation = String.Empty
            ' Builds the string from the calculated taxes. For example, taxes "City" 1 and "State"
            ' 2 give "City:1,State:2". A Nothing Taxes list would throw and be reported as -911.
            For Each m_tax As TicketTaxesInformation In m_oParkingFee.Taxes
                If String.IsNullOrEmpty(taxCalculation) Then
                    taxCalculation = String.Format("{0}:{1}", m_tax.TaxDesc, m_tax.Amount)
                Else
                    taxCalculation = taxCalculation + String.Format(",{0}:{1}", m_tax.TaxDesc, m_tax.Amount)
                End If
            Next

            discountCalculation = String.Empty
            ' Uses the discounts as returned by the fee calculation, so ActualAmount is the
            ' calculated value rather than the configured amounts set above.
            For Each m_discount As TicketDiscountInformation In m_oParkingFee.Discounts
                If String.IsNullOrEmpty(discountCalculation) Then
                    discountCalculation = String.Format("{0}:{1}", m_discount.DiscountDesc, m_discount.ActualAmount)
                Else
                    discountCalculation = discountCalculation + String.Format(",{0}:{1}", m_discount.DiscountDesc, m_discount.ActualAmount)
                End If
            Next

            Dim user_dal As DAL.SystemHandler.UserDAL = New DAL.SystemHandler.UserDAL
            ' The valet is looked up by UserName, not by EmployeeID. The resulting UserID is
            ' stamped on every cash transaction below.
            Dim valet As ZenlaFen.CVPS_Objects.User = user_dal.RetrieveUserByUsername(UserName)

            If (valet Is Nothing) Then
                result = ("{""error"":""-1022"", ""message"":""User not found""}")
                Return False
            End If

            ' Copies the user record into the authenticated-user shape that the cash transaction
            ' and ticket discount DAL calls take.
            Dim auth_info As New Objects.AuthenticatedUserInformation
            auth_info.UserID = valet.UserID
            auth_info.Username = valet.Username
            auth_info.Password = valet.Password
            auth_info.UserProfileID = valet.UserProfileID
            auth_info.FirstName = valet.FirstName
            auth_info.EmailAddress = valet.EmailAddress
            auth_info.LastName = valet.LastName
            auth_info.SessionKey = valet.SessionKey
            auth_info.PasswordExpirationDays = valet.PasswordExpirationDays
            auth_info.EmployeeID = valet.EmployeeID
            auth_info.LogonAttempts = valet.LogonAttempts
            auth_info.PWD = valet.PWD

            ' Ticket taxes are written before any request is saved, so they remain updated even if
            ' saving the request fails later.
            If m_oParkingFee.Taxes.Count > 0 Then
                Dim tax_dal As New DAL.ParkingHandler.TaxesDAL
                tax_dal.UpdateTicketTaxes(ParkingTransID, m_oParkingFee.Taxes)
            End If

            'process the payment and the request
            Dim m_requests_dal As DAL.ValetHandler.RequestsDAL = New DAL.ValetHandler.RequestsDAL

            ' Stays False on the prepaid path. On the other paths it is set by the request save
            ' calls and gates the cash transaction.
            Dim bRequestAdded As Boolean = False

            ' Saves the switched rate to the database before the payment outcome is known. This
            ' happens on all three paths.
            If (discountRateID <> "") Then
                t.RateID = discountRateID

                'update the ticket in db with this new rateid
                tm_dal.UpdateTicket(t)
            End If

            ' the designaws config item is not obsolete due to backward compatablity
            Dim DesignaWSConfigItem As ConfigSystemItem = New DAL.SystemHandler.ConfigSystemItemsDAL().GetConfigByKey("DESIGNAWS", "", 1)
            ' The external web service path needs two things: a non-empty URL in the DESIGNAWS
            ' config item, and a first mapped custom provider whose CustomName matches exactly,
            ' including case.
            Dim designa_custom_provider As Boolean = False
            Dim customproviders_dal As DAL.CustomHandler.CustomMappingsDAL = New DAL.CustomHandler.CustomMappingsDAL
            Dim mapped_custom_providers As List(Of CustomProviderItem) = customproviders_dal.RetrieveCustomProviders(0, True)
            If (Not mapped_custom_providers Is Nothing AndAlso mapped_custom_providers.Count > 0) _
                AndAlso mapped_custom_providers(0).CustomName = "DESIGNA" Then
                designa_custom_provider = True
            End If

            'final check to eliminate the prepayment scenario from (request_HotelPaymentNoCheckout)
            Dim PrepayBool As Boolean = False
            ' Chooses between the prepaid path at the end, which records cash without saving a
            ' request, and the non-prepaid paths.
            PrepayBool = IsPrepaid


            ' Non-prepaid paths follow. The external web service is used when its URL and provider
            ' mapping are both set. The first local branch runs when the config item exists
            ' without both. The second local branch runs when the config item is missing.
            If Not PrepayBool Then

                If Not DesignaWSConfigItem Is Nothing Then
                    'if DESIGNAWS link is set in the config, call the DESIGNAWS service
                    If DesignaWSConfigItem.ConfigValue <> "" And designa_custom_provider = True Then

                        Try
                            ' The service URL comes from the config item. ProcessPayment is called
                            ' with False first and, only after the request is saved, again with
                            ' True.
                            Dim designaServices As New DESIGNAWS.DESIGNAWS
                            designaServices.Url = DesignaWSConfigItem.ConfigValue
                            ' If no device matches MAC, DeviceID is read from Nothing and throws.
                            ' The rethrow below turns that into -911.
                            Dim valet_pmt_result As ZenlaFen.WELMEZA.DESIGNAWS.ValetPaymentNotificationReturnValue = designaServices.ProcessPayment(CType(ParkingTransID, Long), device_dal.RetrieveDeviceByMACAddresses(MAC).DeviceID.ToString, RequestLocationID, False)

                            ' When the service returns Nothing, nothing is saved and result keeps
                            ' the success value preset at the start.
                            If Not valet_pmt_result Is Nothing Then

                                ' Any nonzero code first sets the generic 10000 result, and the
                                ' listed codes then replace it with their own. For example, 10102
                                ' reports its own message, while 10103 stays 10000.
                                If valet_pmt_result.CPMSErrorCode <> 0 Then
                                    result = "{""error"":""10000"",""message"":""ProcessPayment failed""}"
                                    If valet_pmt_result.CPMSErrorCode = 10101 Then
                                        result = "{""error"":""10101"",""message"":""CPMS Ticket not found""}"
                                    End If
                                    If valet_pmt_result.CPMSErrorCode = 10102 Then
                                        result = "{""error"":""10102"",""message"":""No CPMS entry terminal found in valet parking area""}"
                                    End If
                                    If valet_pmt_result.CPMSErrorCode = 10105 Then
                                        result = "{""error"":""10105"",""message"":""ValetAreaCode not found in the ValetCarparkMapping table""}"
                                    End If
                                    If valet_pmt_result.CPMSErrorCode = 10106 Then
                                        result = "{""error"":""10106"",""message"":""Data Mart Update Failed""}"
                                    End If
                                    If valet_pmt_result.CPMSErrorCode = 10107 Then
                                        result = "{""error"":""10107"",""message"":""Ticket Has Previously Been Converted""}"
                                    End If
                                    Return False
                                Else

                                    ' This path saves the request without a TipAmount and records
                                    ' no local cash transaction, discount link or tax link.
                                    bRequestAdded = m_requests_dal.SetRequestWithPayment(
                                     ParkingTransID, EmployeeID,
                                     RequestLocationID, RequestDateTime,
                                     RequestTypeID, RequestDateTime,
                                     m_oParkingFee, t.GuestTypeID, UserName, t.HotelIsCheckedOut, 1, New List(Of CreditCardTransaction),
                                     New List(Of MobilePaymentTransaction), 0, "")

                                    If bRequestAdded Then
                                        ' The confirming call uses the same device lookup.
                                        ' Afterwards result is set to plain success, without the
                                        ' fee details the local paths return.
                                        valet_pmt_result = designaServices.ProcessPayment(CType(ParkingTransID, Long), device_dal.RetrieveDeviceByMACAddresses(MAC).DeviceID.ToString, RequestLocationID, True)
                                        result = "{""error"":""0""}"
                                    Else
                                        result = ("{""error"":""-1011"",""message"":""Request not saved.""}")
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                            ' Rethrows so the outer Catch logs the error and reports -911.
                            Throw
                        End Try
                    Else
                        ' Only when request_HotelPaymentNoCheckout is "false" (any case) can a
                        ' request be saved without payment. That happens for a VIP guest who is
                        ' not checked out. For example, config "False", VIP and not checked out
                        ' goes to SetRequestWithoutPayment, while any other config value always
                        ' saves with payment.
                        If (m_checkoutConfig.ConfigValue.ToLower = "false") Then
                            If (t.SystemGuestTypeID = CInt(Constants.SystemGuestTypeID.VIPProgram)) Then
                                If Not t.HotelIsCheckedOut Then
                                    bRequestAdded = m_requests_dal.SetRequestWithoutPayment(ParkingTransID, EmployeeID, RequestLocationID, RequestDateTime, RequestTypeID, True, t.HotelIsCheckedOut)
                                Else
                                    ' Three optional parameters are skipped so that TipAmount
                                    ' lands in the position that follows them.
                                    bRequestAdded = m_requests_dal.SetRequestWithPayment(
                                            ParkingTransID, EmployeeID,
                                            RequestLocationID, RequestDateTime,
                                            RequestTypeID, RequestDateTime,
                                            m_oParkingFee, t.GuestTypeID,
                                            UserName, t.HotelIsCheckedOut, 1,
                                            New List(Of CreditCardTransaction),
                                            New List(Of MobilePaymentTransaction),
                                            0, "", , , , TipAmount)
                                End If
                            Else
                                bRequestAdded = m_requests_dal.SetRequestWithPayment(
                                        ParkingTransID, EmployeeID,
                                        RequestLocationID, RequestDateTime,
                                        RequestTypeID, RequestDateTime,
                                        m_oParkingFee, t.GuestTypeID,
                                        UserName, t.HotelIsCheckedOut, 1,
                                        New List(Of CreditCardTransaction),
                                        New List(Of MobilePaymentTransaction),
                                        0, "", , , , TipAmount)
                            End If
                        Else
                            bRequestAdded = m_requests_dal.SetRequestWithPayment(
                                    ParkingTransID, EmployeeID,
                                    RequestLocationID, RequestDateTime,
                                    RequestTypeID, RequestDateTime,
                                    m_oParkingFee, t.GuestTypeID,
                                    UserName, t.HotelIsCheckedOut, 1,
                                    New List(Of CreditCardTransaction),
                                    New List(Of MobilePaymentTransaction),
                                    0, "", , , , TipAmount)
                        End If

                        ' The cash transaction is recorded whenever a request was saved. This
                        ' includes the VIP case saved without payment.
                        If bRequestAdded Then
                            Dim app_dal As DAL.SystemHandler.ApplicationsDAL = New DAL.SystemHandler.ApplicationsDAL
                            ' The transaction time is taken from GetServerDateTime rather than
                            ' from RequestDateTime.
                            Dim server_date_time As DateTime = app_dal.GetServerDateTime()
                            'cash transaction
                            Dim cash_dal As New DAL.ParkingHandler.CashTransactionDAL
                            Dim cash_trans As New Objects.CashTransaction
                            ' The tip is included in Amount and also stored on its own. For
                            ' example, a payment of 12 with a tip of 2 gives Amount 14 and
                            ' TipAmount 2.
                            cash_trans.Amount = amountDue + TipAmount
                            cash_trans.LocationID = RequestLocationID
                            cash_trans.ParkingTransID = ParkingTransID
                            cash_trans.StatusCode = "A"
                            cash_trans.TicketNumber = t.TicketNumber
                            cash_trans.TransactionDateTime = server_date_time
                            cash_trans.UserID = auth_info.UserID
                            cash_trans.TipAmount = TipAmount
                            cash_trans.AmountTendered = AmountTendered

                            ' The insert is skipped only when
                            ' request_prevent_zero_trans_after_prepaid is TRUE, Amount is 0 and
                            ' TotalPrepaid is above 0. For example, with config TRUE, payment 0,
                            ' tip 0 and prepaid 10, nothing is inserted. With prepaid 0, a
                            ' zero-amount record is still inserted.
                            Dim AddZeroCashTransAfterPrepayBol As Boolean = True
                            Dim m_config_prevent_zero_trans_after_prepaid As ZenlaFen.CVPS_Objects.ConfigSystemItem _
                            = config_dal.GetConfigByKey("request_prevent_zero_trans_after_prepaid", "FALSE", -1)
                            ' Logs the three inputs of the decision. Reading ConfigValue here
                            ' throws if the config item came back as Nothing.
                            _log.Info(String.Format("{0}={1}",
                                        "request_prevent_zero_trans_after_prepaid",
                                        m_config_prevent_zero_trans_after_prepaid.ConfigValue))
                            _log.Info(String.Format("{0}={1}", "m_oParkingFee.TotalPrepaid", m_oParkingFee.TotalPrepaid))
                            _log.Info(String.Format("{0}={1}", "CashTrans.Amount", cash_trans.Amount))
                            If (config_dal.GetConfigByKey("request_prevent_zero_trans_after_prepaid", "FALSE", -1).ConfigValue.ToUpper.Equals("TRUE") And cash_trans.Amount = CType(0, Decimal) And m_oParkingFee.TotalPrepaid > CType(0, Decimal)) Then
                                AddZeroCashTransAfterPrepayBol = False
                            ElseIf (config_dal.GetConfigByKey("request_prevent_zero_trans_after_prepaid", "FALSE", -1).ConfigValue.ToUpper.Equals("FALSE") And cash_trans.Amount = CType(0, Decimal)) Then
                                AddZeroCashTransAfterPrepayBol = True
                            ElseIf cash_trans.Amount > CType(0, Decimal) Then
                                AddZeroCashTransAfterPrepayBol = True
                            End If

                            Dim isCashTransactionUpdated As Boolean = True
                            If AddZeroCashTransAfterPrepayBol Then
                                ' The Boolean it returns gates the tax link below. The
                                ' TransactionID read afterwards is taken from cash_trans after
                                ' this call.
                                isCashTransactionUpdated = cash_dal.AddUpdateOrDeleteCashTransaction(cash_trans, CInt(Enums.Actions.Insert), auth_info)

                                'SMARKING
                                SendTransactionToSmarkingLocal(t, m_oParkingFee.Discounts, PrepayBool, cash_trans, Nothing, Nothing, Nothing)

                                If m_oParkingFee.Discounts.Count > 0 Then
                                    'assign the cash transaction to the discount
                                    For Each discount As TicketDiscountInformation In m_oParkingFee.Discounts
                                        ' Only discounts not yet linked (0 or less) get this
                                        ' transaction. For example, a discount at 0 gets the new
                                        ' ID, while one already at 120 stays 120.
                                        If discount.Cash_TransactionID <= 0 Then
                                            discount.Cash_TransactionID = cash_trans.TransactionID
                                        End If
                                    Next
                                    ' Saves the whole calculated discount list, including items
                                    ' whose link was left unchanged.
                                    discounts_dal.UpdateTicketDiscounts(ParkingTransID, m_oParkingFee.Discounts, auth_info)
                                End If

                                If m_oParkingFee.Services.Count > 0 Then
                                    'assign the cash transaction to the service
                                    For Each service As TicketServiceInformation In m_oParkingFee.Services
                                        If service.Cash_TransactionID <= 0 Then
                                            service.Cash_TransactionID = cash_trans.TransactionID
                                        End If
                                    Next
                                    Dim service_dal As New DAL.RatesHandler.ServicesDAL
                                    service_dal.UpdateTicketServices(ParkingTransID, m_oParkingFee.Services)
                                End If


                                ' Taxes are linked only when the payment is above 0 and the insert
                                ' returned True. A zero payment leaves the taxes unlinked.
                                If amountDue > 0 Then
                                    'UPDATES THE TAX AMOUNTS WITH THE CASH TRANSACTION ID
                                    If m_oParkingFee.Taxes.Count > 0 And isCashTransactionUpdated Then
                                        cash_dal.UpdateCashTaxes(cash_trans.TransactionID, m_oParkingFee.Taxes)
                                    End If
                                End If

                                ' The hotel posting gets a new CashTransaction rebuilt from the
                                ' same values. It carries neither AmountTendered nor the
                                ' TransactionID of the inserted record.
                                If (config_dal.GetConfigByKey("hotelinterface_cashcredittoroom", "FALSE", -1).ConfigValue.ToUpper.Equals("TRUE")) Then
                                    'SECOND ARGUMENT NEEDS TO BE AN OBJECT OF CASHTRANSACTION, THAT MEANS WE NEED TO COMPLETE WITH DATA OBTAIN FROM m_oParkingFee OR m_oTicket
                                    PostAccountingTransaction(t, New Objects.CashTransaction With {.Amount = amountDue + TipAmount,
                                        .LocationID = RequestLocationID, .ParkingTransID = ParkingTransID, .StatusCode = "A",
                                        .TicketNumber = t.TicketNumber, .TransactionDateTime = server_date_time, .UserID = auth_info.UserID, .TipAmount = TipAmount})
                                End If

                            End If
                            ' The success JSON is returned even when the zero-amount rule skipped
                            ' the insert. For example, it looks like
                            ' {"error":"0","TicketNumber":"…","TotalFee":"15",…,"TotalDiscounts":"3"}.
                            result = ("{""error"":""0"",")
                            result = result & """TicketNumber"":""" & t.TicketNumber & ""","
                            result = result & """TotalFee"":""" & m_oParkingFee.TotalFee.ToString & ""","
                            result = result & """ParkingFee"":""" & m_oParkingFee.ParkingFee.ToString & ""","
                            result = result & """Taxes"":""" & taxCalculation & ""","
                            result = result & """TotalTaxes"":""" & m_oParkingFee.TotalTax.ToString & ""","
                            result = result & """Discounts"":""" & discountCalculation & ""","
                            result = result & """TotalDiscounts"":""" & m_oParkingFee.TotalDiscounts.ToString & """"
                            result = result & "}"

                        Else
                            ' When no request was saved, no cash transaction is recorded and
                            ' result reports -1011.
                            result = ("{""error"":""-1011"",""message"":""Request not saved.""}")
                        End If
                    End If
                Else
                    If m_oParkingFee.TotalFee > PaymentAmount Then
                        result = ("{""error"":""-1021"", ""message"":""Payment has to be greater than the TotalFee""}")
                        Return False
                    Else
                        ' This branch repeats the local branch above with three differences:
                        ' cash_trans gets no AmountTendered, UpdateTaxesBol holds the insert
                        ' result, and the hotel posting receives cash_trans itself.
                        If (m_checkoutConfig.ConfigValue.ToLower = "false") Then
                            If (t.SystemGuestTypeID = CInt(Constants.SystemGuestTypeID.VIPProgram)) Then
                                If Not t.HotelIsCheckedOut Then
                                    bRequestAdded = m_requests_dal.SetRequestWithoutPayment(ParkingTransID, EmployeeID, RequestLocationID, RequestDateTime, RequestTypeID, True, t.HotelIsCheckedOut)
                                Else
                                    bRequestAdded = m_requests_dal.SetRequestWithPayment(
                                            ParkingTransID, EmployeeID,
                                            RequestLocationID, RequestDateTime,
                                            RequestTypeID, RequestDateTime,
                                            m_oParkingFee, t.GuestTypeID,
                                            UserName, t.HotelIsCheckedOut, 1,
                                            New List(Of CreditCardTransaction),
                                            New List(Of MobilePaymentTransaction),
                                            0, "", , , , TipAmount)
                                End If
                            Else
                                bRequestAdded = m_requests_dal.SetRequestWithPayment(
                                        ParkingTransID, EmployeeID,
                                        RequestLocationID, RequestDateTime,
                                        RequestTypeID, RequestDateTime,
                                        m_oParkingFee, t.GuestTypeID,
                                        UserName, t.HotelIsCheckedOut, 1,
                                        New List(Of CreditCardTransaction),
                                        New List(Of MobilePaymentTransaction),
                                        0, "", , , , TipAmount)
                            End If
                        Else
                            bRequestAdded = m_requests_dal.SetRequestWithPayment(
                                    ParkingTransID, EmployeeID,
                                    RequestLocationID, RequestDateTime,
                                    RequestTypeID, RequestDateTime,
                                    m_oParkingFee, t.GuestTypeID,
                                    UserName, t.HotelIsCheckedOut, 1,
                                    New List(Of CreditCardTransaction),
                                    New List(Of MobilePaymentTransaction),
                                    0, "", , , , TipAmount)

                        End If

                        ' As above, a saved request, with or without payment, leads to a cash
                        ' transaction.
                        If bRequestAdded Then
                            Dim app_dal As DAL.SystemHandler.ApplicationsDAL = New DAL.SystemHandler.ApplicationsDAL
                            Dim server_date_time As DateTime = app_dal.GetServerDateTime()
                            'cash transaction
                            Dim cash_dal As New DAL.ParkingHandler.CashTransactionDAL
                            Dim cash_trans As New Objects.CashTransaction
                            cash_trans.Amount = amountDue + TipAmount
                            cash_trans.LocationID = RequestLocationID
                            cash_trans.ParkingTransID = ParkingTransID
                            cash_trans.StatusCode = "A"
                            cash_trans.TicketNumber = t.TicketNumber
                            cash_trans.TransactionDateTime = server_date_time
                            cash_trans.UserID = auth_info.UserID
                            cash_trans.TipAmount = TipAmount

                            Dim AddZeroCashTransAfterPrepayBol As Boolean = True
                            ' Starts True, so the tax link below depends only on the payment
                            ' amount when the insert is skipped. The tax link sits inside the
                            ' insert block, though, so it never runs then.
                            Dim UpdateTaxesBol As Boolean = True
                            Dim m_config_prevent_zero_trans_after_prepaid As ZenlaFen.CVPS_Objects.ConfigSystemItem _
                            = config_dal.GetConfigByKey("request_prevent_zero_trans_after_prepaid", "FALSE", -1)
                            _log.Info(String.Format("{0}={1}",
                                        "request_prevent_zero_trans_after_prepaid",
                                        m_config_prevent_zero_trans_after_prepaid.ConfigValue))
                            _log.Info(String.Format("{0}={1}", "m_oParkingFee.TotalPrepaid", m_oParkingFee.TotalPrepaid))
                            _log.Info(String.Format("{0}={1}", "CashTrans.Amount", cash_trans.Amount))
                            ' Same zero-amount rule as the other local branch. The insert is
                            ' skipped only for config TRUE, Amount 0 and TotalPrepaid above 0.
                            If (config_dal.GetConfigByKey("request_prevent_zero_trans_after_prepaid", "FALSE", -1).ConfigValue.ToUpper.Equals("TRUE") And cash_trans.Amount = CType(0, Decimal) And m_oParkingFee.TotalPrepaid > CType(0, Decimal)) Then
                                AddZeroCashTransAfterPrepayBol = False
                            ElseIf (config_dal.GetConfigByKey("request_prevent_zero_trans_after_prepaid", "FALSE", -1).ConfigValue.ToUpper.Equals("FALSE") And cash_trans.Amount = CType(0, Decimal)) Then
                                AddZeroCashTransAfterPrepayBol = True
                            ElseIf cash_trans.Amount > CType(0, Decimal) Then
                                AddZeroCashTransAfterPrepayBol = True
                            End If

                            If AddZeroCashTransAfterPrepayBol Then
                                UpdateTaxesBol = cash_dal.AddUpdateOrDeleteCashTransaction(cash_trans, CInt(Enums.Actions.Insert), auth_info)

                                'SMARKING
                                SendTransactionToSmarkingLocal(t, m_oParkingFee.Discounts, PrepayBool, cash_trans, Nothing, Nothing, Nothing)

                                If m_oParkingFee.Discounts.Count > 0 Then
                                    'assign the cash transaction to the discount
                                    For Each discount As TicketDiscountInformation In m_oParkingFee.Discounts
                                        ' Only unlinked discounts (0 or less) are pointed at the
                                        ' new transaction. Ones already linked keep their earlier
                                        ' transaction.
                                        If discount.Cash_TransactionID <= 0 Then
                                            discount.Cash_TransactionID = cash_trans.TransactionID
                                        End If
                                    Next
                                    discounts_dal.UpdateTicketDiscounts(ParkingTransID, m_oParkingFee.Discounts, auth_info)
                                End If

                                If m_oParkingFee.Services.Count > 0 Then
                                    'assign the cash transaction to the service
                                    For Each service As TicketServiceInformation In m_oParkingFee.Services
                                        If service.Cash_TransactionID <= 0 Then
                                            service.Cash_TransactionID = cash_trans.TransactionID
                                        End If
                                    Next
                                    Dim service_dal As New DAL.RatesHandler.ServicesDAL
                                    service_dal.UpdateTicketServices(ParkingTransID, m_oParkingFee.Services)
                                End If

                                ' A zero payment leaves taxes unlinked, even when they exist and
                                ' the insert succeeded.
                                If amountDue > 0 Then
                                    'UPDATES THE TAX AMOUNTS WITH THE CASH TRANSACTION ID
                                    If m_oParkingFee.Taxes.Count > 0 And UpdateTaxesBol Then
                                        cash_dal.UpdateCashTaxes(cash_trans.TransactionID, m_oParkingFee.Taxes)
                                    End If
                                End If

                                If (config_dal.GetConfigByKey("hotelinterface_cashcredittoroom", "FALSE", -1).ConfigValue.ToUpper.Equals("TRUE")) Then
                                    'SECOND ARGUMENT NEEDS TO BE AN OBJECT OF CASHTRANSACTION, THAT MEANS WE NEED TO COMPLETE WITH DATA OBTAIN FROM m_oParkingFee OR m_oTicket
                                    PostAccountingTransaction(t, cash_trans)
                                End If
                            End If

                            ' Returns the same fee breakdown as the other local branch, built from
                            ' the calculated fee and the joined tax and discount strings.
                            result = ("{""error"":""0"",")
                            result = result & """TicketNumber"":""" & t.TicketNumber & ""","
                            result = result & """TotalFee"":""" & m_oParkingFee.TotalFee.ToString & ""","
                            result = result & """ParkingFee"":""" & m_oParkingFee.ParkingFee.ToString & ""","
                            result = result & """Taxes"":""" & taxCalculation & ""","
                            result = result & """TotalTaxes"":""" & m_oParkingFee.TotalTax.ToString & ""","
                            result = result & """Discounts"":""" & discountCalculation & ""","
                            result = result & """TotalDiscounts"":""" & m_oParkingFee.TotalDiscounts.ToString & """"
                            result = result & "}"

                        Else
                            result = ("{""error"":""-1011"",""message"":""Request not saved.""}")
                        End If
                    End If
                End If

            Else ' NO NEED TO VERIFY THE TOTALFEE <= PAIDAMOUNT
                ' The prepaid path saves no request, does not apply the zero-amount rule and
                ' always inserts the cash transaction. For example, payment 0 with tip 0 still
                ' inserts a record of 0. The TotalFee check above has already run.
                _log.Info("Entering to the Prepaid Zone...")
                Dim app_dal As DAL.SystemHandler.ApplicationsDAL = New DAL.SystemHandler.ApplicationsDAL
                Dim server_date_time As DateTime = app_dal.GetServerDateTime()
                'cash transaction
                Dim cash_dal As New DAL.ParkingHandler.CashTransactionDAL
                Dim cash_trans As New Objects.CashTransaction
                cash_trans.Amount = amountDue + TipAmount
                cash_trans.LocationID = RequestLocationID
                cash_trans.ParkingTransID = ParkingTransID
                cash_trans.StatusCode = "A"
                cash_trans.TicketNumber = t.TicketNumber
                cash_trans.TransactionDateTime = server_date_time
                cash_trans.UserID = auth_info.UserID
                cash_trans.TipAmount = TipAmount

                ' The result of the insert gates the tax link below, the same way as on the local
                ' branches.
                Dim isCashTransactionUpdated As Boolean = cash_dal.AddUpdateOrDeleteCashTransaction(cash_trans, CInt(Enums.Actions.Insert), auth_info)

                'SMARKING
                SendTransactionToSmarkingLocal(t, m_oParkingFee.Discounts, PrepayBool, cash_trans, Nothing, Nothing, Nothing)

                ' Discount and service linking follows the same rule as the local branches: only
                ' items at 0 or less get this transaction's ID.
                If m_oParkingFee.Discounts.Count > 0 Then
                    'assign the cash transaction to the discount
                    For Each discount As TicketDiscountInformation In m_oParkingFee.Discounts
                        If discount.Cash_TransactionID <= 0 Then
                            discount.Cash_TransactionID = cash_trans.TransactionID
                        End If
                    Next
                    discounts_dal.UpdateTicketDiscounts(ParkingTransID, m_oParkingFee.Discounts, auth_info)
                End If

                If m_oParkingFee.Services.Count > 0 Then
                    'assign the cash transaction to the service
                    For Each service As TicketServiceInformation In m_oParkingFee.Services
                        If service.Cash_TransactionID <= 0 Then
                            service.Cash_TransactionID = cash_trans.TransactionID
                        End If
                    Next
                    Dim service_dal As New DAL.RatesHandler.ServicesDAL
                    service_dal.UpdateTicketServices(ParkingTransID, m_oParkingFee.Services)
                End If

                ' As elsewhere, taxes are linked only for a payment above 0 with a successful
                ' insert.
                If amountDue > 0 Then
                    'UPDATES THE TAX AMOUNTS WITH THE CASH TRANSACTION ID
                    If m_oParkingFee.Taxes.Count > 0 And isCashTransactionUpdated Then
                        cash_dal.UpdateCashTaxes(cash_trans.TransactionID, m_oParkingFee.Taxes)
                    End If
                End If

                ' Like the first local branch, the hotel posting gets a rebuilt CashTransaction
                ' rather than the inserted one.
                If (config_dal.GetConfigByKey("hotelinterface_cashcredittoroom", "FALSE", -1).ConfigValue.ToUpper.Equals("TRUE")) Then
                    'SECOND ARGUMENT NEEDS TO BE AN OBJECT OF CASHTRANSACTION, THAT MEANS WE NEED TO COMPLETE WITH DATA OBTAIN FROM m_oParkingFee OR m_oTicket
                    PostAccountingTransaction(t, New Objects.CashTransaction With {.Amount = amountDue + TipAmount,
                        .LocationID = RequestLocationID, .ParkingTransID = ParkingTransID, .StatusCode = "A",
                        .TicketNumber = t.TicketNumber, .TransactionDateTime = server_date_time, .UserID = auth_info.UserID, .TipAmount = TipAmount})
                End If

                ' The prepaid success result carries no fee details, unlike the local branches.
                result = ("{""error"":""0""}")

            End If

            ' Runs after whichever path finished without returning False. In Visual Basic a
            ' Nothing string compares equal to "", so a Nothing address also skips the receipt.
            If (EmailAddress <> "") Then
                request_processor = New RequestProcessor
                calc_request = New Objects.CVPSRequest
                calc_response = New Objects.CVPSResponse
                calc_request.Method = "CreateReceipt"
                ' Unlike the fee parameters, these are added as objects rather than serialized
                ' strings.
                calc_request.Parameters.Add("Ticket", t)
                calc_request.Parameters.Add("ParkingFee", m_oParkingFee)
                calc_request.Parameters.Add("ForValetApp", True)
                calc_request.Parameters.Add("PaymentAmount", PaymentAmount)
                calc_request.Parameters.Add("TipAmount", TipAmount)
                calc_request.Parameters.Add("AmountTendered", AmountTendered)
                calc_request.Parameters.Add("ChangeDue", ChangeDue)

                request_processor.ProcessRequest(calc_request, calc_response)
                Dim receipt As String = ""
                ' If receipt creation fails or returns an error, the email is still sent with an
                ' empty receipt body.
                If (Not calc_response Is Nothing) AndAlso (calc_response.ResultError = 0) Then
                    receipt = calc_response.ResultsObject
                End If

                ' The subject line is fixed, and only the address and receipt body vary.
                SendReceipt(EmailAddress, "Thank you for your purchase!", receipt)
            End If

        Catch ex As Exception
            ' Catches everything, including the rethrow from the external web service path. The
            ' message is JavaScriptStringEncode-escaped so the error JSON stays well formed.
            _log.Error(ex.ToString)
            result = ("{""error"":""" & "-911" & """,""message"":""" & HttpUtility.JavaScriptStringEncode(ex.Message) & """}")
            Return False
        Finally
            ' Runs on every exit, including the early returns. result is a ByRef argument already
            ' assigned, so clearing these locals does not change what the caller receives.
            discountsList = Nothing
            validationsList = Nothing
            tm_dal = Nothing
            device_dal = Nothing
            t = Nothing
            request_processor = Nothing
            calc_request = Nothing
            calc_response = Nothing
            config_dal = Nothing
            m_config = Nothing
            m_dateConfig = Nothing
            m_checkoutConfig = Nothing
            m_providers = Nothing
            CustomLocation = Nothing
            discountRateID = Nothing
            rates = Nothing
            discounts_dal = Nothing
            calc_request_discounts = Nothing
            calc_response_discounts = Nothing
        End Try
        ' Reached after any path that did not return False earlier, including the receipt step.
        Return True
    End Function

#End Region

#End Region

End Class

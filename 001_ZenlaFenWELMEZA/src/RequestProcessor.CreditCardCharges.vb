' Charges a card for one request and records the result. It reads the request parameters and
' rejects incomplete input. It then works out the processing program, host, port and credentials
' for the device from cc_ configuration rows, and inserts the transaction row. Next it builds
' per-program clerk, reference and entry-mode values and gets the access tokens that the Shift4
' P2PE and EMV programs need from the location's hotel, the guest type or configuration. It then
' calls ElriRia.Charge. The insert comes before the charge, and TransactionID is read from the
' object afterwards for reference numbers, the stored response data and the tax rows. Status,
' approval, card type, last four digits and tip are written back in a final update.
Imports System.Net
Imports System.Net.Mail
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Xml
Imports System.Xml.Xsl
Imports System.Xml.Serialization
Imports System.ServiceModel
Imports ZenlaFen.EvvoTia
Imports ZenlaFen.CVPS_DAL
Imports ZenlaFen.CVPS_Objects
Imports ZenlaFen.CVPS_DAL.ParkingHandler
Imports ZenlaFen.CVPS_DAL.SystemHandler
Imports CommonUtilities
Imports ElriRia

Partial Public Class RequestProcessor

#Region "Methods"

#Region "Credit Card Methods"

    ''' <summary>
    ''' Validates the request, resolves processor settings for the device and inserts the card
    ''' transaction. It then charges through ElriRia and updates the row with the outcome.
    ''' CreditCardTransaction, a non-zero DeviceID, TotalFee and GuestTypeID are required. A card
    ''' number or token is also required unless the program reads the card itself. Failed checks
    ''' return InvalidRequestParm.
    ''' </summary>
    Private Function ProcessCreditCard(ByVal Request As CVPSRequest) As CVPSResponse

        ' The response starts with its defaults. Every early return below fills Results,
        ' MethodProcessed, Message and ResultError, so Message tells callers which check failed
        ' while ResultError stays InvalidRequestParm.
        Dim CVPSResponse As New CVPSResponse
        Dim objCreditCardTransaction As CreditCardTransaction = Nothing
        Dim strCardNumber As String = String.Empty
        Dim strTrack2 As String = String.Empty
        ' Despite the prefix these are Decimal. TotalFee must be non-zero to pass validation,
        ' while TotalTax may stay 0 and is passed to Charge as it is.
        Dim dblTotalFee As Decimal = 0
        Dim dblTotalTax As Decimal = 0
        Dim intDeviceID As Integer = 0
        Dim objAUI As AuthenticatedUserInformation = Nothing
        ' Taken from the transaction after the 0000 placeholder default is applied, and written
        ' back to the row for some programs after the charge.
        Dim strExpirationDate As String
        Dim strInterface As String = String.Empty
        Dim strCreditCardPOSType As String = String.Empty
        Dim strName As String = String.Empty
        Dim strIPAddress As String = String.Empty
        ' Holds the processor port. A numeric CreditCardPortNumber parameter sets it first,
        ' cc_port_number fills it while it is still 0, and for ElavonEMV the device's
        ' cc_terminal_port replaces it.
        Dim intCreditCardPOSType3 As Integer = 0
        ' The request value wins, and cc_merchant_number fills it only when it is empty.
        ' FreedomPay's device merchant row and a guest type's Six Card merchant number overwrite
        ' it later when they are present.
        Dim strMerchantID As String = String.Empty
        ' These two carry per-program credentials into Charge: the PC Charge user and password, or
        ' the Shift4 serial number and password. For Six Card, strXpressAPIToken alone gets the
        ' validation code. Which pair is used depends on the processing program while the
        ' configuration is scanned.
        Dim strXpressAPIKey As String = String.Empty
        Dim strXpressAPIToken As String = String.Empty
        ' Default ZIP passed to Charge unless a Shift4 program finds cc_shift4ZIPCode in
        ' configuration.
        Dim strZipCode As String = "00000"
        ' Reference number sent to the processor. It is built per program in the Select below and
        ' stays empty for programs that don't set it.
        Dim strRefNum As String = String.Empty
        ' Entry-mode code for Charge. It starts as Y when track data came in, N otherwise, or K
        ' for a kiosk request. Some programs add a suffix to it or replace it below.
        Dim strCreditCardPOSType2 As String = String.Empty
        Dim strClerkID As String = String.Empty
        Dim strXpressAPI As String = String.Empty
        ' This and the next three are passed to Charge and read afterwards. strTicketNumber
        ' becomes the transaction number or the decline message, strAuth the approval code, and
        ' strCardType the card-type text.
        Dim strTicketNumber As String = String.Empty
        Dim strTrans_id As String = String.Empty
        Dim strAuth As String = String.Empty
        Dim strCardType As String = String.Empty
        ' Card token from the request. It is stored on the row as CardToken and supplies the last
        ' four digits when no card number was given.
        Dim strToken As String = String.Empty
        Dim strCertificateName As String = ""
        ' Defaults to 1 and is used only to build the LMS reference number.
        Dim intPostingBucket As Integer = 1
        Dim lstTaxes As New List(Of TicketTaxesInformation)
        ' These three are general-purpose slots. For Elavon programs they carry the terminal ID,
        ' location code and chain code. strProperty instead holds the device terminal number for
        ' Shift4EMV, Universal and FreedomPay, or the device ID for CME2.
        Dim strProperty As String = String.Empty
        Dim strTurnstile As String = String.Empty
        Dim strReader As String = String.Empty
        Dim blnIsTestTransaction As Boolean = False
        ' Keeps the cc_shift4AccessToken configuration row itself, so the fallback refresh can
        ' write a new access token back to it.
        Dim objShift4AuthToken As ConfigSystemItem = Nothing
        Dim strOriginalAccessToken As String = ""
        Dim strOriginalMerchantToken As String = ""
        Dim strOriginalAuthToken As String = ""
        ' Gates the charge. The Shift4 P2PE and EMV programs must obtain an access token when none
        ' is present, and every other path sets this to True before charging.
        Dim blnTokenIsRefreshed As Boolean = False
        ' Set when cc_usetokenization is TRUE in any case, and passed to Charge.
        Dim LocalTransaction As Boolean = False
        ' Raw processor response filled through Charge. For the listed programs it is stored in a
        ' response row, and on declined Shift4 charges it is parsed for an approval flag.
        Dim strEncodedResponseData As String = ""
        ' Appended to the entry-mode code for Shift4P2PE, so the default gives Y1 or N1.
        Dim strShift4DeviceType As String = "1"
        ' Certificate store location handed to Charge. It becomes CurrentUser when
        ' cc_certificatelocation_usecurrentuser is TRUE.
        Dim strComputerName As String = "LocalMachine"
        ' Only FreedomPay reads cc_lane_number into this. An empty configured value falls back to
        ' 0.
        Dim TerminalLaneNumber As String = "0"
        Dim GuestTypeID As Integer = 0
        Dim blnAuthorizationOrCaptureApproved As Boolean = False
        Dim strConnectString As String = ""
        Dim CreditCardTransactionDAL As New CreditCardTransactionDAL()

        Try

            ' Each optional parameter is copied only when its key exists, so absent keys leave the
            ' defaults declared above. A value that cannot be converted throws and ends in the
            ' outer catch as OtherError.
            If Request.Parameters.ContainsKey("ConnectionString") Then
                strConnectString = CType(Request.Parameters("ConnectionString"), String)
            End If

            If Request.Parameters.ContainsKey("CreditCardTransaction") Then
                objCreditCardTransaction = CType(Request.Parameters("CreditCardTransaction"), CreditCardTransaction)
            End If

            If Request.Parameters.ContainsKey("CardNumber") Then
                strCardNumber = CType(Request.Parameters("CardNumber"), String)
            End If

            If Request.Parameters.ContainsKey("Track2") Then
                strTrack2 = CType(Request.Parameters("Track2"), String)
            End If

            If Request.Parameters.ContainsKey("TotalFee") Then
                dblTotalFee = CType(Request.Parameters("TotalFee"), Decimal)
            End If

            If Request.Parameters.ContainsKey("TotalTax") Then
                dblTotalTax = CType(Request.Parameters("TotalTax"), Decimal)
            End If

            If Request.Parameters.ContainsKey("PostingBucket") Then
                intPostingBucket = CType(Request.Parameters("PostingBucket"), Integer)
            End If

            If Request.Parameters.ContainsKey("DeviceID") Then
                intDeviceID = CType(Request.Parameters("DeviceID"), Integer)
            End If

            If Request.Parameters.ContainsKey("AUI") Then
                objAUI = CType(Request.Parameters("AUI"), AuthenticatedUserInformation)
            End If

            ' Ability to override the merchant from the config values (assigned_merchant, lms_rate and rate_table, etc).
            ' The REST Shift4 method needs to specify the 5 BET merchant number and not that specified by rate information, etc.
            If Request.Parameters.ContainsKey("MerchantID") Then
                strMerchantID = CType(Request.Parameters("MerchantID"), String)
            End If

            If Request.Parameters.ContainsKey("Token") Then
                strToken = CType(Request.Parameters("Token"), String)
            End If

            If Request.Parameters.ContainsKey("Taxes") Then
                lstTaxes = CType(Request.Parameters("Taxes"), List(Of TicketTaxesInformation))
            End If

            If Request.Parameters.ContainsKey("IsTestTransaction") Then
                ' ToString then upper-casing means a Boolean True or the strings true or TRUE all
                ' enable test mode. Any other value, or a missing key, leaves it False.
                If Request.Parameters("IsTestTransaction").ToString().ToUpper() = "TRUE" Then
                    blnIsTestTransaction = True
                Else
                    blnIsTestTransaction = False
                End If
            End If

            If Request.Parameters.ContainsKey("Shift4DeviceType") Then
                strShift4DeviceType = CType(Request.Parameters("Shift4DeviceType"), String)
            End If

            If strTrack2 <> String.Empty Then
                strCreditCardPOSType2 = "Y"
            Else
                strCreditCardPOSType2 = "N"
            End If

            If Request.Parameters.ContainsKey("KioskTransaction") Then
                ' Unlike the test flag, this compares with Equals against the exact text True. A
                ' match overrides Y or N with K.
                If Request.Parameters("KioskTransaction").Equals("True") Then
                    strCreditCardPOSType2 = "K"
                End If
            End If

            If Request.Parameters.ContainsKey("GuestTypeID") Then
                ' Non-numeric text leaves GuestTypeID at 0, which the guest type check further
                ' down rejects.
                Dim strGuestTypeID As String = CType(Request.Parameters("GuestTypeID"), String)

                If IsNumeric(strGuestTypeID) Then
                    GuestTypeID = CType(strGuestTypeID, Integer)
                End If

            End If


            If Request.Parameters.ContainsKey("CreditCardIPAddress") Then
                strIPAddress = CType(Request.Parameters("CreditCardIPAddress"), String)
            End If

            If Request.Parameters.ContainsKey("CreditCardPortNumber") Then

                ' A non-numeric port parameter is ignored here, so the port comes from
                ' configuration.
                Dim strCreditCardPortNumber As String = CType(Request.Parameters("CreditCardPortNumber"), String)

                If IsNumeric(strCreditCardPortNumber) Then
                    intCreditCardPOSType3 = CType(strCreditCardPortNumber, Integer)
                End If

            End If

            ' The checks run in a fixed order and return on the first failure, before any database
            ' access: transaction, device, then fee. The card and guest type checks follow once
            ' the program is known.
            If objCreditCardTransaction Is Nothing Then

                CVPSResponse.Results = Nothing
                CVPSResponse.MethodProcessed = Request.Method
                CVPSResponse.Message = "No credit card transaction supplied."
                CVPSResponse.ResultError = BRAMEVEXErrors.InvalidRequestParm

                Return CVPSResponse

            End If

            If intDeviceID = 0 Then

                CVPSResponse.Results = Nothing
                CVPSResponse.MethodProcessed = Request.Method
                CVPSResponse.Message = "No device ID supplied."
                CVPSResponse.ResultError = BRAMEVEXErrors.InvalidRequestParm

                Return CVPSResponse

            End If

            ' Only exactly 0 is rejected. A negative fee passes on to the charge.
            If dblTotalFee = 0 Then

                CVPSResponse.Results = Nothing
                CVPSResponse.MethodProcessed = Request.Method
                CVPSResponse.Message = "No total fee supplied."
                CVPSResponse.ResultError = BRAMEVEXErrors.InvalidRequestParm

                Return CVPSResponse

            End If

            ' For Shift4 (new REST or P2PE) or Universal or Freedompay, we won't have the static card number. 
            ' We will get it after the initial authorization and save then.
            ' For MakeMoney, you need the static card number, since you do charge backs by the static card number.

            Dim objConfigDAL As New ConfigSystemItemsDAL
            ' All cc_-prefixed rows are loaded once with -1 as the device argument and scanned
            ' twice below: first for the company name, then for connection and credential
            ' settings.
            Dim objConfigList As New List(Of ConfigSystemItem)

            objConfigList = objConfigDAL.GetConfigByKeyPrefix("cc_", -1, False, Nothing, strConnectString)

            ' The device's program value takes precedence. If the device has no row or an empty
            ' value, the global cc_processing_program is used. For example, an empty device row
            ' and a global LMS give LMS.
            Dim objConfigItem As ConfigSystemItem = objConfigDAL.GetConfigByKey("cc_processing_program_local", "", intDeviceID, Nothing, strConnectString)
            Dim objConfigDefault As ConfigSystemItem = objConfigDAL.GetConfigByKey("cc_processing_program", "", -1, Nothing, strConnectString)

            If objConfigItem IsNot Nothing Then
                strCreditCardPOSType = objConfigItem.ConfigValue
            End If

            If String.IsNullOrEmpty(strCreditCardPOSType) Then
                strCreditCardPOSType = objConfigDefault.ConfigValue
            End If

            For Each Item As ConfigSystemItem In objConfigList

                Select Case Item.ConfigKey

                    Case "cc_processing_company"
                        ' If several rows carry this key, the last one in the list wins.
                        strName = Item.ConfigValue

                End Select

            Next

            ' EMV modeled off of Shift4 but not location / token based. Each CC device will have a token though, pass in blank location id.
            ' Interface needs to signal that the device is EMV processing.

            If strCreditCardPOSType <> "Shift4EMV" And strCreditCardPOSType <> "Universal" And strCreditCardPOSType <> "FreedomPay" And strCreditCardPOSType <> "ElavonEMV" And String.IsNullOrEmpty(strCardNumber) And String.IsNullOrEmpty(strToken) Then

                ' The four programs named in the condition read the card themselves, so only the
                ' other programs need a card number or a token. Either one is enough.
                CVPSResponse.Results = Nothing
                CVPSResponse.MethodProcessed = Request.Method
                CVPSResponse.Message = "No credit card number or token supplied."
                CVPSResponse.ResultError = BRAMEVEXErrors.InvalidRequestParm

                Return CVPSResponse

            End If

            ' Check for guest type ID to see if we need to do a hotel based Shift4 A/A token.

            If GuestTypeID = 0 Then

                ' GuestTypeID 0 is rejected for every program, including those that never read
                ' guest type settings.
                CVPSResponse.Results = Nothing
                CVPSResponse.MethodProcessed = Request.Method
                CVPSResponse.Message = "No guest type ID supplied."
                CVPSResponse.ResultError = BRAMEVEXErrors.InvalidRequestParm

                Return CVPSResponse

            End If


            For Each Item As ConfigSystemItem In objConfigList

                Select Case Item.ConfigKey

                    Case "cc_host_ip_address"

                        ' Request values take priority: the configured host address is used only
                        ' when no CreditCardIPAddress parameter was given.
                        If strIPAddress = String.Empty Then
                            strIPAddress = Item.ConfigValue
                        End If

                    Case "cc_port_number"

                        ' A numeric configured port fills the port only if none came from the
                        ' request. A blank or non-numeric configured value sets it to 0, even when
                        ' the request supplied one.
                        If Not String.IsNullOrEmpty(Item.ConfigValue) AndAlso IsNumeric(Item.ConfigValue) Then

                            If intCreditCardPOSType3 = 0 Then
                                intCreditCardPOSType3 = CType(Item.ConfigValue, Integer)
                            End If

                        Else

                            intCreditCardPOSType3 = 0

                        End If

                    Case "cc_merchant_number"
                        If strMerchantID = String.Empty Then
                            strMerchantID = Item.ConfigValue
                        End If


                    Case "cc_PCCUsername"

                        ' Each credential key is taken only when the program matches, so rows for
                        ' other programs in the same list are ignored.
                        If strCreditCardPOSType = "PC Charge" Then

                            strXpressAPIKey = Item.ConfigValue

                        End If


                    Case "cc_PCCPassword"

                        If strCreditCardPOSType = "PC Charge" Then

                            strXpressAPIToken = Item.ConfigValue

                        End If

                    Case "cc_shift4APISerialNumber"

                        If strCreditCardPOSType = "Shift4" Then

                            ' For Shift4, the Merchant ID (Serial Number) goes into the x_login field.

                            strXpressAPIKey = Item.ConfigValue

                        End If

                    Case "cc_shift4APIPassword"

                        If strCreditCardPOSType = "Shift4" Then

                            strXpressAPIToken = Item.ConfigValue

                        End If

                    Case "cc_sixcard_validationcode"

                        If strCreditCardPOSType = "Six Card" Then

                            strXpressAPIToken = Item.ConfigValue

                        End If

                    Case "cc_shift4ZIPCode"

                        ' Only the three Shift4 programs take the configured ZIP; the others keep
                        ' 00000.
                        If strCreditCardPOSType = "Shift4" Or strCreditCardPOSType = "Shift4P2PE" Or strCreditCardPOSType = "Shift4EMV" Then

                            strZipCode = Item.ConfigValue

                        End If

                    Case "cc_shift4AccessToken"

                        ' If no access token, we wil use the base Shift4 merchant # and password (serial number) for an authentication and get the access token in the result.

                        If strCreditCardPOSType = "Shift4P2PE" Or strCreditCardPOSType = "Shift4EMV" Then

                            ' Both the value and the row are kept. The value may be replaced by
                            ' hotel or guest type tokens, and the row is where a refreshed token
                            ' is saved.
                            strOriginalAccessToken = Item.ConfigValue
                            objShift4AuthToken = Item

                        End If

                    Case "cc_shift4ClientGUID"

                        If strCreditCardPOSType = "Shift4P2PE" Or strCreditCardPOSType = "Shift4EMV" Then

                            strOriginalMerchantToken = Item.ConfigValue

                        End If

                    Case "cc_shift4AuthToken"

                        If strCreditCardPOSType = "Shift4P2PE" Or strCreditCardPOSType = "Shift4EMV" Then

                            strOriginalAuthToken = Item.ConfigValue

                        End If

                    Case "cc_merchantlink_certificatename"

                        If strCreditCardPOSType = "Merchant Link" Or strCreditCardPOSType = "Elavon" Then

                            ' For Merchant Link and Elavon, this is the certificate name.
                            strCertificateName = Item.ConfigValue

                        End If

                    Case "cc_elavon_terminal_id"

                        If strCreditCardPOSType = "Elavon" Or strCreditCardPOSType = "ElavonEMV" Then

                            ' Elavon uses the 'Terminal Number' config item to pass information to Elavon.
                            strProperty = Item.ConfigValue

                        End If

                    Case "cc_elavon_location_code"

                        If strCreditCardPOSType = "Elavon" Or strCreditCardPOSType = "ElavonEMV" Then

                            ' Elavon uses the 'Location Code' config item to pass information to Elavon.
                            strTurnstile = Item.ConfigValue

                        End If

                    Case "cc_elavon_chain_code"

                        If strCreditCardPOSType = "Elavon" Or strCreditCardPOSType = "ElavonEMV" Then

                            ' Elavon uses the 'Chain Code' config item to pass information to Elavon.
                            strReader = Item.ConfigValue

                        End If

                    Case "cc_usetokenization"

                        ' ToUpper on ConfigValue means TRUE in any case enables it. Any other
                        ' value leaves LocalTransaction False.
                        If Item.ConfigValue.ToUpper = "TRUE" Then
                            LocalTransaction = True
                        End If

                End Select

            Next

            ' Combines program and company, so program LMS with company value Main gives LMS/Main.
            ' It is the first argument to every ElriRia call.
            strInterface = strCreditCardPOSType & "/" & strName

            Dim blnAddedGuestType As Boolean = False

            ' Card type 3 and the name NO NAME are set as placeholders for the insert. They are
            ' reverted right after it using these flags, so the post-charge logic still sees
            ' CardTypeID 0 and runs the BIN lookup.
            If objCreditCardTransaction.CardTypeID = 0 Then
                blnAddedGuestType = True
                objCreditCardTransaction.CardTypeID = 3
            End If

            If String.IsNullOrEmpty(objCreditCardTransaction.ExpirationDate) Then
                ' Unlike the type and name placeholders, this 0000 default is never reverted, and
                ' it is the value sent to Charge.
                objCreditCardTransaction.ExpirationDate = "0000"
            End If

            strExpirationDate = objCreditCardTransaction.ExpirationDate

            Dim blnNameAdded As Boolean = False

            If String.IsNullOrEmpty(objCreditCardTransaction.CustomerName) Then
                blnNameAdded = True
                objCreditCardTransaction.CustomerName = "NO NAME"
            End If

            Dim objADAL As New ApplicationsDAL

            Try
                ' Server time from the database is used. If that call throws, the local machine
                ' time is used instead.
                objCreditCardTransaction.TransactionDateTime = objADAL.GetServerDateTime(Nothing, strConnectString)
            Catch ex As Exception
                objCreditCardTransaction.TransactionDateTime = Now
            Finally
                objADAL = Nothing
            End Try


            ' BatchDateTime is reset to MinValue both here and again before the final update.
            objCreditCardTransaction.BatchDateTime = DateTime.MinValue

            ' If this add fails, nothing is sent to the processor. TransactionID is read from this
            ' object after the call for the Shift4 reference number, the response row and the tax
            ' rows.
            If Not CreditCardTransactionDAL.AddUpdateOrDeleteCreditCardTransaction(objCreditCardTransaction, DataOperations.Add, objAUI, Nothing, strConnectString) Then

                CVPSResponse.Results = Nothing
                CVPSResponse.MethodProcessed = Request.Method
                CVPSResponse.Message = "Error creating credit card transaction."
                CVPSResponse.ResultError = BRAMEVEXErrors.InvalidRequestParm

                Return CVPSResponse

            End If

            ' For these programs, strProperty becomes the device terminal number when the device
            ' has that row; otherwise it stays empty.
            If strCreditCardPOSType = "Shift4EMV" Or strCreditCardPOSType = "Universal" Then

                ' Get the device based terminal number for both.
                Dim objConfigItemLocal As ConfigSystemItem = objConfigDAL.GetConfigByKey("cc_terminal_number_local", "", intDeviceID, Nothing, strConnectString)

                If objConfigItemLocal IsNot Nothing Then
                    strProperty = objConfigItemLocal.ConfigValue
                End If


            End If

            ' Compared case-insensitively here, while the Select below matches FreedomPay exactly.
            ' The device merchant number replaces even a MerchantID from the request.
            If strCreditCardPOSType.ToUpper = "FREEDOMPAY" Then

                Dim objConfigItemLocal As ConfigSystemItem

                objConfigItemLocal = objConfigDAL.GetConfigByKey("cc_terminal_number_local", "", intDeviceID, Nothing, strConnectString)

                If objConfigItemLocal IsNot Nothing Then
                    strProperty = objConfigItemLocal.ConfigValue
                End If

                ' Get Merchant ID, Lane Number from Local Config
                objConfigItemLocal = objConfigDAL.GetConfigByKey("cc_merchant_number_local", "", intDeviceID, Nothing, strConnectString)
                If objConfigItemLocal IsNot Nothing Then
                    strMerchantID = objConfigItemLocal.ConfigValue
                End If

                objConfigItemLocal = objConfigDAL.GetConfigByKey("cc_lane_number", "", intDeviceID, Nothing, strConnectString)
                If objConfigItemLocal IsNot Nothing Then
                    TerminalLaneNumber = objConfigItemLocal.ConfigValue
                    ' A row that exists but is empty resolves to 0, the same as having no row.
                    If String.IsNullOrEmpty(TerminalLaneNumber) Then
                        TerminalLaneNumber = "0"
                    End If
                End If

            End If

            ' ElavonEMV uses the device terminal address and port, overriding request and global
            ' values. A missing, empty or non-numeric port becomes 0.
            If strCreditCardPOSType.ToUpper = "ELAVONEMV" Then

                Dim objConfigItemLocal As ConfigSystemItem

                objConfigItemLocal = objConfigDAL.GetConfigByKey("cc_terminal_ipaddress", "", intDeviceID, Nothing, strConnectString)

                If objConfigItemLocal IsNot Nothing Then
                    strIPAddress = objConfigItemLocal.ConfigValue
                End If

                objConfigItemLocal = objConfigDAL.GetConfigByKey("cc_terminal_port", "", intDeviceID, Nothing, strConnectString)

                If objConfigItemLocal IsNot Nothing AndAlso Not String.IsNullOrEmpty(objConfigItemLocal.ConfigValue) AndAlso IsNumeric(objConfigItemLocal.ConfigValue) Then
                    intCreditCardPOSType3 = CType(objConfigItemLocal.ConfigValue, Integer)
                Else
                    intCreditCardPOSType3 = 0
                End If

            End If


            ' Add additional fields needed for Shift4 to convert cert via certutil.exe (cc_certificatelocation_usecurrentuser)
            ' UseCurrentUser means we will add to the store location of CurrentUser, UseCurrentUser=False or missing means LocalMachine (typical now for C\Users\Public usage in COM+/ZenlaFen account
            Dim objConfig As ConfigSystemItem = objConfigDAL.GetConfigByKey("cc_certificatelocation_usecurrentuser", "False", intDeviceID, Nothing, strConnectString)
            ' Only TRUE in any case switches the store. Any other value or a missing row keeps
            ' LocalMachine.
            If objConfig IsNot Nothing AndAlso objConfig.ConfigValue.ToUpper().Equals("TRUE") Then strComputerName = "CurrentUser"

            ' Reverts the placeholders set before the insert. The final update writes whatever
            ' card type and name the later steps settle on.
            If blnAddedGuestType Then
                objCreditCardTransaction.CardTypeID = 0
            End If

            If blnNameAdded Then
                objCreditCardTransaction.CustomerName = ""
            End If

            ' Programs not listed here keep an empty clerk ID and reference number.
            Select Case strCreditCardPOSType

                Case "Shift4", "Shift4P2PE", "Shift4EMV"

                    ' The clerk ID is the last five digits of the user ID, zero-padded: user
                    ' 1234567 gives 34567 and user 42 gives 00042.
                    strClerkID = Microsoft.VisualBasic.Right(CStr(objAUI.UserID), 5).PadLeft(5, "0"c)
                    ' The reference number is the transaction ID padded to ten digits, so 123
                    ' gives 0000000123.
                    strRefNum = objCreditCardTransaction.TransactionID.ToString().PadLeft(10, "0"c)

                    If strCreditCardPOSType = "Shift4P2PE" Then
                        ' Example: track data with the default device type gives Y1, and a keyed
                        ' entry gives N1.
                        strCreditCardPOSType2 &= strShift4DeviceType
                    End If

                    If strCreditCardPOSType = "Shift4EMV" Then
                        ' For EMV the entry code is replaced outright, so a K set for a kiosk
                        ' request does not survive.
                        If Not String.IsNullOrEmpty(strToken) Then
                            strCreditCardPOSType2 = "N" ' This will mean this is manual keyed from a token, ignore strCardNumber, look to strToken
                            strProperty = "" ' This will mean to ignore the config for a device.
                        Else
                            strCreditCardPOSType2 = "Y" ' The token won't be there, but strCardNumber is false and strTrack2 is empty so track data will be used.
                        End If
                    End If

                Case "PC Charge"

                    Dim objConfigItemLocal As ConfigSystemItem = objConfigDAL.GetConfigByKey("cc_PCCuser", "", intDeviceID, Nothing, strConnectString)

                    ' This return happens after the transaction row was added, so that row keeps
                    ' the values it was inserted with.
                    If objConfigItemLocal Is Nothing Then

                        CVPSResponse.Results = Nothing
                        CVPSResponse.MethodProcessed = Request.Method
                        CVPSResponse.Message = "No user ID for device."
                        CVPSResponse.ResultError = BRAMEVEXErrors.InvalidRequestParm

                        Return CVPSResponse

                    Else

                        strClerkID = objConfigItemLocal.ConfigValue

                    End If

                Case "LMS"

                    ' Uses the posting bucket instead of the transaction, so the default bucket 1
                    ' gives 0000000001.
                    strRefNum = intPostingBucket.ToString().PadLeft(10, "0"c)

                Case "Six Card"

                    ' A suffix is added to the Y entry code only for swiped cards. PINPAD in any
                    ' case gives YI, the matching reader company value gives YK, and anything else
                    ' gives YM. With no reader-type row, or an empty one, the code stays Y.
                    If Not String.IsNullOrEmpty(strTrack2) Then

                        Dim objConfigItemLocal As ConfigSystemItem = objConfigDAL.GetConfigByKey("cc_encryptedreadertype", "", intDeviceID, Nothing, strConnectString)

                        If objConfigItemLocal IsNot Nothing Then
                            If Not String.IsNullOrEmpty(objConfigItemLocal.ConfigValue) Then
                                If objConfigItemLocal.ConfigValue.ToUpper = "PINPAD" Then
                                    strCreditCardPOSType2 &= "I"
                                Else
                                    objConfigItemLocal = objConfigDAL.GetConfigByKey("cc_encryptedreadercompany", "MagTek", intDeviceID, Nothing, strConnectString)
                                    If objConfigItemLocal IsNot Nothing AndAlso Not String.IsNullOrEmpty(objConfigItemLocal.ConfigValue) Then
                                        If objConfigItemLocal.ConfigValue = "IDTech" Then
                                            strCreditCardPOSType2 &= "K"
                                        Else
                                            strCreditCardPOSType2 &= "M"
                                        End If
                                    Else
                                        strCreditCardPOSType2 &= "M"
                                    End If
                                End If
                            End If
                        End If

                    End If

                Case "Merchant Link"

                    strClerkID = Microsoft.VisualBasic.Right(CStr(objAUI.UserID), 5).PadLeft(5, "0"c)

                    ' With a parking transaction, the reference is its ID padded to 12 digits (456
                    ' gives 000000000456). Otherwise it is 9 plus the ticket number padded to 11
                    ' (ticket 789 gives 900000000789).
                    If objCreditCardTransaction.ParkingTransID <> 0 Then
                        strRefNum = objCreditCardTransaction.ParkingTransID.ToString().PadLeft(12, "0"c)
                    Else
                        strRefNum = "9" & objCreditCardTransaction.TicketNumber.PadLeft(11, "0"c)
                    End If

                Case "Elavon", "ElavonEMV"

                    strClerkID = Microsoft.VisualBasic.Right(CStr(objAUI.UserID), 5).PadLeft(5, "0"c)

                    ' Keeps only the last eight digits of the parking ID, so 123456789 gives
                    ' 23456789. Without a parking ID, the ticket number is prefixed with 9 and not
                    ' padded.
                    If objCreditCardTransaction.ParkingTransID <> 0 Then
                        strRefNum = Microsoft.VisualBasic.Right(objCreditCardTransaction.ParkingTransID.ToString(), 8)
                    Else
                        strRefNum = "9" & objCreditCardTransaction.TicketNumber
                    End If

                Case "CME2"
                    ' Set the device ID as the terminal number since CME gives us a unique computer name token for each system.  This number will be associated with the device - so we will populate a new terminal field with this unique computer name.
                    strProperty = CType(intDeviceID, String)

                Case "Universal"
                    strClerkID = Microsoft.VisualBasic.Right(CStr(objAUI.UserID), 5).PadLeft(5, "0"c)

                Case "FreedomPay"
                    strClerkID = Microsoft.VisualBasic.Right(CStr(objAUI.UserID), 5).PadLeft(5, "0"c)
                    ' The reference is the ticket number, a hyphen and the transaction time as
                    ' fourteen digits in yyyyMMddHHmmss form. It uses the time set before the
                    ' insert, not the one refreshed before the update.
                    strRefNum = objCreditCardTransaction.TicketNumber & "-" & objCreditCardTransaction.TransactionDateTime.ToString("yyyyMMddHHmmss")

            End Select

            ' One instance serves both the access-token calls and the charge.
            Dim objElriRia As ElriRia.ElriRia = New ElriRia.ElriRia

            ' Stays 0 unless the device has a numeric app_locationid, and 0 skips the location and
            ' hotel lookup.
            Dim intLocationID As Integer


            ' Failures anywhere in this lookup are logged, and processing continues with the
            ' tokens from configuration.
            Try

                If strCreditCardPOSType = "Shift4P2PE" Or strCreditCardPOSType = "Shift4EMV" Then

                    ' If the original access token is empty, that means this location is using the Shift4 A/A model. As a result, we need to 
                    ' have the API use the token derived from the call in LMSIntegration. That means we will pass in the location related
                    ' merchant number and client GUID (merchant token). However, the processing call will use the credit card reader
                    ' token (originnal auth token specific to the reader device) and the Base URL.

                    Dim objLocation As Location = Nothing
                    ' Token precedence for the Shift4 P2PE and EMV programs runs from
                    ' configuration values, to the location's hotel, to the guest type. Each later
                    ' source replaces the auth token only when it has one.
                    Dim objHotel As Hotel = Nothing

                    ' If the access token is present but the others aren't then we need to get the data based on the location,
                    ' convert the merchant GUID to the merchant token, call the authentication API and load up the access token
                    ' next to the auth token.

                    Dim objLocationConfig As ConfigSystemItem = objConfigDAL.GetConfigByKey("app_locationid", "", intDeviceID, Nothing, strConnectString)

                    If objLocationConfig IsNot Nothing AndAlso IsNumeric(objLocationConfig.ConfigValue) Then
                        intLocationID = CType(objLocationConfig.ConfigValue, Integer)
                    End If

                    If intLocationID > 0 Then

                        Dim objLocationsDAL As New LocationsDAL

                        Try

                            Dim objLocations As List(Of Location) = objLocationsDAL.RetrieveLocations(intLocationID, strConnectString, Nothing)

                            If objLocations IsNot Nothing AndAlso objLocations.Count > 0 Then
                                ' The first location returned is used.
                                objLocation = objLocations.Item(0)
                            End If

                        Catch ex As Exception
                            _log.[Error]("Error retrieving location. ", ex)
                        Finally
                            objLocationsDAL = Nothing
                        End Try

                        If objLocation IsNot Nothing Then

                            If objLocation.HotelID > 0 Then

                                Dim objHotelsDAL As New HotelsDAL

                                Try

                                    Dim objHotels As List(Of Hotel) = objHotelsDAL.RetrieveHotels(objLocation.HotelID, strConnectString)
                                    If objHotels IsNot Nothing AndAlso objHotels.Count > 0 Then
                                        objHotel = objHotels.Item(0)
                                    End If

                                    ' A hotel with an auth token overrides the configured one. Its
                                    ' stored access token is used directly, and a new one is
                                    ' requested only when it has none.
                                    If objHotel IsNot Nothing AndAlso Not String.IsNullOrEmpty(objHotel.Shift4AuthToken) Then

                                        strOriginalAuthToken = objHotel.Shift4AuthToken

                                        If Not String.IsNullOrEmpty(objHotel.Shift4AccessToken) Then
                                            strOriginalAccessToken = objHotel.Shift4AccessToken
                                        Else
                                            blnTokenIsRefreshed = objElriRia.GetAccessToken(strInterface, strIPAddress, intCreditCardPOSType3, strOriginalMerchantToken, strOriginalAuthToken, objCreditCardTransaction.TicketNumber, strRefNum, strTicketNumber, strTrans_id, strAuth, strCardType, strOriginalAccessToken)
                                            ' On success, the value now in strOriginalAccessToken
                                            ' is saved on the hotel, so the next charge at this
                                            ' location finds it and skips the request. A save
                                            ' failure is only logged.
                                            If blnTokenIsRefreshed Then
                                                ' Need to save the access token, at least.
                                                Try
                                                    objHotel.Shift4AccessToken = strOriginalAccessToken
                                                    objHotelsDAL.AddUpdateOrDeleteHotel(objHotel, DataOperations.Update, 0, strConnectString)
                                                Catch ex As Exception
                                                    _log.[Error]("Error saving access token. ", ex)
                                                End Try
                                            End If
                                        End If

                                    End If

                                Catch ex As Exception
                                    _log.[Error]("Error retrieving hotel. ", ex)
                                Finally
                                    objHotelsDAL = Nothing
                                End Try

                            End If

                        End If

                    End If

                End If

            Catch ex As Exception
                _log.[Error]("Error retrieving Shift4 hotel based auth/access tokens. ", ex)
            End Try

            ' Guest type settings apply to the Shift4 P2PE and EMV programs and to Six Card. The
            ' GuestTypeID comparison ignores a returned record that belongs to a different guest
            ' type.
            If strCreditCardPOSType = "Shift4P2PE" Or strCreditCardPOSType = "Shift4EMV" Or strCreditCardPOSType = "Six Card" Then

                ' Check to see if we have a guest type based merchant information.
                Dim objGuestTypesDAL As New GuestTypesDAL

                Try

                    Dim objGuestType As GuestType = objGuestTypesDAL.RetrieveGuestType(GuestTypeID, strConnectString)

                    If objGuestType IsNot Nothing AndAlso objGuestType.GuestTypeID = GuestTypeID Then

                        If strCreditCardPOSType = "Six Card" Then
                            ' Six Card swaps the merchant number and validation code together, but
                            ' only when the guest type has a merchant number. An empty guest type
                            ' validation code still replaces the configured one.
                            If Not String.IsNullOrEmpty(objGuestType.SixCardMerchantNumber) Then
                                strMerchantID = objGuestType.SixCardMerchantNumber
                                strXpressAPIToken = objGuestType.SixCardValidationCode
                            End If
                        Else
                            If Not String.IsNullOrEmpty(objGuestType.Shift4AuthToken) Then

                                ' Follows the hotel branch: the guest type auth token overrides
                                ' earlier ones, and a newly obtained access token is saved on the
                                ' guest type.
                                strOriginalAuthToken = objGuestType.Shift4AuthToken

                                If Not String.IsNullOrEmpty(objGuestType.Shift4AccessToken) Then
                                    strOriginalAccessToken = objGuestType.Shift4AccessToken
                                Else
                                    blnTokenIsRefreshed = objElriRia.GetAccessToken(strInterface, strIPAddress, intCreditCardPOSType3, strOriginalMerchantToken, strOriginalAuthToken, objCreditCardTransaction.TicketNumber, strRefNum, strTicketNumber, strTrans_id, strAuth, strCardType, strOriginalAccessToken)
                                    If blnTokenIsRefreshed Then
                                        ' Need to save the access token, at least.
                                        Try
                                            objGuestType.Shift4AccessToken = strOriginalAccessToken
                                            objGuestTypesDAL.AddUpdateOrDeleteGuestType(objGuestType, DataOperations.Update, objAUI.Username, 0, strConnectString)
                                        Catch ex As Exception
                                            _log.[Error]("Error saving access token. ", ex)
                                        End Try
                                    End If
                                End If
                            End If
                        End If

                    End If

                Catch ex As Exception
                    _log.[Error]("Error retrieving guest type based merchant information. ", ex)
                Finally
                    objGuestTypesDAL = Nothing
                End Try

            End If

            ' Final fallback. If no source supplied an access token, one is requested with the
            ' current merchant and auth tokens, including after a failed request in the hotel or
            ' guest type branch.
            If (strCreditCardPOSType = "Shift4P2PE" Or strCreditCardPOSType = "Shift4EMV") AndAlso String.IsNullOrEmpty(strOriginalAccessToken) Then

                blnTokenIsRefreshed = objElriRia.GetAccessToken(strInterface, strIPAddress, intCreditCardPOSType3, strOriginalMerchantToken, strOriginalAuthToken, objCreditCardTransaction.TicketNumber, strRefNum, strTicketNumber, strTrans_id, strAuth, strCardType, strOriginalAccessToken)
                If blnTokenIsRefreshed Then
                    ' Need to save the access token, at least.
                    Try
                        objShift4AuthToken.ConfigValue = strOriginalAccessToken
                        ' Saved through the cc_shift4AccessToken row kept while scanning
                        ' configuration. A save failure is logged and the charge still proceeds
                        ' with the new token.
                        objConfigDAL.AddUpdateConfigSystem(objShift4AuthToken, Enums.Actions.Update, objAUI.Username, Nothing, strConnectString)
                    Catch ex As Exception
                        _log.[Error]("Error saving access token. ", ex)
                    End Try
                End If

            Else

                ' Programs without the access-token step, and Shift4 runs that already hold an
                ' access token, go straight to the charge.
                blnTokenIsRefreshed = True

            End If

            Dim totalAmount As Decimal = 0D
            ' If the token request above failed, Charge is skipped. Approval stays False, the row
            ' is marked D, and the message is whatever strTicketNumber holds after the request.
            If blnTokenIsRefreshed Then

                blnAuthorizationOrCaptureApproved = objElriRia.Charge(strInterface, strIPAddress, intCreditCardPOSType3, strMerchantID, strXpressAPIKey, strXpressAPIToken, strZipCode, strCardNumber, strTrack2, strExpirationDate, objCreditCardTransaction.CustomerName, objCreditCardTransaction.TicketNumber, strRefNum, strCreditCardPOSType2, strClerkID, dblTotalFee, dblTotalTax, objCreditCardTransaction.ZipCode, strXpressAPI, objCreditCardTransaction.[Address], strTicketNumber, strTrans_id, strAuth, strCardType, strToken, intDeviceID, strProperty, strTurnstile, strReader, strCertificateName, blnIsTestTransaction, strOriginalAccessToken, LocalTransaction, strEncodedResponseData, strComputerName, TerminalLaneNumber, totalAmount)

            End If

            ' A positive returned amount is treated as a tip: 2.50 sets TipAmount to 2.50 and
            ' raises Amount by 2.50. Zero leaves both untouched.
            If totalAmount > 0 Then
                objCreditCardTransaction.TipAmount = totalAmount
                objCreditCardTransaction.Amount += totalAmount
            End If

            ' Approved rows get status A and the processor's transaction number, and the response
            ' message carries the approval code. Otherwise the status is D and the message carries
            ' strTicketNumber.
            If blnAuthorizationOrCaptureApproved Then

                objCreditCardTransaction.StatusCode = "A"
                objCreditCardTransaction.TransactionNumber = strTicketNumber
                CVPSResponse.Message = strAuth

            Else

                objCreditCardTransaction.StatusCode = "D"

                ' For declined Shift4 charges, the response data is searched for the Chr(28)
                ' separator character followed by 001.
                If Not String.IsNullOrEmpty(strEncodedResponseData) AndAlso strEncodedResponseData.Contains(Chr(28)) Then

                    If strCreditCardPOSType = "Shift4EMV" Or strCreditCardPOSType = "Shift4P2PE" Then

                        ' InStr is 1-based. Adding 4 skips the separator and 001, then 65
                        ' characters are taken, and character 55 of that block is the flag. For
                        ' example, a separator at position 10 starts the block at 14 and puts the
                        ' flag at overall position 68.
                        Dim intLocationOf001 As Integer = InStr(strEncodedResponseData, Chr(28) & "001")
                        Dim strResponseDataBlock As String = Mid(strEncodedResponseData, intLocationOf001 + 4, 65)
                        Dim strEMVApprovalCode As String = Mid(strResponseDataBlock, 55, 1)

                        If strEMVApprovalCode = "A" Then ' A means complete approval, D means decline
                            ' The transaction number records Initially approved, while the status
                            ' stays D.
                            objCreditCardTransaction.TransactionNumber = "Initially approved"
                        End If

                    End If

                End If

                CVPSResponse.Message = strTicketNumber

            End If

            ' Approval holds the auth code when there is one, or Cancelled when that text came
            ' back in strTicketNumber, or else stays empty.
            If Not String.IsNullOrEmpty(strAuth) Then
                objCreditCardTransaction.Approval = strAuth
            ElseIf strTicketNumber = "Cancelled" Then
                objCreditCardTransaction.Approval = strTicketNumber
            Else
                objCreditCardTransaction.Approval = ""
            End If

            ' For Universal, the card-type text is stored as ReferenceNumber, and the device
            ' terminal number held in strProperty is stored as Comment.
            If strCreditCardPOSType = "Universal" Then
                objCreditCardTransaction.ReferenceNumber = strCardType
                objCreditCardTransaction.ExpirationDate = strExpirationDate
                objCreditCardTransaction.Comment = strProperty
            End If

            ' Maps processor card names to IDs, and any unrecognized or empty name becomes 1;
            ' AMERICAN EXPRESS, for example, gives 4. Because the ID is then non-zero, these
            ' programs skip the BIN lookup below.
            If strCreditCardPOSType = "FreedomPay" Or strCreditCardPOSType = "ElavonEMV" Then

                If strCardType = "VISA" Then
                    objCreditCardTransaction.CardTypeID = 1
                ElseIf strCardType = "MASTERCARD" Then
                    objCreditCardTransaction.CardTypeID = 2
                ElseIf strCardType = "DINERS" Then
                    objCreditCardTransaction.CardTypeID = 3
                ElseIf strCardType = "AMEX" OrElse strCardType = "AMERICAN EXPRESS" Then
                    objCreditCardTransaction.CardTypeID = 4
                ElseIf strCardType = "DISCOVER" Then
                    objCreditCardTransaction.CardTypeID = 5
                Else
                    objCreditCardTransaction.CardTypeID = 1
                End If

                objCreditCardTransaction.ExpirationDate = strExpirationDate
            End If


            If strCreditCardPOSType = "Shift4EMV" Or (strCreditCardPOSType = "Shift4P2PE" And String.IsNullOrEmpty(strCardNumber)) Then
                ' If the credit card number passed in is empty... and it is a Shift4EMV or Shift4P2PE device, get the card type information from the response.
                Select Case Trim(strCardType).ToUpper
                    ' The two-letter code is trimmed and upper-cased first, so " vs" gives 1.
                    ' Anything unmatched becomes 3, the same fallback the BIN lookup uses.
                    ' Shift4EMV always replaces any earlier type here, while P2PE with a card
                    ' number goes to the Else branch.
                    Case "VS"
                        objCreditCardTransaction.CardTypeID = 1
                    Case "MC"
                        objCreditCardTransaction.CardTypeID = 2
                    Case "AX"
                        objCreditCardTransaction.CardTypeID = 4
                    Case "NS"
                        objCreditCardTransaction.CardTypeID = 5
                    Case Else
                        objCreditCardTransaction.CardTypeID = 3
                End Select
            Else
                ' Only transactions still at 0, either the reverted placeholder or a 0 from the
                ' caller, look up the type from the card's first six digits.
                If objCreditCardTransaction.CardTypeID = 0 Then

                    If strCreditCardPOSType = "Universal" Then
                        ' Universal has no card number, so its token stands in for the BIN lookup
                        ' and also for the last four digits below.
                        strCardNumber = strToken
                    End If

                    Dim CreditCardTypeDAL As New SystemHandler.CreditCardTypeDAL()

                    Try

                        ' The first six characters must be numeric; 4111111111111111, for example,
                        ' gives BIN 411111. Non-numeric input, a missing BIN row or a lookup
                        ' exception all fall back to type 3.
                        If IsNumeric(Mid(strCardNumber, 1, 6)) Then

                            Dim CreditCardType As CreditCardType = CreditCardTypeDAL.RetrieveCreditCardTypeByBIN(CInt(Mid(strCardNumber, 1, 6)), strConnectString)

                            If CreditCardType IsNot Nothing Then
                                objCreditCardTransaction.CardTypeID = CreditCardType.CardTypeID
                            Else
                                _log.Info(String.Format("CardTypeID not found. BIN = {0}", Mid(strCardNumber, 1, 6)))
                                objCreditCardTransaction.CardTypeID = 3
                            End If

                        Else

                            _log.Info(String.Format("CardTypeID not found. BIN = {0}", Mid(strCardNumber, 1, 6)))
                            objCreditCardTransaction.CardTypeID = 3

                        End If

                    Catch ex As Exception
                        _log.[Error]("Error retrieving credit card type. ", ex)
                        objCreditCardTransaction.CardTypeID = 3
                    Finally
                        CreditCardTypeDAL = Nothing
                    End Try

                End If
            End If


            objCreditCardTransaction.CardToken = strToken

            ' The last four digits come from the trimmed card number when there is one. Otherwise
            ' they come from the token: its first four characters for Shift4 programs and its last
            ' four for the rest.
            If Not String.IsNullOrEmpty(strCardNumber) Then
                objCreditCardTransaction.CardLast4Numbers = Microsoft.VisualBasic.Right(Trim(strCardNumber), 4)
            Else
                If strCreditCardPOSType.ToUpper.Contains("SHIFT4") Then

                    objCreditCardTransaction.CardLast4Numbers = Microsoft.VisualBasic.Left(strToken, 4)
                Else
                    objCreditCardTransaction.CardLast4Numbers = Microsoft.VisualBasic.Right(strToken, 4)
                End If
            End If

            ' Re-applies the NO NAME default, because the placeholder was reverted after the
            ' insert.
            If String.IsNullOrEmpty(objCreditCardTransaction.CustomerName) Then
                objCreditCardTransaction.CustomerName = "NO NAME"
            End If

            ' The time is fetched again, so the updated row carries the post-charge server time,
            ' with the same local-time fallback.
            objADAL = New ApplicationsDAL

            Try
                objCreditCardTransaction.TransactionDateTime = objADAL.GetServerDateTime(Nothing, strConnectString)
            Catch ex As Exception
                objCreditCardTransaction.TransactionDateTime = Now
            Finally
                objADAL = Nothing
            End Try

            objCreditCardTransaction.BatchDateTime = DateTime.MinValue

            ' A failed update does not change ResultError. It only appends a note to the message,
            ' after the charge has already been sent.
            If Not CreditCardTransactionDAL.AddUpdateOrDeleteCreditCardTransaction(objCreditCardTransaction, DataOperations.Update, objAUI, Nothing, strConnectString) Then
                CVPSResponse.Message &= " - not saved in DB!"
            End If

            ' For these programs the raw response data is kept in its own row keyed by
            ' TransactionID. A failure here is logged and does not change the response.
            If (strCreditCardPOSType = "Shift4P2PE" Or strCreditCardPOSType = "Shift4EMV" Or strCreditCardPOSType = "Universal" Or strCreditCardPOSType = "FreedomPay" Or strCreditCardPOSType = "ElavonEMV") AndAlso Not String.IsNullOrEmpty(strEncodedResponseData) Then
                ' Allow the interface to provide the XML for storage - helpful for Shift4 as an example.
                Dim CreditCardResponseDAL As New CreditCardResponseDAL()

                Try

                    Dim objCreditCardResponse As New CreditCardResponse()
                    objCreditCardResponse.TransactionID = objCreditCardTransaction.TransactionID
                    objCreditCardResponse.ResponseXML = strEncodedResponseData
                    CreditCardResponseDAL.AddUpdateOrDeleteCreditCardResponse(objCreditCardResponse, DataOperations.Add, objAUI, Nothing, strConnectString)

                Catch ex As Exception
                    _log.[Error]("Error adding credit card response. ", ex)
                Finally
                    CreditCardResponseDAL = Nothing
                End Try
            End If

            ' Need to save the taxes in the DB (sales tax on base fee, pip and lost ticket fees).

            If objCreditCardTransaction.TransactionID > 0 AndAlso lstTaxes IsNot Nothing AndAlso lstTaxes.Count > 0 Then
                ' Taxes are written only for a positive transaction ID and a non-empty list. An
                ' exception here reaches the outer catch and turns the result into OtherError.
                CreditCardTransactionDAL.UpdateCreditCardTaxes(objCreditCardTransaction.TransactionID, lstTaxes, strConnectString)
            End If

            ' NoError means the request was processed, not that the card was approved. Declines
            ' also end here, with status D in the row.
            CVPSResponse.MethodProcessed = Request.Method
            CVPSResponse.ResultError = BRAMEVEXErrors.NoError

        Catch ex As Exception

            ' Any unexpected exception, including parameter casts and the charge call itself,
            ' produces OtherError with Results cleared. Rows already written stay as they are.
            _log.[Error](String.Format("An error ocurred on method {0}, RatesProcessor.", "ProcessCreditCard"), ex)
            CVPSResponse.Results = Nothing
            CVPSResponse.MethodProcessed = Request.Method
            CVPSResponse.Message = "An error ocurred on method {ProcessCreditCard}, RatesProcessor."
            CVPSResponse.ResultError = BRAMEVEXErrors.OtherError

        End Try

        Return CVPSResponse

    End Function

#End Region

#End Region

End Class

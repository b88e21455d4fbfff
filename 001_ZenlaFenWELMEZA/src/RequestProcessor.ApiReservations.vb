Imports System.IO
Imports System.Data.SqlClient
Imports System.ServiceModel
Imports System.Web
Imports System.Web.Services
Imports System.Xml.Serialization
Imports CommonUtilities
Imports ZenlaFen.CVPS_DAL
Imports ZenlaFen.CVPS_Objects
Imports EvvoTia

Partial Public Class RequestProcessor

#Region "Private methods"

#Region "Check Out Parkonect reservation"

    ''' <summary>
    ''' Checks a reservation out at Parkonect, mirrors the vendor's reply into the local
    ''' reservations table, and forwards the departure to the Reservation Service when the vendor
    ''' reply succeeds. Bad input returns ResultError -2 and an unhandled failure returns -1.
    ''' Otherwise ResultsObject is True or False.
    ''' </summary>
    Private Function CheckOutParkonectReservation(ByVal Request As CVPSRequest) As CVPSResponse
        Dim ErrorMessage As String = Nothing
        Dim R As New CVPSResponse
        Dim Res As New ValetHandler.ReservationsDAL
        Dim SettingsDAL As New SystemHandler.ConfigSystemItemsDAL
        Dim ReqDAL As New ValetHandler.RequestsDAL
        Dim CurrentDate As DateTime
        Dim Barcode As String = ""
        Dim ParkonectWebSvcClient As New ParkonectWS.ParkonectWS
        Try
            ' These defaults (ReservationID 0 and ExitDateTime Nothing) make the validation below
            ' reject a request that omits ReservationId or PaidDateTime.
            Dim ReservationID As Integer = 0
            Dim Ticket As String = ""
            Dim ParkingTransID As Long = 0
            Dim AdditionalCharges As Decimal = 0
            Dim ExitDateTime As DateTime = Nothing
            Dim ConnectionString As String = ""

            If Request.Parameters.ContainsKey("ReservationId") Then
                ' CInt throws on a non-numeric value, and the outer Catch then returns ResultError
                ' -1 rather than the -2 validation result.
                ReservationID = CInt(Request.Parameters.Item("ReservationId"))
            End If

            If Request.Parameters.ContainsKey("PaidDateTime") Then
                ExitDateTime = CDate(Request.Parameters.Item("PaidDateTime"))
            End If

            If Request.Parameters.ContainsKey("TicketNumber") Then
                Ticket = CStr(Request.Parameters.Item("TicketNumber"))
            End If

            ' The ConnectionString value, empty when the request has none, is passed unchanged to
            ' every reservation DAL call below.
            If Request.Parameters.ContainsKey("ConnectionString") Then
                ConnectionString = CStr(Request.Parameters.Item("ConnectionString"))
            End If

            ' Both values are required. A ReservationId of 0 or less, or a PaidDateTime left at
            ' Nothing (DateTime.MinValue), fails with -2 before any external call is made.
            If ReservationID < 1 Or ExitDateTime = Nothing Then
                R.Parameters.Clear()
                R.Results = Nothing
                R.MethodProcessed = Request.Method
                R.Message = "ReservationID or PaidDateTime not valid."
                R.ResultError = -2
                Return R
            Else
                ' The paid time is used twice: as the check-out time sent to Parkonect and later
                ' as DepartureDateTime for the Reservation Service.
                CurrentDate = ExitDateTime

                ' The barcode comes from the first local reservation returned for the ID. If none
                ' is returned, indexing (0) throws and the request ends in the outer Catch with
                ' -1.
                Barcode = Res.RetrieveReservations(ReservationID, "", Nothing, ConnectionString, "")(0).BarCode
                ' The Parkonect credentials, vendor, garage, operator and endpoint URL are read
                ' from system configuration on every call. VendorID and GarageID must parse as
                ' integers or CInt throws.
                Dim Username As String = SettingsDAL.GetConfigByKey("reservation_parkonect_username", "", -1, Nothing, "").ConfigValue
                Dim Password As String = SettingsDAL.GetConfigByKey("reservation_parkonect_password", "", -1, Nothing, "").ConfigValue
                Dim VendorID As Integer = CInt(SettingsDAL.GetConfigByKey("reservation_parkonect_vendorid", "", -1, Nothing, "").ConfigValue)
                Dim GarageID As Integer = CInt(SettingsDAL.GetConfigByKey("reservation_parkonect_garageid", "", -1, Nothing, "").ConfigValue)
                Dim OperatorID As String = SettingsDAL.GetConfigByKey("reservation_parkonect_operatorid", "", -1, Nothing, "").ConfigValue
                ParkonectWebSvcClient.Url = SettingsDAL.GetConfigByKey("reservation_parkonect_url", "", -1, Nothing, "").ConfigValue

                Dim PropertyID As Integer = CInt(SettingsDAL.GetConfigByKey("api_propertyid", 0, -1, Nothing, "").ConfigValue)

                ' Parkonect answers with an XML string that is deserialized straight into the
                ' local Reservation type, so its element names must match that type's XML
                ' serialization.
                Dim XmlVendorString As String = ParkonectWebSvcClient.CheckOut(Username, Password, VendorID, GarageID, OperatorID, CurrentDate, Barcode)
                Dim singleReservation As Reservation

                Dim XmlVendorSerializer As New XmlSerializer(GetType(Reservation))

                Using ReservationReader As TextReader = New StringReader(XmlVendorString)
                    singleReservation = DirectCast(XmlVendorSerializer.Deserialize(ReservationReader), Reservation)
                End Using

                ' A non-empty barcode in the vendor reply counts as success, and the reply is
                ' upserted locally keyed on that barcode. An existing row is modified and keeps
                ' its ReservationID; otherwise a new row is added. In both cases ReservationTypeID
                ' is set to 1.
                If Not String.IsNullOrEmpty(singleReservation.BarCode) Then
                    Dim Reserv As Reservation = Res.RetrieveReservationByBarcode(singleReservation.BarCode, Nothing, ConnectionString)
                    singleReservation.ReservationTypeID = 1
                    If Reserv IsNot Nothing Then
                        singleReservation.ReservationID = Reserv.ReservationID
                        Res.AddUpdateOrDeleteReservationLocal(singleReservation, Enums.Actions.Modify, "system", ErrorMessage, Nothing, Nothing, ConnectionString)
                    Else
                        Res.AddUpdateOrDeleteReservationLocal(singleReservation, Enums.Actions.Add, "system", ErrorMessage, Nothing, Nothing, ConnectionString)
                    End If

                End If

                R.Parameters.Clear()

                If singleReservation IsNot Nothing Then
                    ' The same barcode test decides the result. When the barcode is empty, the
                    ' vendor's Status text becomes the response message.
                    If Not String.IsNullOrEmpty(singleReservation.BarCode) Then
                        R.ResultsObject = True
                    Else
                        R.ResultsObject = False
                        R.Message = singleReservation.Status
                    End If
                Else
                    R.ResultsObject = False
                    R.Message = "Invalid response."
                End If

                R.MethodProcessed = Request.Method

                ' Only a successful Parkonect check-out is forwarded. The forward uses the barcode
                ' read from the local reservation earlier, not the one in the vendor reply.
                If R.ResultsObject = True Then
                    Dim SystemClient As New ReservationService.ReservationServiceClient
                    Dim CheckOutRequest As New ReservationService.PropertyCheckOutRequest
                    ' Failures in this block are only logged and ResultsObject stays True, so the
                    ' caller learns the Parkonect outcome, not the Reservation Service outcome.
                    Try
                        CheckOutRequest.DepartureDateTime = ExitDateTime
                        CheckOutRequest.Barcode = Barcode
                        CheckOutRequest.PropertyId = PropertyID
                        ' The token is taken from the shared current user on
                        ' RequestProcessor.SASC, so a user must be signed in before this method
                        ' runs.
                        CheckOutRequest.AuthenticationToken = RequestProcessor.SASC.CurrentUser.AuthenticationToken

                        Dim CheckOutResponse As ReservationService.PropertyCheckOutResponse = SystemClient.PropertyCheckOut(CheckOutRequest)

                        If CheckOutResponse IsNot Nothing Then
                            If CheckOutResponse.IsSuccess Then
                                _log.Info("Reservation Service - check out successfully sent.")
                            Else
                                _log.Info(String.Format("Reservation Service - check out not sent - {0}", CheckOutResponse.ErrorMessage))
                            End If
                        Else
                            _log.Info("Reservation Service - check out response is nothing.")
                        End If
                    Catch ex As Exception
                        _log.Error("Error sending checkout to Reservation Service. ", ex)
                    End Try
                Else
                    _log.Info("Reservation NOT sent to Reservation Service - FALSE response from Parkonect check in/out.")
                End If
            End If
        Catch ex As Exception
            ' Any exception above ends here with Results cleared and ResultError -1, including
            ' conversion errors and XML deserialization failures.
            _log.Error(String.Format("An error ocurred on method {0}, ParkingProcessor.", "CheckOutParkonectReservation"), ex)
            R.Results = Nothing
            R.Parameters.Clear()
            R.MethodProcessed = Request.Method
            R.Message = String.Format("An error ocurred on method {0}, ParkingProcessor.", "CheckOutParkonectReservation")
            R.ResultError = -1
        End Try
        Return R
    End Function

#End Region

#Region "Retrieve API Reservation"

    ''' <summary>
    ''' Fetches one reservation by barcode from the Reservation Service, maps it onto a local
    ''' Reservation, upserts it locally by barcode and returns it in a list. The list holds one item
    ''' on success and is empty when the service reports failure.
    ''' </summary>
    Private Function RetrieveAPIReservation(ByVal Request As CVPSRequest) As CVPSResponse
        Dim R As New CVPSResponse
        Dim ResvDAL As New ValetHandler.ReservationsDAL
        Dim AppDAL As New SystemHandler.ApplicationsDAL
        Dim RDAL As New RatesHandler.RatesDAL
        Dim SettingsDAL As New SystemHandler.ConfigSystemItemsDAL
        Dim LocationID As Integer = 0 ' Will return all locations
        Dim ResvFrom As Date = Date.MinValue
        Dim ResvTo As Date = Date.MinValue
        Dim PageSize As Integer = 10 ' default
        Dim PageNumber As Integer = 1
        Dim ParkonectWebSvcClient As New ParkonectWS.ParkonectWS
        Dim UTCOffset As Integer = 0
        Dim SingleReservation As Reservation
        Dim AllReservations As New List(Of Reservation)
        Dim ErrorMessage As String = ""
        Try
            R.Parameters.Clear()

            Dim ResvSystemClient As New ReservationService.ReservationServiceClient
            Dim ResvRequest As New ReservationService.GetReservationDetailsRequest
            ResvRequest.AuthenticationToken = RequestProcessor.SASC.CurrentUser.AuthenticationToken

            ' Without a Barcode parameter, the request goes out with Barcode left unset.
            If Request.Parameters.ContainsKey("Barcode") Then
                ResvRequest.Barcode = Request.Parameters.Item("Barcode")
            End If

            ' The property ID comes from configuration and must parse as an integer. A missing or
            ' bad value throws into the outer Catch.
            ResvRequest.PropertyId = CInt(SettingsDAL.GetConfigByKey("api_propertyid", 0, -1, Nothing, "").ConfigValue)

            ' A bad UTC offset setting is logged and leaves UTCOffset at 0 instead of failing the
            ' request.
            Try
                UTCOffset = CInt(SettingsDAL.GetConfigByKey("arrival_ReservationsUTCOffset", "0", -1, Nothing, "").ConfigValue)
            Catch ex As Exception
                _log.Error("Error retrieving UTC offset value. ", ex)
            End Try

            Dim response As ReservationService.GetReservationDetailsResponse = ResvSystemClient.GetReservationDetails(ResvRequest)

            ' The response is dereferenced directly, so a Nothing reply from the client ends in
            ' the outer Catch.
            If response.IsSuccess Then
                Dim Reserv As New Reservation
                Reserv.ReservationNumber = response.Reservation.ReservationNumber
                Reserv.CustomerFirstName = response.Reservation.CustomerFirstName
                Reserv.CustomerLastName = response.Reservation.CustomerLastName
                Reserv.PrePaidAmount = response.Reservation.PrePaidAmount

                Reserv.License = response.Reservation.License

                ' Both dates are converted with CDate. A value that cannot be converted throws and
                ' aborts the whole retrieval before anything is saved.
                Reserv.ArrivalDateTime = CDate(response.Reservation.ArrivalDateTime)
                Reserv.ReturnDate = CDate(response.Reservation.ReturnDate)

                Reserv.BarCode = response.Reservation.BarCode

                ' A group name is looked up as a hotel group (ID -1 plus the name) to pick up its
                ' special rate. A failed lookup is logged, and the reservation is then saved
                ' without a SpecialRateID.
                If Not String.IsNullOrEmpty(response.Reservation.GroupName) Then
                    Try
                        Dim hotelGroup As HotelGroup = RDAL.RetrieveHotelGroup(-1, response.Reservation.GroupName)

                        If hotelGroup IsNot Nothing Then
                            Reserv.SpecialRateID = hotelGroup.RateID
                        End If
                    Catch ex As Exception
                        _log.Error("Error retrieving hotel group - special rate ID. ", ex)
                    End Try
                End If

                Reserv.IsMultiUse = response.Reservation.AllowInOutPrivileges

                Dim ResvTDAL As New ValetHandler.ReservationTypeDAL

                ' The reservation type is resolved from the service vendor ID. If nothing matches,
                ' ReservationTypeID keeps its default value.
                Dim ResvType As ReservationType = ResvTDAL.RetrieveReservationTypeByServiceVendorID(response.Reservation.ServiceVendorId, Nothing, "")

                If ResvType IsNot Nothing Then
                    Reserv.ReservationTypeID = ResvType.ReservationTypeID
                End If

                Dim EnteredBy As String = "system"

                ' The local upsert is keyed on barcode. A match supplies the ReservationID and the
                ' row is modified; otherwise a new row is added. Every reservation stored by this
                ' method is flagged as prepaid.
                SingleReservation = ResvDAL.RetrieveReservationByBarcode(Reserv.BarCode, Nothing, "")

                Reserv.IsPrePaid = True

                If SingleReservation IsNot Nothing Then
                    Reserv.ReservationID = SingleReservation.ReservationID

                    ResvDAL.AddUpdateOrDeleteReservationLocal(Reserv, Enums.Actions.Modify, EnteredBy, ErrorMessage, Nothing, Nothing, "")
                Else
                    ResvDAL.AddUpdateOrDeleteReservationLocal(Reserv, Enums.Actions.Add, EnteredBy, ErrorMessage, Nothing, Nothing, "")
                End If

                AllReservations.Add(Reserv)
            Else
                ' The service's error text is stored here, but the list is still empty, so the
                ' check below replaces it with "No reservations."
                R.Message = response.ErrorMessage
            End If

            If AllReservations IsNot Nothing Then
                If AllReservations.Count = 0 Then
                    R.Message = "No reservations."
                End If
            Else
                R.ResultError = -1 'Returned no AllReservations
                If String.IsNullOrEmpty(R.Message) Then
                    R.Message = "Invalid response."
                End If
            End If
            R.MethodProcessed = Request.Method
            ' The list is returned even when empty, and ResultError is not set on this path.
            ' Callers tell the outcomes apart by Count and Message.
            R.ResultsObject = AllReservations
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ParkingProcessor.", "RetrieveAPIReservation"), ex)
            R.Results = Nothing
            R.Parameters.Clear()
            R.MethodProcessed = Request.Method
            R.Message = String.Format("An error ocurred on method {0}, ParkingProcessor.", "RetrieveAPIReservation")
            R.ResultError = -1
        End Try
        Return R
    End Function

#End Region

#Region "Add Multi Use Reservation transaction"

    ''' <summary>
    ''' Records the amount still owed on a multi-use reservation's ticket as a mobile payment
    ''' transaction. Both the Ticket and Reservation parameters are required; if either is missing
    ''' the method returns ResultError -2.
    ''' </summary>
    Private Function AddMultiUseReservationTransaction(ByVal Request As CVPSRequest) As CVPSResponse
        Dim R As New CVPSResponse
        Dim PTDAL As New ParkingHandler.MobilePaymentTransactionDAL
        Dim AppDAL As New SystemHandler.ApplicationsDAL
        Dim SettingsDAL As New SystemHandler.ConfigSystemItemsDAL
        Dim ResToEdit As Reservation = Nothing

        Dim FoundTicket As TicketInformation = Nothing

        Dim PreviousAmount As Decimal = 0
        Dim HasPastPayments As Boolean = False

        Try
            R.Parameters.Clear()

            If Request.Parameters.ContainsKey("Ticket") Then
                ' The parameter value is assigned without explicit conversion, so it must already
                ' hold a TicketInformation object.
                FoundTicket = Request.Parameters.Item("Ticket")
            End If

            If FoundTicket Is Nothing Then
                R.Parameters.Clear()
                R.Results = Nothing
                R.MethodProcessed = Request.Method
                R.Message = "Ticket is not valid."
                R.ResultError = -2
                Return R
            End If

            Dim ReservationID As Integer = 0

            If Request.Parameters.ContainsKey("Reservation") Then
                ResToEdit = Request.Parameters.Item("Reservation")
            End If

            If ResToEdit Is Nothing Then
                R.Parameters.Clear()
                R.Results = Nothing
                R.MethodProcessed = Request.Method
                R.Message = "Reservation is not valid."
                R.ResultError = -2
                Return R
            End If

            ' Sums every earlier mobile payment on this ticket number. HasPastPayments records
            ' that at least one such payment exists.
            Dim FoundPayments As List(Of MobilePaymentTransaction) = PTDAL.RetrieveMobilePaymentTransactionByTicketNumber(FoundTicket.TicketNumber, "", Nothing)

            If FoundPayments IsNot Nothing AndAlso FoundPayments.Count > 0 Then
                For Each SinglePayment In FoundPayments
                    PreviousAmount = PreviousAmount + SinglePayment.Amount
                    HasPastPayments = True
                Next
            End If

            Dim PaymentTransaction As New MobilePaymentTransaction
            Dim UserDA As New SystemHandler.UserDAL
            Dim ReservationUser As User = Nothing

            Dim TDAL As New ValetHandler.ReservationTypeDAL
            ' The payment type follows the reservation's type. When that type cannot be found, a
            ' fixed fallback type ID is used instead.
            Dim CVPSResType As ReservationType = TDAL.RetrieveReservationTypeByTypeID(ResToEdit.ReservationTypeID, Nothing, "")

            ' Payments are attributed to the user named CVPSAPIPayments. If that user does not
            ' exist, nothing is recorded.
            ReservationUser = UserDA.RetrieveUserByUsername("CVPSAPIPayments", String.Empty, Nothing)

            If CVPSResType IsNot Nothing Then
                PaymentTransaction.MobilePaymentTypeID = CVPSResType.MobilePaymentTypeID
            Else
                PaymentTransaction.MobilePaymentTypeID = 107
            End If

            Dim APPDA As New SystemHandler.ApplicationsDAL
            Dim PMTDA As New ParkingHandler.MobilePaymentTransactionDAL

            ' A payment is added only when that user exists and either no payment exists yet or
            ' the prepaid amount differs from the recorded total. For example, prepaid 50 with
            ' earlier payments of 20 and 10 adds a payment of 20. Prepaid 30 with the same earlier
            ' payments adds nothing and returns "Transaction already exists."
            If ReservationUser IsNot Nothing AndAlso (ResToEdit.PrePaidAmount <> PreviousAmount Or Not HasPastPayments) Then
                PaymentTransaction.UserID = ReservationUser.UserID
                PaymentTransaction.TransactionType = "1"

                ' The amount is the difference between prepaid and already paid, so it is negative
                ' when earlier payments exceed the prepaid amount: prepaid 20 with 30 already paid
                ' gives -10.
                PaymentTransaction.Amount = ResToEdit.PrePaidAmount - PreviousAmount

                PaymentTransaction.StatusCode = "A"
                PaymentTransaction.TransactionDateTime = AppDAL.GetServerDateTime(Nothing, "")
                PaymentTransaction.ParkingTransID = FoundTicket.ParkingTransID
                ' The inner Trims remove padding from each name part, and the outer Trim drops the
                ' joining space when one part is empty. For example, "Ann " and "" gives "Ann".
                PaymentTransaction.CustomerName = Trim(Trim(ResToEdit.CustomerFirstName) + " " + Trim(ResToEdit.CustomerLastName))
                PaymentTransaction.TicketNumber = FoundTicket.TicketNumber
                PaymentTransaction.LocationID = FoundTicket.ArrivalLocationID

                ' The add call receives a new, empty AuthenticatedUserInformation, not the
                ' caller's identity.
                PMTDA.AddUpdateOrDeleteMobilePaymentTransaction(PaymentTransaction, Enums.Actions.Add, New AuthenticatedUserInformation, Nothing, "")

                R.ResultsObject = True
            Else
                ' False covers both the missing-user case and the nothing-owed case, and Message
                ' tells them apart.
                R.ResultsObject = False

                If ReservationUser Is Nothing Then
                    R.Message = "No user."
                ElseIf HasPastPayments Then
                    R.Message = "Transaction already exists."
                End If
            End If

            R.MethodProcessed = Request.Method

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ParkingProcessor.", "AddMultiUseReservationTransaction"), ex)
            R.Results = Nothing
            R.Parameters.Clear()
            R.MethodProcessed = Request.Method
            R.Message = String.Format("An error ocurred on method {0}, ParkingProcessor.", "AddMultiUseReservationTransaction")
            R.ResultError = -1
        End Try
        Return R
    End Function

#End Region

    ''' <summary>
    ''' Builds a player-card usage record for an arrival or request and passes it to
    ''' AddParkingPlayerCardUsageAndRetrieve. The returned value is discarded, and any exception is
    ''' caught without being logged or rethrown, so the caller never sees a failure from here.
    ''' TicketNumber is an empty string when omitted.
    ''' </summary>
    Public Shared Sub CheckPlayerCardUsageAndSendAlert(ByVal ArrivalOrRequest As String, ByVal PlayerCard As String, ByVal ParkingTransID As Long, ByVal ArrivalOrRequestDatetime As Date, Optional ByVal TicketNumber As String = "")
        Dim ppcuDA As New ValetHandler.ParkingPlayerCardUsageDAL
        Dim ppcu As New ParkingPlayercardUsage

        Try
            ppcu.ParkingTransID = ParkingTransID
            ppcu.PlayerCard = PlayerCard
            ppcu.ArrivalOrRequest = ArrivalOrRequest
            ppcu.ArrivalOrRequestDatetime = ArrivalOrRequestDatetime
            ppcu.TicketNumber = TicketNumber

            ppcuDA.AddParkingPlayerCardUsageAndRetrieve(ppcu)

        Catch ex As Exception

        Finally
            ppcuDA = Nothing
            ppcu = Nothing
        End Try
    End Sub

#End Region

#Region "Update Frequent Parker Reservation"

    ''' <summary>
    ''' Sends a frequent parker reservation update to the reservations web endpoint as a GET query
    ''' string. It reports whether the endpoint's reply was "success".
    ''' </summary>
    Public Function UpdateFrequentParkerReservation(ByVal Request As CVPSRequest) As CVPSResponse
        Dim R As New CVPSResponse

        Dim ReservationUrl As String = ""
        Dim QueryString As String = ""
        Dim frequentPayker As New FrequentParkerReservation
        Dim JsonResult As String = ""

        Try
            ' If the key is absent, frequentPayker stays the empty object created above. The
            ' Nothing check therefore rejects only a parameter that is present but holds Nothing;
            ' an absent parameter sends default values.
            If Request.Parameters.ContainsKey("FrequentParkerReservation") Then
                frequentPayker = CType(Request.Parameters.Item("FrequentParkerReservation"), FrequentParkerReservation)
            End If

            If frequentPayker Is Nothing Then
                R.Parameters.Clear()
                R.Results = Nothing
                R.MethodProcessed = Request.Method
                R.Message = "Frequent Parker Reservation is not valid."
                R.ResultError = -2
                Return R
            End If

            Dim SettingsDAL As New SystemHandler.ConfigSystemItemsDAL
            Try
                ' A failed configuration read is logged and leaves the URL empty, which the next
                ' check turns into ResultError -2.
                ReservationUrl = SettingsDAL.GetConfigByKey("reservation_parkonect_url", "", -1, Nothing, "").ConfigValue
            Catch ex As Exception
                _log.Error("Error retrieving reservations URL.", ex)
            End Try

            If String.IsNullOrEmpty(ReservationUrl) Then
                R.Parameters.Clear()
                R.Results = Nothing
                R.MethodProcessed = Request.Method
                R.Message = "Frequent Parker system URL is not valid."
                R.ResultError = -2
                Return R
            End If

            ' The trailing slash lets "UpdateReservation" be appended as a path segment, so a base
            ' ending in /api becomes /api/UpdateReservation.
            If Right(ReservationUrl, 1) <> "/" Then ReservationUrl += "/"

            Dim user As LoggedinUser = RequestProcessor.SASC.CurrentUser

            ' Dates are formatted as yyyy-MM-dd HH:mm:ss. Only the token is URL-encoded here; the
            ' space inside each date is escaped by the EscapeUriString call that follows.
            QueryString = String.Format("?PropertyId={0}&DepartureDate={1}&ReturnDate={2}&ReservationNumber={3}&DepartureAirline={4}" &
                                                   "&ReturnAirline={5}&DepartureFlightNumber={6}&ReturnFlightNumber={7}" &
                                                   "&ModelDesc={8}&MakeId={9}&License={10}&RedeemDays={11}&IsRedeem={12}" &
                                                   "&FrequentParkerProgramNumber={13}&TicketNumber={14}&authenticationToken={15}",
                                                   frequentPayker.PropertyID.ToString(), frequentPayker.DepartureDate.ToString("yyyy-MM-dd HH:mm:ss"),
                                                   frequentPayker.ReturnDate.ToString("yyyy-MM-dd HH:mm:ss"), frequentPayker.ReservationNumber,
                                                   frequentPayker.DepartureAirline, frequentPayker.ReturnAirline, frequentPayker.DepartureFlightNumber,
                                                   frequentPayker.ReturnFlightNumber, frequentPayker.ModelDesc, frequentPayker.MakeID.ToString(),
                                                   frequentPayker.License, frequentPayker.RedeemDays.ToString(), frequentPayker.IsRedeem.ToString(),
                                                   frequentPayker.FPP_Number, frequentPayker.TicketNumber, HttpUtility.UrlEncode(user.AuthenticationToken))

            QueryString = Uri.EscapeUriString(QueryString)
            _log.Info(ReservationUrl + "UpdateReservation")

            JsonResult = HttpPostNoContent("GET", ReservationUrl + "UpdateReservation", QueryString)
            _log.Info(JsonResult)

            ' The lowercased body must equal the quoted JSON string "success", quotes included.
            ' Any other body, including a bare success without quotes, gives False.
            If JsonResult.ToLower() = """success""" Then
                R.ResultsObject = True
            Else
                R.ResultsObject = False
            End If

            R.MethodProcessed = Request.Method
            ' ResultError is 0 whether or not the update succeeded; only the outer Catch sets -1.
            R.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ParkingProcessor.", "UpdateFrequentParkerReservation"), ex)
            R.Results = Nothing
            R.Parameters.Clear()
            R.MethodProcessed = Request.Method
            R.Message = String.Format("An error ocurred on method {0}, ParkingProcessor.", "UpdateFrequentParkerReservation")
            R.ResultError = -1
        End Try

        Return R

    End Function

#End Region

End Class

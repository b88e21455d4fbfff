Imports ZenlaFen.CVPS_DAL
Imports ZenlaFen.CVPS_Objects
Imports CommonUtilities
Imports System.Data.SqlClient
Imports ZenlaFen.BRAMEVEXException

Partial Public Class RequestProcessor

    ''' <summary>
    ''' Settles the card batch for one device and saves the outcome as a transaction row. It returns
    ''' ResultError -2 for a missing device ID, a missing per-device user ID or an unsupported
    ''' processor, and -1 on an exception. Otherwise it returns 0, with True or False in
    ''' ResultsObject and the returned amount text in Message.
    ''' </summary>
    Private Function SettleCreditCards(ByVal Request As CVPSRequest) As CVPSResponse

        Dim r As New CVPSResponse
        Dim ccTransaction As New CreditCardTransaction
        Dim DeviceID As Integer = 0
        Dim user As AuthenticatedUserInformation = Nothing
        Dim CCNumber As String = String.Empty
        Dim Host As String = String.Empty
        Dim Processor As String = String.Empty
        Dim ProcessingCompany As String = String.Empty
        Dim HostIP As String = String.Empty
        Dim HostPort As Integer = 0
        Dim MerchantNumber As String = String.Empty
        Dim PCCUsername As String = String.Empty
        Dim PCCPassword As String = String.Empty
        Dim CCData As String = String.Empty
        Dim Cents As String = String.Empty
        Dim Identifier As String = String.Empty
        Dim Approval As String = String.Empty
        Dim BatchNumber As String = String.Empty
        Dim Amount As String = String.Empty
        Dim SequenceNumber As String = String.Empty
        Dim ccDAL As New ParkingHandler.CreditCardTransactionDAL

        Try

            If Request.Parameters.ContainsKey("DeviceID") Then
                ' A non-numeric DeviceID makes CInt raise. That goes to the Catch and returns -1,
                ' not -2.
                DeviceID = CInt(Request.Parameters("DeviceID"))
            End If
            If Request.Parameters.ContainsKey("AUI") Then
                ' The AUI is optional. Without it the saved row gets no UserID, and Nothing is
                ' passed to the DAL as the user.
                user = DirectCast(Request.Parameters("AUI"), AuthenticatedUserInformation)
            End If

            ' Zero covers both a missing parameter and an explicit 0. The check comes before any
            ' config read because the per-device lookups below are keyed by this ID.
            If DeviceID = 0 Then
                r.Results = Nothing
                r.MethodProcessed = Request.Method
                r.Message = "No device ID supplied."
                r.ResultError = -2
                Return r
            End If

            Dim confIDal As New CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
            Dim colItems As New List(Of ConfigSystemItem)

            Dim confItem As ConfigSystemItem = confIDal.GetConfigByKey("cc_processing_program_local", "", DeviceID, Nothing, "")
            Dim confItem2 As ConfigSystemItem = confIDal.GetConfigByKey("cc_processing_program", "", -1, Nothing, "")

            ' The per-device program wins, and the global one is used only when the local item is
            ' missing or empty. Unlike CardRead and CancelCardRead, the value is not upper-cased,
            ' so the processor comparisons below are case-sensitive.
            If confItem IsNot Nothing Then
                Processor = confItem.ConfigValue
            End If
            If String.IsNullOrEmpty(Processor) AndAlso confItem2 IsNot Nothing Then
                Processor = confItem2.ConfigValue
            End If

            ' All global "cc_" settings come back in one call. Every matching key overwrites its
            ' variable, so when a key appears twice the last entry wins.
            colItems = confIDal.GetConfigByKeyPrefix("cc_", -1, False, Nothing, "")
            For Each cItem In colItems
                Select Case cItem.ConfigKey
                    Case "cc_processing_company"
                        ProcessingCompany = cItem.ConfigValue
                    Case "cc_host_ip_address"
                        HostIP = cItem.ConfigValue
                    Case "cc_port_number"
                        ' An empty or non-numeric port resets HostPort to 0, even after a numeric
                        ' entry. For example, entries "9000" then "" end at 0.
                        If Not String.IsNullOrEmpty(cItem.ConfigValue) AndAlso IsNumeric(cItem.ConfigValue) Then
                            HostPort = CInt(cItem.ConfigValue)
                        Else
                            HostPort = 0
                        End If
                    Case "cc_merchant_number"
                        MerchantNumber = cItem.ConfigValue
                    Case "cc_PCCUsername"
                        ' Username and password are kept only for the one supported processor.
                        ' Processor must therefore be resolved before this loop runs.
                        If Processor = "PC Charge" Then
                            PCCUsername = cItem.ConfigValue
                        End If
                    Case "cc_PCCPassword"
                        If Processor = "PC Charge" Then
                            PCCPassword = cItem.ConfigValue
                        End If
                End Select
            Next

            ' The host joins processor and company. A processor P with company "ABC" gives
            ' "P/ABC", and an empty company gives "P/".
            Host = Processor & "/" & ProcessingCompany

            ' Only one processor name is accepted. Any other value, including an empty one when
            ' neither program item exists, returns -2 "Invalid Processor.", even though the config
            ' has already been read.
            If Processor = "PC Charge" Then
                ' The identifier comes only from the per-device cc_PCCuser item. Without it,
                ' Settle is never called.
                Dim confItemUID As ConfigSystemItem = confIDal.GetConfigByKey("cc_PCCuser", "", DeviceID, Nothing, "")
                If confItemUID Is Nothing Then
                    r.Results = Nothing
                    r.MethodProcessed = Request.Method
                    r.Message = "No user ID for device."
                    r.ResultError = -2
                    Return r
                Else
                    Identifier = confItemUID.ConfigValue
                End If
            Else
                r.Results = Nothing
                r.MethodProcessed = Request.Method
                r.Message = "Invalid Processor."
                r.ResultError = -2
                Return r
            End If

            Dim clsCreditCard As New ElriRia.ElriRia
            ' Approval, BatchNumber, Amount and SequenceNumber start empty and are read after the
            ' call. Whatever Approval and Amount hold then is what gets stored and returned.
            If clsCreditCard.Settle(Host, HostIP, HostPort, MerchantNumber, PCCUsername, PCCPassword, Identifier, Approval, BatchNumber, Amount, SequenceNumber) Then
                ' "A" marks a True result from Settle and "D" a False one. Both outcomes are saved
                ' and both return ResultError 0.
                ccTransaction.StatusCode = "A"
                r.ResultsObject = True
            Else
                ccTransaction.StatusCode = "D"
                r.ResultsObject = False
            End If
            ' Message carries the amount text whether the settlement succeeded or not.
            r.Message = Amount

            ccTransaction.Approval = Approval

            'Returned amount will be the amount processed.
            If IsNumeric(Amount) Then
                ' A numeric amount such as "125.40" is stored as 125.40. Any non-numeric text
                ' stores 0.
                ccTransaction.Amount = CDec(Amount)
            Else
                ccTransaction.Amount = 0.0
            End If

            ccTransaction.TransactionDateTime = Now
            If user IsNot Nothing Then
                ccTransaction.UserID = user.UserID
            End If
            ' Every settlement row carries the fixed ticket number "SETTLE" and card type 1.
            ccTransaction.TicketNumber = "SETTLE"
            ccTransaction.CardTypeID = 1  'Visa/MC/Disc

            'Save the CC Transaction.
            If ccDAL.AddUpdateOrDeleteCreditCardTransaction(ccTransaction, CommonUtilities.Enums.Actions.Insert, user, Nothing, "") = False Then
                ' A failed save only appends to the message, for example "125.40 - not saved in
                ' DB!". ResultError still ends at 0.
                r.Message &= " - not saved in DB!"
            End If

            r.MethodProcessed = Request.Method
            r.ResultError = 0

        Catch ex As Exception
            ' Any exception, whether from config lookups, Settle or the save, gives ResultError -1
            ' and a fixed message. The details go only to the log.
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", "SettleCreditCard"), ex)
            r.Results = Nothing
            r.MethodProcessed = Request.Method
            r.Message = "An error ocurred on method {SettleCreditCard}, RatesProcessor."
            r.ResultError = -1
        End Try

        Return r

    End Function

    Private Function CalculateParkingFee(ByVal Request As CVPSRequest) As CVPSResponse
        ' Passing Nothing makes the main overload build its own SqlConnection from the
        ' ConnectionString parameter.
        Return CalculateParkingFee(Request, Nothing)
    End Function

    ''' <summary>
    ''' Routes a ticket to one fee calculator and returns that calculator's response. The choice
    ''' goes to the custom-location calculator first, then to the plain ticket calculator when there
    ''' is no reservation. Otherwise a reservation calculator is picked by the configured
    ''' reservation system, then by who created the reservation. A caller's connection is used as is
    ''' and handed to every lookup and calculator.
    ''' </summary>
    Public Function CalculateParkingFee(ByVal Request As CVPSRequest, Optional conn As SqlConnection = Nothing) As CVPSResponse
        _log.Info("Calling CalculateParkingFee....")

        Dim c As TicketInformation = Nothing
        Dim oReservation As Reservation = Nothing
        Dim r As New CVPSResponse
        Dim scDAL As New CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
        Dim csiReservationSystem As ConfigSystemItem
        Dim sReservationSystem As String = ""
        Dim sConn As String = ""
        Dim sCustomLocation As String = ""

        Try
            If Request.Parameters.ContainsKey("Ticket") Then
                ' A ticket that fails to deserialize is not caught here. It ends in the outer
                ' Catch with -1.
                c = CommonUtilities.SerializationHelper.SerializationHelpers.Deserialize(Of TicketInformation)(Request.Parameters("Ticket"))
            End If
            ' The connection string has its own Try. A bad value is only logged, sConn stays empty
            ' and processing continues.
            Try
                If Request.Parameters.ContainsKey("ConnectionString") Then
                    sConn = CommonUtilities.SerializationHelper.SerializationHelpers.Deserialize(Of String)(Request.Parameters("ConnectionString")).ToString
                End If
            Catch ex As Exception
                _log.Error("Error reading the ConnectionString parameter in CalculateParkingFee.", ex)
            End Try
            ' A caller's connection takes precedence. This runs before the ticket check, so the -2
            ' return below still builds a connection first.
            If conn Is Nothing Then
                conn = New SqlConnection(sConn)
            End If
            If Request.Parameters.ContainsKey("CustomLocation") Then
                sCustomLocation = CommonUtilities.SerializationHelper.SerializationHelpers.Deserialize(Of String)(Request.Parameters("CustomLocation"))
            End If

            ' Without a ticket, the method returns -2 with Parameters cleared and no results.
            If c Is Nothing Then
                r.Parameters.Clear()
                r.Results = Nothing
                r.MethodProcessed = Request.Method
                r.Message = "TicketInformation not supplied."
                r.ResultError = -2
                Return r
            End If

            ' A missing reservation_system item leaves sReservationSystem empty. An existing
            ' reservation then takes the Case Else branch below.
            csiReservationSystem = scDAL.GetConfigByKey("reservation_system", "", -1, conn, sConn)

            If csiReservationSystem IsNot Nothing Then
                sReservationSystem = csiReservationSystem.ConfigValue
            End If

            ' Only a positive ReservationID triggers the lookup. 0 or a negative value leaves
            ' oReservation Nothing, and the ticket takes the plain fee path.
            If c.ReservationID > 0 Then
                oReservation = RetrieveTicketReservation(c, sConn, conn)
            End If

            ' The custom location is checked first. For that location a retrieved reservation is
            ' ignored.
            If sCustomLocation = "Chicago" Then
                _log.Info("sCustomLocation = Chicago")
                r = CalculateChicagoParkingFee(Request, conn)
            ElseIf oReservation Is Nothing Then
                _log.Info("oReservation Is Nothing")
                'this is not an online reservation so try to remove any Parkonect prepayment transactions for this ticket.
                Try
                    Dim oMobilePaymentTransactionDAL As New CVPS_DAL.ParkingHandler.MobilePaymentTransactionDAL
                    Dim colMobilePaymentTransaction As List(Of MobilePaymentTransaction) = oMobilePaymentTransactionDAL.RetrieveMobilePaymentTransactionByTicketNumber(c.TicketNumber, sConn, conn)

                    Dim oMobilePaymentTransaction As MobilePaymentTransaction = Nothing

                    ' With no reservation, matching mobile prepayment records for the ticket
                    ' number are deleted before the fee is computed. Errors here are only logged
                    ' and do not stop the calculation.
                    If (colMobilePaymentTransaction IsNot Nothing) AndAlso colMobilePaymentTransaction.Count > 0 Then
                        For Each item In colMobilePaymentTransaction
                            ' Type IDs 101 and 104 through 199 are deleted. For example, 102, 103
                            ' and 200 are kept. Each delete passes a new, empty
                            ' AuthenticatedUserInformation.
                            If item.MobilePaymentTypeID = 101 Or (item.MobilePaymentTypeID > 103 And item.MobilePaymentTypeID < 200) Then
                                oMobilePaymentTransaction = item
                                oMobilePaymentTransactionDAL.AddUpdateOrDeleteMobilePaymentTransaction(oMobilePaymentTransaction, CommonUtilities.Enums.Actions.Delete, New AuthenticatedUserInformation, conn, sConn)
                            End If
                        Next

                    End If
                Catch ex As Exception
                    _log.Error("Error removing Parkonect transaction. ", ex)

                End Try

                _log.Info("Calling CalculateTicketParkingFee 1.")
                _log.Info(String.Format("TicketNumber = {0}", c.TicketNumber))
                _log.Info(String.Format("CheckInDateTime = {0}", c.CheckInDateTime))
                _log.Info(String.Format("PaidDatetime = {0}", c.PaidDateTime))
                r = CalculateTicketParkingFee(Request, conn)
            Else
                _log.Info("Else")

                ' The setting is compared upper-cased, so its case in the config does not change
                ' the route.
                Select Case sReservationSystem.ToUpper()
                    'determine the source and if it's reservenow, then we need to go to the CalculateReserveNowParkingFee
                    Case "RESERVENOW"
                        _log.Info("RESERVENOW")
                        _log.Info(String.Format("ReserveNow reservation {0}", oReservation.ReservationID))
                        ' Each reservation branch adds the serialized reservation as the
                        ' "Reservation" parameter of the same Request, which the chosen calculator
                        ' then receives.
                        Request.Parameters.Add("Reservation", CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(oReservation))
                        r = CalculateReserveNowParkingFee(Request, conn)

                    Case "SPOTHERO", "PARKWHIZ", "PARKMOBILE"
                        _log.Info(sReservationSystem.ToUpper())
                        _log.Info(String.Format("SpotHero/ParkWhiz/ParkMobile reservation {0}", oReservation.ReservationID))
                        Request.Parameters.Add("Reservation", CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(oReservation))
                        r = CalculateReservationParkingFee(Request, conn)

                    Case "PARKONECT"
                        _log.Info(sReservationSystem.ToUpper())
                        _log.Info(String.Format("Parkonect reservation {0}", oReservation.ReservationID))
                        Request.Parameters.Add("Reservation", CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(oReservation))
                        r = CalculateParkonectParkingFee(Request, conn)

                    Case Else
                        _log.Info(sReservationSystem.ToUpper())
                        ' When the configured system matches no named case, routing falls back on
                        ' the lower-cased CreatedBy. A reservation whose CreatedBy is Nothing
                        ' raises here and returns -1.
                        Dim sCreatedBy As String = oReservation.CreatedBy.ToLower
                        Select Case sCreatedBy
                            Case "parkwhizws", "spotherows", "parkmobilews", "system", "parkwhizapi"
                                _log.Info(String.Format("SpotHero/ParkWhiz/ParkMobile/BRAMEVEX API reservation {0}", oReservation.ReservationID))
                                Request.Parameters.Add("Reservation", CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(oReservation))
                                r = CalculateReservationParkingFee(Request, conn)
                            Case "reservenowws"
                                _log.Info(String.Format("ReserveNow reservation {0}", oReservation.ReservationID))
                                Request.Parameters.Add("Reservation", CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(oReservation))
                                r = CalculateReserveNowParkingFee(Request, conn)
                            Case Else
                                'no reservation was found, or an unrecognized reservation type was sent so ticket them
                                _log.Info("Calling CalculateTicketParkingFee 2.")
                                ' An unrecognised creator sends the ticket to the plain calculator
                                ' even though a reservation exists.
                                r = CalculateTicketParkingFee(Request, conn)
                        End Select


                End Select
            End If
        Catch ex As Exception
            ' The full exception text, including the stack trace from ex.ToString, goes both to
            ' the log and to the response Message, with ResultError -1.
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor. Message: {1}", "CalculateParkingFee", ex.ToString), ex)
            r.Results = Nothing
            r.MethodProcessed = Request.Method
            r.Message = String.Format("An error ocurred on method CalculateParkingFee, RatesProcessor.  Message: {0}", ex.ToString)
            r.ResultError = -1
        End Try
        Return r
    End Function

    Private Function CalculateTicketParkingFee(ByVal Request As CVPSRequest) As CVPSResponse
        ' Forwards with no connection to the overload that takes one.
        Return CalculateTicketParkingFee(Request, Nothing)
    End Function

End Class

Namespace ValetHandler

    ''' <summary>
    ''' The steps of a ticket after parking, written on its TicketInformation row: the request for the car (with or
    ''' without payment), its retrieval, delivery and garage exit, and voids. Each step is written only on a transaction
    ''' that is not voided and not yet delivered (the garage exit: not yet out), and moves its Timestamp on by one. A
    ''' request keeps the time of an earlier request of the ticket (a payment after a call-in).
    ''' </summary>
    Public Class RequestsDAL
        Inherits GenericDALv2(Of TicketInformation)

        Private Const OpenTicket As String = " WHERE ParkingTransID = @ParkingTransID AND VoidDateTime IS NULL AND DeliveryDateTime IS NULL"
        ' The request; the employee RetrievalByEmployeeID (when above 0) is the one to retrieve the car.
        Private Const RequestSet As String = "UPDATE TicketInformation SET RequestDateTime = coalesce(RequestDateTime, @RequestDateTime), RequestByEmployeeID = @EmployeeID, RequestLocationID = @RequestLocationID, " &
            "RequestTypeID = @RequestTypeID, HotelIsCheckedOut = @HotelIsCheckedOut, Timestamp = Timestamp + 1, " &
            "RetrievalByEmployeeID = CASE WHEN @RetrievalByEmployeeID > 0 THEN @RetrievalByEmployeeID ELSE RetrievalByEmployeeID END"

        ''' <summary>The transaction ParkingTransID, or Nothing.</summary>
        Public Function RetrieveTicketInformation(ParkingTransID As Long, Optional ConnectionString As String = "", Optional conn As SqlConnection = Nothing) As TicketInformation
            Return New TicketsDAL().RetrieveTicketByParkingTransID(ParkingTransID, ConnectionString, conn)
        End Function

#Region "Requests"

        ''' <summary>
        ''' Records the guest's request for the car (a call-in when IsCallInRequest), with the tip, and the employee
        ''' RetrievalByEmployeeID (when above 0) to retrieve it. Unused is not read. Returns whether it was recorded.
        ''' </summary>
        Public Function SetRequestCallIn(ParkingTransID As Long, EmployeeID As Integer, RequestLocationID As Integer, RequestDateTime As Date, RequestTypeID As Integer, IsCallInRequest As Boolean,
                                         HotelIsCheckedOut As Boolean, Unused As String, TipAmount As Decimal, RetrievalByEmployeeID As Integer, Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As Boolean
            Dim cmd As SqlCommand = RequestCommand(RequestSet & ", IsCallInRequest = @IsCallInRequest, TipAmount = @TipAmount" & OpenTicket, ParkingTransID, EmployeeID, RequestLocationID, RequestDateTime, RequestTypeID, HotelIsCheckedOut, TipAmount, RetrievalByEmployeeID, conn)
            cmd.Parameters.AddWithValue("@IsCallInRequest", IsCallInRequest)
            Return GetValueNonQueryFromCommand(cmd, ConnectionString) <> "0"
        End Function

        ''' <summary>Records the request for the car without a payment. Returns whether it was recorded.</summary>
        Public Function SetRequestWithoutPayment(ParkingTransID As Long, EmployeeID As Integer, RequestLocationID As Integer, RequestDateTime As Date, RequestTypeID As Integer, IsCallInRequest As Boolean,
                                                 HotelIsCheckedOut As Boolean, Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As Boolean
            Dim cmd As SqlCommand = RequestCommand(RequestSet & ", IsCallInRequest = @IsCallInRequest" & OpenTicket, ParkingTransID, EmployeeID, RequestLocationID, RequestDateTime, RequestTypeID, HotelIsCheckedOut, 0D, 0, conn)
            cmd.Parameters.AddWithValue("@IsCallInRequest", IsCallInRequest)
            Return GetValueNonQueryFromCommand(cmd, ConnectionString) <> "0"
        End Function

        ''' <summary>
        ''' Records the request for the car of the ticket TicketNumber without a payment, at the server time when
        ''' UseGetDate; with CancelRequest, clears its request instead. ErrorNumber and ErrorMessage tell a ticket not
        ''' found or not open (-1091). UserName is not read. Returns whether it was written.
        ''' </summary>
        Public Function SetRequestByTicketNumberWithoutPayment(TicketNumber As String, EmployeeID As Integer, RequestLocationID As Integer, RequestDateTime As Date, RequestTypeID As Integer, UserName As String,
                                                               CancelRequest As Boolean, ByRef ErrorNumber As Integer, ByRef ErrorMessage As String, HotelIsCheckedOut As Boolean, UseGetDate As Boolean,
                                                               Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As Boolean
            Dim ParkingTransID As Long = New TicketsDAL().RetrieveTicketTransID(TicketNumber, ConnectionString)
            Dim sql As String = If(CancelRequest, "UPDATE TicketInformation SET RequestDateTime = NULL, RequestByEmployeeID = 0, RequestLocationID = 0, RequestTypeID = 0, IsCallInRequest = @IsCallInRequest, Timestamp = Timestamp + 1",
                                   RequestSet & ", IsCallInRequest = @IsCallInRequest")
            If UseGetDate Then RequestDateTime = New SystemHandler.ApplicationsDAL().GetServerDateTime(conn, ConnectionString)
            Dim cmd As SqlCommand = RequestCommand(sql & OpenTicket, ParkingTransID, EmployeeID, RequestLocationID, RequestDateTime, RequestTypeID, HotelIsCheckedOut, 0D, 0, conn)
            cmd.Parameters.AddWithValue("@IsCallInRequest", False)
            Return Written(GetValueNonQueryFromCommand(cmd, ConnectionString), ErrorNumber, ErrorMessage)
        End Function

        ''' <summary>
        ''' Records the request for the car with its payment: the fee, paid at PaidDateTime by the pay method FeeStatus,
        ''' taken by UserName (the cashier) and EmployeeID, the guest type, the tip and the employee RetrieveBy (when above
        ''' 0) to retrieve the car. The card and mobile payments are written by the callers; they, IsScrub and Unused are
        ''' not read. ErrorNumber and ErrorMessage tell a ticket not found or not open (-1091). Returns whether it was
        ''' recorded.
        ''' </summary>
        Public Function SetRequestWithPayment(ParkingTransID As Long, EmployeeID As Integer, RequestLocationID As Integer, RequestDateTime As Date, RequestTypeID As Integer, PaidDateTime As Date,
                                              ParkingFee As ParkingFee, GuestTypeID As Integer, UserName As String, HotelIsCheckedOut As Boolean, FeeStatus As Integer,
                                              CreditCardTransactions As List(Of CreditCardTransaction), MobilePaymentTransactions As List(Of MobilePaymentTransaction),
                                              Optional ByRef ErrorNumber As Integer = 0, Optional ByRef ErrorMessage As String = "", Optional IsScrub As Boolean = False, Optional RetrieveBy As Integer = -1,
                                              Optional Unused As String = "", Optional TipAmount As Decimal = 0D, Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As Boolean
            Dim cmd As SqlCommand = RequestCommand(RequestSet & ", TipAmount = @TipAmount, PaidDateTime = @PaidDateTime, IsPaid = @IsPaid, PaymentMethodID = @PaymentMethodID, GuestTypeID = @GuestTypeID, " &
                "CashierFullName = @UserName, Chasier = @UserName, CashierEmployeeID = @EmployeeID, ParkingFee = @ParkingFee, TaxAmount = @TaxAmount, RoomChargeTotal = @RoomChargeTotal, " &
                "TotalDiscountCount = @TotalDiscountCount, TotalDiscountAmount = @TotalDiscountAmount, TotalServiceCount = @TotalServiceCount, TotalServiceAmount = @TotalServiceAmount, " &
                "HostedPartyAmount = @HostedPartyAmount, PlayerCardAmount = @PlayerCardAmount, TotalFee = @TotalFee, PaidDays = @PaidDays, FreeDays = @FreeDays" & OpenTicket,
                ParkingTransID, EmployeeID, RequestLocationID, RequestDateTime, RequestTypeID, HotelIsCheckedOut, TipAmount, RetrieveBy, conn)
            With cmd.Parameters
                .AddWithValue("@PaidDateTime", PaidDateTime)
                .AddWithValue("@IsPaid", True)
                .AddWithValue("@PaymentMethodID", FeeStatus)
                .AddWithValue("@GuestTypeID", GuestTypeID)
                .AddWithValue("@UserName", If(UserName, ""))
                .AddWithValue("@ParkingFee", ParkingFee.ParkingFee)
                .AddWithValue("@TaxAmount", ParkingFee.TotalTax)
                .AddWithValue("@RoomChargeTotal", ParkingFee.TotalRoomCharges)
                .AddWithValue("@TotalDiscountCount", ParkingFee.TotalDiscountsCount)
                .AddWithValue("@TotalDiscountAmount", ParkingFee.TotalDiscounts)
                .AddWithValue("@TotalServiceCount", ParkingFee.TotalServicesCount)
                .AddWithValue("@TotalServiceAmount", ParkingFee.TotalServices)
                .AddWithValue("@HostedPartyAmount", ParkingFee.HostedPartyAmount)
                .AddWithValue("@PlayerCardAmount", ParkingFee.TotalPlayerCardCharges)
                .AddWithValue("@TotalFee", ParkingFee.TotalFee)
                .AddWithValue("@PaidDays", ParkingFee.PaidDays)
                .AddWithValue("@FreeDays", ParkingFee.FreeDays)
            End With
            Return Written(GetValueNonQueryFromCommand(cmd, ConnectionString), ErrorNumber, ErrorMessage)
        End Function

        ' The command of a request step, with the parameters the request steps share.
        Private Shared Function RequestCommand(Sql As String, ParkingTransID As Long, EmployeeID As Integer, RequestLocationID As Integer, RequestDateTime As Date, RequestTypeID As Integer,
                                               HotelIsCheckedOut As Boolean, TipAmount As Decimal, RetrievalByEmployeeID As Integer, conn As SqlConnection) As SqlCommand
            Dim cmd As New SqlCommand(Sql) With {.Connection = conn}
            With cmd.Parameters
                .AddWithValue("@ParkingTransID", ParkingTransID)
                .AddWithValue("@EmployeeID", EmployeeID)
                .AddWithValue("@RequestLocationID", RequestLocationID)
                .AddWithValue("@RequestDateTime", RequestDateTime)
                .AddWithValue("@RequestTypeID", RequestTypeID)
                .AddWithValue("@HotelIsCheckedOut", HotelIsCheckedOut)
                .AddWithValue("@TipAmount", TipAmount)
                .AddWithValue("@RetrievalByEmployeeID", RetrievalByEmployeeID)
            End With
            Return cmd
        End Function

        ' Whether rows were written; else ErrorNumber -1091 and its message (the JSON form of RequestProcessor's errors).
        Private Shared Function Written(RowCount As String, ByRef ErrorNumber As Integer, ByRef ErrorMessage As String) As Boolean
            ErrorNumber = If(RowCount = "0", -1091, 0)
            ErrorMessage = If(RowCount = "0", "{""error"":""-1091"",""message"":""Ticket not found""}", String.Empty)
            Return RowCount <> "0"
        End Function

#End Region

#Region "Retrieval, delivery, garage exit, void"

        ''' <summary>
        ''' Records the retrieval of the car to RetrievalLocationID, now, by the employee EmployeeNumber / EmployeeID (when
        ''' above 0). The ticket's Timestamp must still be the one given, else ErrorCode is -100 (the ticket changed);
        ''' -1 when the ticket is not found or not open. CheckEmployeeTime and IsScrub are not read.
        ''' </summary>
        Public Function SetRetrieval(EmployeeNumber As String, ParkingTransID As Long, RetrievalLocationID As Integer, EmployeeID As Integer, Timestamp As Long, ByRef ErrorCode As Integer,
                                     Optional CheckEmployeeTime As Boolean = False, Optional IsScrub As Boolean = False, Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As Boolean
            Dim cmd As New SqlCommand("UPDATE TicketInformation SET RetrievalDateTime = getdate(), RetrievalLocationID = @RetrievalLocationID, RetrievalByEmployeeNumber = @EmployeeNumber, " &
                "RetrievalByEmployeeID = CASE WHEN @EmployeeID > 0 THEN @EmployeeID ELSE RetrievalByEmployeeID END, Timestamp = Timestamp + 1" & OpenTicket & " AND Timestamp = @Timestamp") With {.Connection = conn}
            cmd.Parameters.AddWithValue("@RetrievalLocationID", RetrievalLocationID)
            cmd.Parameters.AddWithValue("@EmployeeNumber", If(EmployeeNumber, ""))
            cmd.Parameters.AddWithValue("@EmployeeID", EmployeeID)
            cmd.Parameters.AddWithValue("@ParkingTransID", ParkingTransID)
            cmd.Parameters.AddWithValue("@Timestamp", Timestamp)
            If GetValueNonQueryFromCommand(cmd, ConnectionString) <> "0" Then
                ErrorCode = 0
                Return True
            End If
            Dim current As TicketInformation = RetrieveTicketInformation(ParkingTransID, ConnectionString, conn)
            ErrorCode = If(current IsNot Nothing AndAlso current.Timestamp <> Timestamp, -100, -1)
            Return False
        End Function

        ''' <summary>
        ''' Records the delivery of the car at DeliveryLocationID, now, by EmployeeID. IsScrub is not read. Returns whether
        ''' it was recorded.
        ''' </summary>
        Public Function SetDelivery(EmployeeID As Integer, ParkingTransID As Long, DeliveryLocationID As Integer, IsScrub As Boolean, Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As Boolean
            Dim cmd As New SqlCommand("UPDATE TicketInformation SET DeliveryDateTime = getdate(), DeliveryByEmployeeID = @EmployeeID, DeliveryLocationID = @DeliveryLocationID, Timestamp = Timestamp + 1" & OpenTicket) With {.Connection = conn}
            cmd.Parameters.AddWithValue("@EmployeeID", EmployeeID)
            cmd.Parameters.AddWithValue("@DeliveryLocationID", DeliveryLocationID)
            cmd.Parameters.AddWithValue("@ParkingTransID", ParkingTransID)
            Return GetValueNonQueryFromCommand(cmd, ConnectionString) <> "0"
        End Function

        ''' <summary>Records that the car left the garage at GarageExitLocationID, now, by EmployeeID. Returns whether it was recorded.</summary>
        Public Function SetGarageExit(EmployeeID As Integer, ParkingTransID As Long, GarageExitLocationID As Integer, Optional ConnectionString As String = "") As Boolean
            Dim cmd As New SqlCommand("UPDATE TicketInformation SET GarageExitDateTime = getdate(), GarageExit_EmployeeID = @EmployeeID, GarageExitLocationID = @GarageExitLocationID, Timestamp = Timestamp + 1 " &
                                      "WHERE ParkingTransID = @ParkingTransID AND VoidDateTime IS NULL AND GarageExitDateTime IS NULL")
            cmd.Parameters.AddWithValue("@EmployeeID", EmployeeID)
            cmd.Parameters.AddWithValue("@GarageExitLocationID", GarageExitLocationID)
            cmd.Parameters.AddWithValue("@ParkingTransID", ParkingTransID)
            Return GetValueNonQueryFromCommand(cmd, ConnectionString) <> "0"
        End Function

        ''' <summary>
        ''' Voids the ticket TicketNumber by EmployeeID and UserName, now; with ReturnToParked (the undoing of a scrub), takes
        ''' back its request, payment, retrieval and delivery instead, so that the car is parked again. ErrorNumber and
        ''' ErrorMessage tell a ticket not found (-1091). Returns whether it was written.
        ''' </summary>
        Public Function VoidTransactionByTicketNumber(TicketNumber As String, EmployeeID As Integer, UserName As String, ByRef ErrorNumber As Integer, ByRef ErrorMessage As String,
                                                      Optional ReturnToParked As Boolean = False, Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As Boolean
            Dim cmd As New SqlCommand(If(ReturnToParked,
                "UPDATE TicketInformation SET RequestDateTime = NULL, RequestByEmployeeID = 0, RequestLocationID = 0, RequestTypeID = 0, IsCallInRequest = @No, PaidDateTime = NULL, IsPaid = @No, " &
                "PaymentMethodID = 0, CashierFullName = NULL, Chasier = NULL, CashierEmployeeID = 0, RetrievalDateTime = NULL, RetrievalLocationID = 0, RetrievalByEmployeeID = 0, " &
                "RetrievalByEmployeeNumber = NULL, DeliveryDateTime = NULL, DeliveryByEmployeeID = 0, DeliveryLocationID = 0, Timestamp = Timestamp + 1",
                "UPDATE TicketInformation SET VoidDateTime = getdate(), VoidByEmployeeID = @EmployeeID, VoidByUserName = @UserName, Timestamp = Timestamp + 1") &
                " WHERE ParkingTransID = @ParkingTransID") With {.Connection = conn}
            cmd.Parameters.AddWithValue("@No", False)
            cmd.Parameters.AddWithValue("@EmployeeID", EmployeeID)
            cmd.Parameters.AddWithValue("@UserName", If(UserName, ""))
            cmd.Parameters.AddWithValue("@ParkingTransID", New TicketsDAL().RetrieveTicketTransID(TicketNumber, ConnectionString))
            Return Written(GetValueNonQueryFromCommand(cmd, ConnectionString), ErrorNumber, ErrorMessage)
        End Function

#End Region

#Region "Request types and the dispatcher's list"

        ''' <summary>Every request type.</summary>
        Public Function RetrieveRequestTypes(Optional ConnectionString As String = "") As List(Of RequestType)
            Return GetListFromCommand(Of RequestType)(New SqlCommand("SELECT r.* FROM RequestType r ORDER BY r.RequestTypeID"), ConnectionString)
        End Function

        ''' <summary>The request types a user picks from (IsUserSelected).</summary>
        Public Function RetrieveUserSelectedRequestTypes(Optional ConnectionString As String = "") As List(Of RequestType)
            Dim cmd As New SqlCommand("SELECT r.* FROM RequestType r WHERE r.IsUserSelected = @IsUserSelected ORDER BY r.RequestTypeID")
            cmd.Parameters.AddWithValue("@IsUserSelected", True)
            Return GetListFromCommand(Of RequestType)(cmd, ConnectionString)
        End Function

        ''' <summary>
        ''' The requested cars still in the garage, for the dispatcher: those parked in ParkedAreaIDs and requested at
        ''' RequestLocationIDs (comma separated; "-1": any), by priority and request time, with their status (REQUESTED,
        ''' KEYPULLED, RETRIEVED, DELIVERED); a delivered one stays RemoveRequestsAfter minutes. The further arguments the
        ''' caller passes (Unused) are not read.
        ''' </summary>
        Public Function RetreiveIncomingRequestStagingParging(ParkedAreaIDs As String, RequestLocationIDs As String, RemoveRequestsAfter As Integer, ParamArray Unused() As Object) As List(Of Request)
            Return GetListFromCommand(Of Request)(IncomingRequestsCommand(ParkedAreaIDs, RequestLocationIDs, RemoveRequestsAfter), "")
        End Function

        ''' <summary>The list of RetreiveIncomingRequestStagingParging as a table.</summary>
        Public Function RetreiveIncomingRequestStagingPargingdt(ParkedAreaIDs As String, RequestLocationIDs As String, RemoveRequestsAfter As Integer) As DataTable
            Return GetDataSetFromCommand(IncomingRequestsCommand(ParkedAreaIDs, RequestLocationIDs, RemoveRequestsAfter), "").Tables(0)
        End Function

        ''' <summary>
        ''' The cars delivered after StartDateTime up to EndDateTime that were parked in ParkedAreaIDs and requested at
        ''' RequestLocationIDs (as RetreiveIncomingRequestStagingParging reads them), in order of delivery, each with its
        ''' DeliveryTime: the minutes from its request to its delivery.
        ''' </summary>
        Public Function RetrieveDeliveries(StartDateTime As Date, EndDateTime As Date, ParkedAreaIDs As String, RequestLocationIDs As String) As List(Of Deliveries)
            Dim cmd As New SqlCommand("SELECT t.RequestDateTime, t.DeliveryDateTime FROM TicketInformation t WHERE t.VoidDateTime IS NULL AND t.RequestDateTime IS NOT NULL " &
                "AND t.DeliveryDateTime > @StartDateTime AND t.DeliveryDateTime <= @EndDateTime" &
                " AND (@ParkedAreaIDs = '-1' OR concat(',', @ParkedAreaIDs, ',') LIKE concat('%,', t.AreaID, ',%'))" &
                " AND (@RequestLocationIDs = '-1' OR concat(',', @RequestLocationIDs, ',') LIKE concat('%,', t.RequestLocationID, ',%')) ORDER BY t.DeliveryDateTime")
            cmd.Parameters.AddWithValue("@StartDateTime", StartDateTime)
            cmd.Parameters.AddWithValue("@EndDateTime", EndDateTime)
            cmd.Parameters.AddWithValue("@ParkedAreaIDs", If(ParkedAreaIDs, "-1").Replace(" ", ""))
            cmd.Parameters.AddWithValue("@RequestLocationIDs", If(RequestLocationIDs, "-1").Replace(" ", ""))
            Return GetDataSetFromCommand(cmd, "").Tables(0).Rows.Cast(Of DataRow)().Select(Function(r, i) New Deliveries With {.DeliveryOrder = i + 1, .RequestDateTime = CDate(r("RequestDateTime")),
                .DeliveryDateTime = CDate(r("DeliveryDateTime")), .DeliveryTime = CDec((CDate(r("DeliveryDateTime")) - CDate(r("RequestDateTime"))).TotalMinutes)}).ToList()
        End Function

        Private Function IncomingRequestsCommand(ParkedAreaIDs As String, RequestLocationIDs As String, RemoveRequestsAfter As Integer) As SqlCommand
            Dim cmd As New SqlCommand("SELECT t.ParkingTransID, t.TicketNumber, t.ParkedSpace, t.RequestDateTime, r.RequestTypeDesc, r.ImagePath AS RequestTypeImagePath, r.SoundFilename, " &
                "t.HotelRoomNumber, t.HotelRegistrationNumber, t.GuestTypeDesc, t.IsPaid, t.License, t.License AS LicensePlate, t.MakeDesc, t.ModelDesc, t.ColorDesc, t.Timestamp, " &
                "t.RequestPriority, t.RateDesc, t.ParkedByEmployeeFullName, t.RequestLocationID, t.RequestLocationDesc, t.DeliveryLocationDesc, t.VIPNumber, t.RetrievalByEmployeeNumber, " &
                "t.RetrievalByEmployeeName, t.GuestName, t.ArrivalDateTime, t.ArrivalLocationDesc, t.FlightNumber, t.AirlineCode, t.AirportCode, t.SystemGuestTypeID, t.ParkedDateTime, " &
                "t.RetrievalDateTime, t.DeliveryDateTime, t.BlockedBy, t.BlockedByTicketList, CASE WHEN t.DeliveryDateTime IS NOT NULL THEN 'DELIVERED' WHEN t.RetrievalDateTime IS NOT NULL " &
                "THEN 'RETRIEVED' WHEN t.KeyPullDateTime IS NOT NULL THEN 'KEYPULLED' ELSE 'REQUESTED' END AS RequestStatus " &
                "FROM TicketInformation t LEFT JOIN RequestType r ON r.RequestTypeID = t.RequestTypeID " &
                "WHERE t.RequestDateTime IS NOT NULL AND t.GarageExitDateTime IS NULL AND (t.DeliveryDateTime IS NULL OR t.DeliveryDateTime > @DeliveredSince) AND " & TicketsDAL.Latest &
                " AND (@ParkedAreaIDs = '-1' OR concat(',', @ParkedAreaIDs, ',') LIKE concat('%,', t.AreaID, ',%'))" &
                " AND (@RequestLocationIDs = '-1' OR concat(',', @RequestLocationIDs, ',') LIKE concat('%,', t.RequestLocationID, ',%'))" &
                " ORDER BY t.RequestPriority DESC, t.RequestDateTime")
            cmd.Parameters.AddWithValue("@DeliveredSince", New SystemHandler.ApplicationsDAL().GetServerDateTime().AddMinutes(-RemoveRequestsAfter))
            cmd.Parameters.AddWithValue("@ParkedAreaIDs", If(ParkedAreaIDs, "-1").Replace(" ", ""))
            cmd.Parameters.AddWithValue("@RequestLocationIDs", If(RequestLocationIDs, "-1").Replace(" ", ""))
            Return cmd
        End Function

#End Region

    End Class

End Namespace

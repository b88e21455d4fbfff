' Scrubs parked valet tickets, reverses a scrub, and changes the rate on a batch of tickets.
' ExecuteScrub prices each selected ticket through ReturnParkingFeeObject. It cancels the pre-tax
' part of the fee with a flat discount tied to a zero-amount cash transaction, records the
' payment, then marks the ticket retrieved and delivered. RemoveScrubByTicketNumber undoes this
' using the cash transaction ID stored on the discount, so the insert in ExecuteScrub must happen
' before the discount is built. Batch results come back as comma-separated ticket numbers in ByRef
' strings, and every method logs through the shared _log.
Imports System.Web.Script.Serialization
Imports System.Collections.Generic
Imports ZenlaFen.CVPS_DAL
Imports ZenlaFen.CVPS_Objects
Imports System.Xml.Serialization
Imports ZenlaFen.CVPS_DAL.ValetHandler
Imports System.Reflection
Imports System.Net.Mail
Imports ZenlaFen.CVPS_DAL.SystemHandler
Imports ZenlaFen.CVPS_DAL.ParkingHandler


Partial Public Class RequestProcessor


#Region "Scrub function"

    ''' <summary>
    ''' Returns True when the loop over TicketsInCurrentlyParked completes, even if single tickets
    ''' failed. Callers should read DeliveredString and FailedDeliveredString for per-ticket
    ''' outcomes. A missing employee, a missing arrival location, a fee error or a cash-transaction
    ''' error returns False at once. Tickets not yet reached then appear in neither string.
    ''' ErrorNumber and ErrorMessage are reset at entry and hold a small JSON text on failure.
    ''' </summary>
    Public Function ExecuteScrub(TicketsToScrub As List(Of String), TicketsInCurrentlyParked As List(Of String), EmployeeID As Integer,
                                 ArrivalLocationID As Integer, ScrubDiscountID As Integer, ByRef DeliveredString As String, ByRef FailedDeliveredString As String,
                                 ByRef ErrorNumber As Integer, ByRef ErrorMessage As String, Optional conn As SqlClient.SqlConnection = Nothing,
                                 Optional ByVal ConnectionString As String = "") As Boolean

        '** Create DAL objects
        Dim oRatesDAL As New CVPS_DAL.RatesHandler.RatesDAL()
        Dim oEmployeesDAL As New CVPS_DAL.EmployeesHandler.EmployeesDAL()
        Dim oTicketsDAL As New CVPS_DAL.ValetHandler.TicketsDAL()
        Dim oRequestsDAL As New CVPS_DAL.ValetHandler.RequestsDAL()
        Dim oParkingAreaDAL As New CVPS_DAL.ParkingHandler.AreasDAL()
        Dim oParkingLocationDAL As New CVPS_DAL.ParkingHandler.LocationsDAL()
        Dim oParkingTaxesDAL As New CVPS_DAL.ParkingHandler.TaxesDAL()
        Dim oDiscountsDAL As New CVPS_DAL.RatesHandler.DiscountsDAL
        Dim oEmployee As CVPS_Objects.Employee
        Dim lstLocations As List(Of CVPS_Objects.Location)

        Dim oTicketInformation As TicketInformation
        Dim serverDateTime As Date
        Dim oFee As New ParkingFee
        Dim oParkingRes As CVPS_Objects.CVPSResponse
        Dim TaxesAmount As Double = 0
        Dim lstTaxes As List(Of CVPS_Objects.TicketTaxesInformation)
        Dim netRate As Double
        Dim oDiscountTicket As CVPS_Objects.Discount
        Dim oScrubDiscount As CVPS_Objects.TicketDiscountInformation = Nothing
        Dim ManagersLogEventDAL As New CVPS_DAL.ParkingHandler.ManagersLogEventDAL
        Dim procStatus As Boolean
        Dim cashDal As New CVPS_DAL.ParkingHandler.CashTransactionDAL
        Dim oCashTransaction As CVPS_Objects.CashTransaction
        Dim authUsr As New CVPS_Objects.AuthenticatedUserInformation
        Dim ticketParkingTransID As Long = 0

        ErrorNumber = 0
        ErrorMessage = String.Empty

        _log.Info(String.Format("Begin {0} - {1}", MethodBase.GetCurrentMethod().ReflectedType.FullName, MethodBase.GetCurrentMethod().Name))
        Try

            '** If the connection object is nothing, then create it from the connection string
            If conn Is Nothing Then conn = New SqlClient.SqlConnection(ConnectionString)

            ' The location list is used only later, as the fallback arrival location for tickets
            ' stored with ArrivalLocationID 0.
            lstLocations = oParkingLocationDAL.RetrieveLocations(ArrivalLocationID, String.Empty, conn)
            oEmployee = oEmployeesDAL.RetrieveEmployee(EmployeeID, conn, "")

            ' The employee is checked before the location, and its UserID and FirstName become the
            ' acting user for every cash transaction written below.
            If oEmployee Is Nothing Then
                ErrorMessage = "{""error"":""-1033"",""message"":""Employee not found""}"
                ErrorNumber = -1033
                _log.Error(ErrorMessage)
                Return False
            Else
                authUsr.UserID = oEmployee.UserID
                authUsr.Username = oEmployee.FirstName
            End If

            ' A Nothing result and an empty list are treated alike, both giving error -1055.
            If lstLocations Is Nothing Then
                ErrorMessage = "{""error"":""-1055"",""message"":""Arrival Location not found""}"
                _log.Error(ErrorMessage)
                ErrorNumber = -1055
                Return False
            ElseIf lstLocations.Count = 0 Then
                ErrorMessage = "{""error"":""-1055"",""message"":""Arrival Location not found""}"
                ErrorNumber = -1055
                _log.Error(ErrorMessage)
                Return False
            End If

            ' Each ticket gets its own Try block and its own failure flag, so an exception in one
            ' ticket marks it failed and the loop moves on to the next ticket.
            For Each TicketNumberInCurrentlyParked As String In TicketsInCurrentlyParked
                Dim procStatusScrub As Boolean = False
                Try
                    ' Only tickets that appear in both lists go through the scrub steps; the match
                    ' is an exact, case-sensitive string comparison.
                    If TicketsToScrub.Contains(TicketNumberInCurrentlyParked) Then

                        _log.Info("Calling RetrieveTicketByTicketNumber")
                        _log.Info(String.Format("Ticket Number : {0}", TicketNumberInCurrentlyParked))
                        oTicketInformation = oTicketsDAL.RetrieveTicketByTicketNumber(TicketNumberInCurrentlyParked, String.Empty, conn)
                        ' A ticket number with no stored ticket leaves the Try early with the flag
                        ' set, so it lands in FailedDeliveredString.
                        If oTicketInformation Is Nothing Then
                            _log.Info("m_oTicket is nothing then Exit")
                            procStatusScrub = True
                            Exit Try
                        End If

                        ' The ParkingTransID is kept from the first lookup and written back onto
                        ' the object from RetrieveTicketInformation, so later steps use the ID
                        ' found by ticket number.
                        ticketParkingTransID = oTicketInformation.ParkingTransID

                        _log.Info("Calling RequestsDAL.RetrieveTicketInformation")
                        oTicketInformation = oRequestsDAL.RetrieveTicketInformation(ticketParkingTransID, String.Empty, conn)
                        If oTicketInformation Is Nothing Then
                            procStatusScrub = True
                            Exit Try
                        End If

                        oTicketInformation.ParkingTransID = ticketParkingTransID
                        serverDateTime = New CVPS_DAL.SystemHandler.ApplicationsDAL().GetServerDateTime(conn, "")

                        ' Null collections are replaced with empty lists, so the discount Add and
                        ' the Count checks further down cannot fail on Nothing.
                        If oTicketInformation.Services Is Nothing Then oTicketInformation.Services = New List(Of CVPS_Objects.TicketServiceInformation)
                        If oTicketInformation.Taxes Is Nothing Then oTicketInformation.Taxes = New List(Of CVPS_Objects.TicketTaxesInformation)
                        If oTicketInformation.Discounts Is Nothing Then oTicketInformation.Discounts = New List(Of CVPS_Objects.TicketDiscountInformation)
                        Dim defaultRate As ConfigSystemItem
                        ' A ticket without a positive rate takes the configured cleanup rate, but
                        ' only when the config value is a positive integer. A non-numeric value
                        ' makes CInt throw, and the per-ticket catch marks the ticket failed.
                        If oTicketInformation.RateID <= 0 Then
                            defaultRate = New SystemHandler.ConfigSystemItemsDAL().GetConfigByKey("default_rateID_parked_cleanup", "", -1, conn, "")

                            If defaultRate IsNot Nothing AndAlso Not String.IsNullOrEmpty(defaultRate.ConfigValue) AndAlso CInt(defaultRate.ConfigValue) > 0 Then
                                oTicketInformation.RateID = CInt(defaultRate.ConfigValue)
                            End If
                        End If
                        _log.Info("Calling ReturnParkingFeeObject")
                        ' First pricing pass, done without the scrub discount; the "Total" mode
                        ' and the single server time are reused for the second pass.
                        oParkingRes = ReturnParkingFeeObject(oTicketInformation, serverDateTime, "Total", conn)
                        _log.Info("Done Calling ReturnParkingFeeObject")
                        ' A pricing error aborts the whole batch with -1016, not just this ticket.
                        ' When the result is Nothing, oFee keeps whatever value it already had.
                        If oParkingRes IsNot Nothing Then
                            If oParkingRes.ResultError <> 0 Then
                                ErrorNumber = -1016
                                ErrorMessage = "{""error"":""-1016"", ""message"":""Could not calculate total fee: " & oParkingRes.Message & """}"
                                _log.Error(ErrorMessage)
                                Return False
                            Else
                                oFee = DirectCast(oParkingRes.ResultsObject, CVPS_Objects.ParkingFee)
                            End If
                        End If

                        ' A ticket whose total is already zero skips the cash transaction and
                        ' discount steps and goes straight to the payment and delivery calls.
                        If Not oFee.TotalFee.Equals(Decimal.Zero) Then
                            TaxesAmount = 0
                            lstTaxes = oFee.Taxes
                            If lstTaxes IsNot Nothing AndAlso lstTaxes.Count > 0 Then
                                For Each taxe As CVPS_Objects.TicketTaxesInformation In lstTaxes
                                    TaxesAmount += Convert.ToDouble(taxe.Amount)
                                Next
                            End If

                            ' Net rate is the total minus the summed tax amounts, and it becomes
                            ' the discount value. Example: total 23.50 with taxes 1.50 and 0.50
                            ' gives TaxesAmount 2.00 and netRate 21.50.
                            netRate = Convert.ToDouble(oFee.TotalFee) - TaxesAmount

                            Dim currentDateTime As DateTime

                            With New SystemHandler.ApplicationsDAL()
                                Try
                                    ' If the server time cannot be read, the local clock is used
                                    ' instead, so the cash transaction still gets a timestamp.
                                    currentDateTime = .GetServerDateTime(conn, "")
                                Catch ex As Exception
                                    currentDateTime = Now
                                    _log.Error("Error getting the server datetime.", ex)
                                End Try
                            End With

                            Try
                                ' The cash transaction carries amount zero and status "A". It ties
                                ' the scrub discount to a record that RemoveScrubByTicketNumber
                                ' can later find by TransactionID and set to "V".
                                oCashTransaction = New CVPS_Objects.CashTransaction()
                                oCashTransaction.Amount = Decimal.Zero
                                oCashTransaction.LocationID = ArrivalLocationID
                                oCashTransaction.ParkingTransID = oTicketInformation.ParkingTransID
                                oCashTransaction.StatusCode = "A"
                                oCashTransaction.RateID = oTicketInformation.RateID
                                oCashTransaction.TicketNumber = oTicketInformation.TicketNumber
                                oCashTransaction.TransactionDateTime = currentDateTime.AddSeconds(60)
                                oCashTransaction.UserID = oEmployee.UserID
                                _log.Info("Call cashDal.AddUpdateOrDeleteCashTransaction")
                                ' A False result aborts the batch with -1019, while an exception
                                ' inside this block aborts it with -1020. In both cases no
                                ' discount has been added yet.
                                If Not cashDal.AddUpdateOrDeleteCashTransaction(oCashTransaction, CommonUtilities.Enums.Actions.Insert, authUsr, conn, "") Then
                                    ErrorNumber = -1019
                                    ErrorMessage = "{""error"":""-1019"", ""message"":""Error processing the cash transaction""}"
                                    _log.Error(ErrorMessage)
                                    Return False
                                End If
                            Catch ex As Exception
                                _log.Error("An error ocurred processing the Cash transaction.", ex)
                                ErrorNumber = -1020
                                ErrorMessage = "{""error"":""-1020"", ""message"":""Error processing the cash transaction (with exception).""}"
                                _log.Error(ErrorMessage)
                                Return False
                            End Try

                            ' The discount definition is read again for every ticket. If it does
                            ' not exist, the cash transaction just inserted is deleted, any delete
                            ' error is ignored, and the batch returns -1016.
                            oDiscountTicket = oDiscountsDAL.RetrieveDiscount(ScrubDiscountID, conn, "")
                            If oDiscountTicket Is Nothing Then
                                ErrorNumber = -1016
                                ErrorMessage = "{""error"":""-1016"", ""message"":""Discount doesn't exist""}"
                                _log.Error(ErrorMessage)

                                Try
                                    cashDal.AddUpdateOrDeleteCashTransaction(oCashTransaction, CommonUtilities.Enums.Actions.Delete, authUsr, conn, "")
                                Catch ex As Exception
                                End Try
                                Return False
                            End If

                            ' The scrub discount is a flat amount equal to the net rate, with zero
                            ' percentage and zero complimentary hours. With the earlier example,
                            ' 21.50 is set as the actual, configured and flat-fee amount.
                            oScrubDiscount = New TicketDiscountInformation
                            oScrubDiscount.ActualAmount = netRate
                            oScrubDiscount.ConfigAmount = netRate
                            oScrubDiscount.ConfigFlatFee = netRate
                            oScrubDiscount.DiscountID = oDiscountTicket.DiscountID
                            oScrubDiscount.ConfigComplimentaryHours = Decimal.Zero
                            oScrubDiscount.ConfigPercentage = Decimal.Zero
                            oScrubDiscount.DiscountDesc = oDiscountTicket.DiscountDesc
                            oScrubDiscount.DiscountGroupID = oDiscountTicket.DiscountGroupID
                            oScrubDiscount.DiscountGroupDesc = oDiscountTicket.DiscountGroupDesc
                            oScrubDiscount.DiscountNumber = oDiscountTicket.ScanNumber
                            oScrubDiscount.ConfigRateID = oDiscountTicket.DiscountRateID
                            oScrubDiscount.Notes = oDiscountTicket.Notes
                            oScrubDiscount.IsOverride = False
                            oScrubDiscount.ConfigValidHours = oDiscountTicket.ValidHours
                            ' Stores the cash transaction's ID on the discount;
                            ' RemoveScrubByTicketNumber reads it back to find the transaction to
                            ' void.
                            oScrubDiscount.Cash_TransactionID = oCashTransaction.TransactionID
                            oTicketInformation.Discounts.Add(oScrubDiscount)

                            ' Same cleanup-rate fallback as before the first pricing pass; it only
                            ' matters when that pass still left the rate at zero or below.
                            If oTicketInformation.RateID <= 0 Then
                                defaultRate = New SystemHandler.ConfigSystemItemsDAL().GetConfigByKey("default_rateID_parked_cleanup", "", -1, conn, "")

                                If defaultRate IsNot Nothing AndAlso Not String.IsNullOrEmpty(defaultRate.ConfigValue) AndAlso CInt(defaultRate.ConfigValue) > 0 Then
                                    oTicketInformation.RateID = CInt(defaultRate.ConfigValue)
                                End If
                            End If
                            _log.Info("Call ReturnParkingFeeObject...")
                            ' Second pricing pass, now including the added scrub discount. The
                            ' resulting oFee is the one passed to SetRequestWithPayment.
                            oParkingRes = ReturnParkingFeeObject(oTicketInformation, serverDateTime, "Total", conn)
                            _log.Info("Done ReturnParkingFeeObject...")

                            If oParkingRes IsNot Nothing Then
                                ' If the second pass fails, the cash transaction is deleted and
                                ' the delete error is only logged. The batch then returns -1016.
                                If oParkingRes.ResultError <> 0 Then
                                    ErrorNumber = -1016
                                    ErrorMessage = "{""error"":""-1016"", ""message"":""Could not calculate total fee: " & oParkingRes.Message & """}"
                                    _log.Error(ErrorMessage)

                                    Try
                                        cashDal.AddUpdateOrDeleteCashTransaction(oCashTransaction, CommonUtilities.Enums.Actions.Delete, authUsr, conn, "")
                                    Catch cashEx As Exception
                                        _log.Error(cashEx.Message)
                                    End Try

                                    Return False
                                Else
                                    oFee = DirectCast(oParkingRes.ResultsObject, CVPS_Objects.ParkingFee)
                                End If
                            End If

                        End If

                        ' A ticket stored without an arrival location takes the first location
                        ' returned for ArrivalLocationID.
                        Select Case oTicketInformation.ArrivalLocationID
                            Case Is = 0
                                oTicketInformation.ArrivalLocationID = lstLocations.Item(0).LocationID
                        End Select

                        _log.Info("Calling RequestsDAL.SetRequestWithPayment")
                        ' Records the payment with the recomputed fee, the server time from before
                        ' pricing and the request type "scrub". Its Boolean result is a success
                        ' flag, while procStatusScrub is a failure flag.
                        procStatusScrub = oRequestsDAL.SetRequestWithPayment(oTicketInformation.ParkingTransID, EmployeeID, oTicketInformation.ArrivalLocationID, serverDateTime, 10, serverDateTime, oFee, oTicketInformation.GuestTypeID,
                                                                             "scrub", IIf(oTicketInformation.SystemGuestTypeID = 2, True, False),
                                                                             1, Nothing, Nothing, 0, Nothing, True, -1, String.Empty, 0D, conn)
                        _log.Info("Done Calling RequestsDAL.SetRequestWithPayment")


                        ' A failed payment call only marks the ticket failed. Discounts and the
                        ' manager log are written only when the payment call succeeds.
                        If procStatusScrub = False Then
                            procStatusScrub = True
                        Else
                            If oTicketInformation.Discounts.Count.Equals(0) Then
                                'Don't do anything...
                            Else
                                _log.Info("Calling UpdateTicketDiscounts")
                                ' Ticket discounts, now including the scrub discount, are saved
                                ' under the user "scrub" with UserID 1, not under the calling
                                ' employee.
                                oDiscountsDAL.UpdateTicketDiscounts(oTicketInformation.ParkingTransID, oTicketInformation.Discounts, New CVPS_Objects.AuthenticatedUserInformation() With {.Username = "scrub", .UserID = 1}, conn, "")
                            End If
                            'MOM Log 9 - Ticket scrubbed
                            ManagersLogEventDAL.AddManagersEventLog(9, EmployeeID, oTicketInformation.TicketNumber, "Scrub Ticket.", conn)
                            ' Reset to False so that a ticket whose payment succeeded counts as
                            ' delivered unless the retrieval or delivery calls below fail.
                            procStatusScrub = False
                        End If
                        _log.Info("Calling TicketsDAL.RetrieveTicketByTicketNumber")
                        _log.Info(String.Format("Ticket : {0}", TicketNumberInCurrentlyParked))
                        ' The ticket is re-read after the payment, so SetRetrieval and SetDelivery
                        ' get its stored Timestamp and location. A Nothing result throws on the
                        ' next call, and the catch marks the ticket failed.
                        oTicketInformation = oTicketsDAL.RetrieveTicketByTicketNumber(TicketNumberInCurrentlyParked, String.Empty, conn)

                        _log.Info("Calling TicketsDAL.SetRetrieval")
                        _log.Info(String.Format("Ticket : {0}", TicketNumberInCurrentlyParked))
                        ' A failed retrieval marks the ticket failed, but SetDelivery is still
                        ' attempted.
                        If Not oRequestsDAL.SetRetrieval(oEmployee.EmployeeNumber, oTicketInformation.ParkingTransID, oTicketInformation.ArrivalLocationID,
                                                         EmployeeID, oTicketInformation.Timestamp, 0, False, True, conn, "") Then
                            procStatusScrub = True
                            _log.Info("RequestsDAL.SetRetrieval - FailedDelivered = True")
                        End If

                        _log.Info("Calling TicketsDAL.SetDelivery")
                        _log.Info(String.Format("Ticket : {0}", TicketNumberInCurrentlyParked))

                        If Not oRequestsDAL.SetDelivery(EmployeeID, oTicketInformation.ParkingTransID, oTicketInformation.ArrivalLocationID, True, conn, "") Then
                            procStatusScrub = True
                            _log.Info("RequestsDAL.SetDelivery - FailedDelivered = True")
                        End If

                    End If
                Catch ex As Exception
                    procStatusScrub = True
                    _log.Error(String.Format("{0} - {1}", MethodBase.GetCurrentMethod().ReflectedType.FullName, MethodBase.GetCurrentMethod().Name), ex)
                End Try

                ' Results are appended to whatever the caller already put in the ByRef strings.
                ' Example: processing "A1" and then "A2" successfully gives DeliveredString
                ' "A1,A2".
                If procStatusScrub Then
                    If String.IsNullOrEmpty(FailedDeliveredString) Then
                        FailedDeliveredString = TicketNumberInCurrentlyParked
                    Else
                        FailedDeliveredString = FailedDeliveredString & "," & TicketNumberInCurrentlyParked
                    End If
                Else
                    If String.IsNullOrEmpty(DeliveredString) Then
                        DeliveredString = TicketNumberInCurrentlyParked
                    Else
                        DeliveredString = DeliveredString & "," & TicketNumberInCurrentlyParked
                    End If
                End If
            Next

            ' Reached only when the loop runs to the end, whatever the single-ticket outcomes
            ' were.
            procStatus = True

        Catch ex As Exception
            ' Only exceptions outside the per-ticket Try land here, for example from the employee
            ' or location lookups, and they make the method return False.
            _log.Error(String.Format("{0} - {1}", MethodBase.GetCurrentMethod().ReflectedType.FullName, MethodBase.GetCurrentMethod().Name), ex)
            procStatus = False
        Finally
            oEmployeesDAL = Nothing
            oTicketsDAL = Nothing
            oRequestsDAL = Nothing
            oParkingLocationDAL = Nothing
            oDiscountsDAL = Nothing
            lstLocations = Nothing
            oEmployee = Nothing
            oTicketInformation = Nothing
            serverDateTime = Nothing
            oFee = Nothing
            oParkingRes = Nothing
            lstTaxes = Nothing
            oDiscountTicket = Nothing
            oScrubDiscount = Nothing
            cashDal = Nothing
            oCashTransaction = Nothing
        End Try
        _log.Info(String.Format("End {0} - {1}", MethodBase.GetCurrentMethod().ReflectedType.FullName, MethodBase.GetCurrentMethod().Name))
        Return procStatus
    End Function

    ''' <summary>
    ''' Reverses a scrub. It checks the employee and the ticket, confirms the ticket is scrubbed,
    ''' and removes the discount whose ID is ScrubDiscountID. It then sets the linked cash
    ''' transaction to status "V" and voids the ticket's transaction. Every DAL call gets Nothing as
    ''' its connection. The result of VoidTransactionByTicketNumber becomes the return value and may
    ''' also fill ErrorNumber and ErrorMessage.
    ''' </summary>
    Public Function RemoveScrubByTicketNumber(ByVal TicketNumber As String, ByVal EmployeeID As Integer, ByVal ScrubDiscountID As Integer, ByRef ErrorNumber As Integer, ByRef ErrorMessage As String) As Boolean
        Dim blnReturnValue As Boolean = True
        Dim oTicketInformation As TicketInformation
        Dim oTicketDiscounts As List(Of TicketDiscountInformation)
        Dim oScrubDiscount As TicketDiscountInformation = Nothing
        Dim parkingTransactions As List(Of CVPS_Objects.CashTransaction)
        Dim oEmployee As CVPS_Objects.Employee
        Dim authUsr As New CVPS_Objects.AuthenticatedUserInformation
        Dim CashTransactionID As Integer = 0

        '** DAL objects and variables
        Dim oEmployeesDAL As New CVPS_DAL.EmployeesHandler.EmployeesDAL()
        Dim oTicketsDAL As New CVPS_DAL.ValetHandler.TicketsDAL()
        Dim oDiscountsDAL As New CVPS_DAL.RatesHandler.DiscountsDAL
        Dim oCashTransactionDAL As New CVPS_DAL.ParkingHandler.CashTransactionDAL()
        Dim oRequestsDAL As New CVPS_DAL.ValetHandler.RequestsDAL()

        ErrorNumber = 0
        ErrorMessage = String.Empty

        Try
            oEmployee = oEmployeesDAL.RetrieveEmployee(EmployeeID, Nothing, "")
            If oEmployee Is Nothing Then
                ErrorMessage = "{""error"":""-1033"",""message"":""Employee not found""}"
                ErrorNumber = -1033
                _log.Error(ErrorMessage)
                Return False
            Else
                authUsr.UserID = oEmployee.UserID
                authUsr.Username = oEmployee.FirstName
            End If

            _log.Info("Calling RetrieveTicketByTicketNumber")
            _log.Info(String.Format("Ticket Number : {0}", TicketNumber))
            ' The ticket number is the only key the caller supplies; the ParkingTransID for all
            ' later calls comes from this lookup.
            oTicketInformation = oTicketsDAL.RetrieveTicketByTicketNumber(TicketNumber, "", Nothing)
            If oTicketInformation Is Nothing Then
                ErrorMessage = "{""error"":""-1091"",""message"":""Ticket not found""}"
                ErrorNumber = -1091
                _log.Error(ErrorMessage)
                Return False
            End If
            'Valida que si tenga Scrubs
            If oTicketsDAL.IsScrubbedTicket(TicketNumber) = False Then
                ' Error -1092 is returned before any discount or cash data is touched.
                ErrorMessage = "{""error"":""-1092"",""message"":""Ticket not scrubbed""}"
                ErrorNumber = -1092
                _log.Error(ErrorMessage)
                Return False
            End If
            'remuevo Scrubs
            oTicketDiscounts = oDiscountsDAL.RetrieveTicketDiscounts(oTicketInformation.ParkingTransID, "", Nothing)

            ' Only the first discount matching ScrubDiscountID is removed; any further matches
            ' stay on the ticket. If the discount list is Nothing, the Where call throws and the
            ' method returns False.
            If oTicketDiscounts.Where(Function(t) t.DiscountID = ScrubDiscountID).Count() > 0 Then
                oScrubDiscount = oTicketDiscounts.Where(Function(t) t.DiscountID = ScrubDiscountID).ElementAtOrDefault(0)
                CashTransactionID = oScrubDiscount.Cash_TransactionID
            End If

            If oScrubDiscount IsNot Nothing Then
                ' All ticket discounts are first cleared with an empty list, then the remaining
                ' ones are written back. Example: [scrub, D7] is cleared and then saved as [D7],
                ' while [scrub] alone is only cleared.
                oTicketDiscounts.Remove(oScrubDiscount)
                'remover discount 
                oDiscountsDAL.UpdateTicketDiscounts(oTicketInformation.ParkingTransID, New List(Of TicketDiscountInformation), authUsr, Nothing, "")
                If oTicketDiscounts.Count > 0 Then
                    oDiscountsDAL.UpdateTicketDiscounts(oTicketInformation.ParkingTransID, oTicketDiscounts, authUsr, Nothing, "")
                End If
            End If

            ' A zero Cash_TransactionID means no linked cash transaction was found, so no cash
            ' record is changed.
            If CashTransactionID > 0 Then
                ' ParkingTransID is narrowed with CInt. A value outside the Integer range throws,
                ' and the catch turns that into a False return.
                parkingTransactions = oCashTransactionDAL.RetrieveCashTransactionByParkingTransID(CInt(oTicketInformation.ParkingTransID), "", Nothing)

                If parkingTransactions IsNot Nothing AndAlso parkingTransactions.Count > 0 Then
                    For Each oCashTransaction As CVPS_Objects.CashTransaction In parkingTransactions
                        ' Only the transaction whose ID matches the stored discount link is set to
                        ' "V"; other cash transactions on the ticket stay as they are.
                        If oCashTransaction.TransactionID = CashTransactionID Then
                            oCashTransaction.StatusCode = "V"
                            oCashTransactionDAL.AddUpdateOrDeleteCashTransaction(oCashTransaction, CommonUtilities.Enums.Actions.Update, authUsr, Nothing, "")
                        End If
                    Next
                End If
            End If

            ' The void call runs even when no scrub discount matched the ID, as long as the ticket
            ' counts as scrubbed.
            blnReturnValue = oRequestsDAL.VoidTransactionByTicketNumber(TicketNumber, EmployeeID, authUsr.Username, ErrorNumber, ErrorMessage, True)
        Catch ex As Exception
            _log.Error(String.Format("{0} - {1}", MethodBase.GetCurrentMethod().ReflectedType.FullName, MethodBase.GetCurrentMethod().Name), ex)
            blnReturnValue = False
        Finally
            oEmployeesDAL = Nothing
            oTicketsDAL = Nothing
            oDiscountsDAL = Nothing
            oCashTransactionDAL = Nothing
            oRequestsDAL = Nothing

        End Try
        _log.Error(String.Format("End {0} - {1}", MethodBase.GetCurrentMethod().ReflectedType.FullName, MethodBase.GetCurrentMethod().Name))
        Return blnReturnValue

    End Function

#End Region

    ''' <summary>
    ''' Sets RateID on each listed ticket and reports outcomes in the ByRef comma-separated strings,
    ''' appending to their current contents. There is no per-ticket Try, so an exception stops the
    ''' loop, returns False and keeps only the results gathered up to that ticket.
    ''' </summary>
    Public Function ExecuteRateChange(TicketsToChange As List(Of String), RateID As Integer, ByRef ChangedString As String, ByRef FailedChangedString As String, ByRef ErrorNumber As Integer, ByRef ErrorMessage As String) As Boolean

        Dim returnValue As Boolean
        Dim oTicketsDAL As New CVPS_DAL.ValetHandler.TicketsDAL()
        Dim oRequestsDAL As New CVPS_DAL.ValetHandler.RequestsDAL()
        Dim oTicketInformation As TicketInformation
        Dim parkingTransID As Long
        Dim needsUpdate As Boolean = False
        Try

            _log.Info(String.Format("Change to RateID : {0}", RateID))
            For Each TicketNumber As String In TicketsToChange
                ' A True value for needsUpdate means the ticket failed: either it or its
                ' information was not found, or UpdateTicket returned False.
                needsUpdate = False

                _log.Info("Calling RetrieveTicketByTicketNumber")
                _log.Info(String.Format("Ticket Number : {0}", TicketNumber))
                ' The two-step lookup mirrors ExecuteScrub: the ticket by number, then its full
                ' information by ParkingTransID, with Nothing as the connection.
                oTicketInformation = oTicketsDAL.RetrieveTicketByTicketNumber(TicketNumber, "", Nothing)
                If oTicketInformation Is Nothing Then
                    _log.Info("m_oTicket is nothing then Exit")
                    needsUpdate = True
                Else
                    parkingTransID = oTicketInformation.ParkingTransID

                    _log.Info("Calling RequestsDAL.RetrieveTicketInformation")
                    oTicketInformation = oRequestsDAL.RetrieveTicketInformation(parkingTransID, "", Nothing)
                    If oTicketInformation Is Nothing Then
                        needsUpdate = True
                    ElseIf Not oTicketInformation.RateID = RateID Then
                        oTicketInformation.RateID = RateID
                        _log.Info("Calling TicketsDAL.UpdateTicket")

                        If Not oTicketsDAL.UpdateTicket(oTicketInformation, "", False, "") Then
                            needsUpdate = True
                        End If
                    End If
                End If

                ' Example: tickets "T1" and "T2" with T2 missing leave ChangedString "T1" and
                ' FailedChangedString "T2".
                If needsUpdate Then
                    If String.IsNullOrEmpty(FailedChangedString) Then
                        FailedChangedString = TicketNumber
                    Else
                        FailedChangedString = FailedChangedString & "," & TicketNumber
                    End If
                Else
                    If String.IsNullOrEmpty(ChangedString) Then
                        ChangedString = TicketNumber
                    Else
                        ChangedString = ChangedString & "," & TicketNumber
                    End If
                End If
            Next

            ' Set only after all tickets are handled, even if some were counted as failed.
            returnValue = True

        Catch ex As Exception
            _log.Error(String.Format("{0} - {1}", MethodBase.GetCurrentMethod().ReflectedType.FullName, MethodBase.GetCurrentMethod().Name), ex)
            returnValue = False
        Finally
            oTicketsDAL = Nothing
            oRequestsDAL = Nothing
        End Try
        _log.Info(String.Format("End {0} - {1}", MethodBase.GetCurrentMethod().ReflectedType.FullName, MethodBase.GetCurrentMethod().Name))

        Return returnValue
    End Function

End Class

Imports CommonUtilities.SerializationHelper
Imports CommonUtilities.SerializationHelper.SerializationHelpers

Imports System.Data.Common
Imports ZenlaFen.CVPS_Objects
Imports System.Data.SqlClient
Imports ZenlaFen.EvvoTia

Imports System.Web
Imports CommonUtilities
Imports ZenlaFen.CVPS_DAL
Imports ZenlaFen.CVPS_DAL.SystemHandler
Imports ZenlaFen.CVPS_DAL.UtilityHandler
Imports ZenlaFen.CVPS_DAL.RatesHandler
Imports ZenlaFen.CVPS_DAL.LocationsHandler
Imports ZenlaFen.CVPS_DAL.ParkingHandler
Imports ZenlaFen.CVPS_Objects.EnumHelper
Imports System.Reflection.Assembly
Imports ZenlaFen.WELMEZA.AssemblyHelper
Imports System.IO
Imports ZenlaFen.CVPSSecureSystems

Imports System.ServiceModel
Imports CommonUtilities.XmlHelper

Imports System.Xml.Serialization
Imports ZenlaFen.WELMEZA.IntegratorService

Imports ZenlaFen.PaycradleIntegrator

Imports ZenlaFen.WELMEZA.ParkonectWS

Partial Public Class RequestProcessor

  ''' <summary>
  ''' Works out a ticket fee for a reservation handled through the Parkonect web service. Once
  ''' validation passes, the final figure always comes from CalculateTicketParkingFee, and this
  ''' method only decides which request parameters that call sees. A validation failure returns -2
  ''' before anything else is called. An exception outside the inner Try blocks returns -1 with the
  ''' exception text in Message.
  ''' </summary>
  Private Function CalculateParkonectParkingFee(Request As CVPSRequest, Optional conn As SqlConnection = Nothing) As CVPSResponse
    Dim response As New CVPSResponse
    Dim ticket As New TicketInformation
    Dim ParkingFee As ParkingFee
    Dim reservation As Reservation
    Dim Discounts As List(Of TicketDiscountInformation) = Nothing
    Dim Taxes As New List(Of TicketDiscountInformation)
    Dim DiscountToRemove As TicketDiscountInformation
    Dim DiscountIndex As Integer

    Dim Amount As Decimal
    Dim LocationID As Integer = 0

    Dim confHandler As New SystemHandler.ConfigSystemItemsDAL
    Dim discountDAL As New RatesHandler.DiscountsDAL
    Dim confitem As ConfigSystemItem
    Dim ConnectionString As String = ""

    Dim parkonectFee As CVPS_Objects.ParkonectFee

    Dim parkonectService As New ParkonectWS.ParkonectWS

    Try

      ' Ticket and Reservation are read with no ContainsKey check, unlike Discounts. Any exception
      ' raised while reading them is reported by the outer Catch as -1.
      ticket = Deserialize(Of TicketInformation)(Request.Parameters("Ticket"))
      reservation = Deserialize(Of Reservation)(Request.Parameters("Reservation"))

      ' Discounts looks optional here, but the check below returns -2 when it is absent, so
      ' callers must supply it.
      If Request.Parameters.ContainsKey("Discounts") Then
        Discounts = Deserialize(Of List(Of TicketDiscountInformation))(Request.Parameters("Discounts"))
      End If

      ' LocationID stays 0 when app_locationid is missing or not numeric. It is only used to stamp
      ' a payment record created below.
      confitem = confHandler.GetConfigByKey("app_locationid", 0)
      If Not confitem Is Nothing AndAlso IsNumeric(confitem.ConfigValue) Then
        LocationID = confitem.ConfigValue
      End If

      If Discounts Is Nothing Then
        response.Parameters.Clear()
        response.Results = Nothing
        response.MethodProcessed = Request.Method
        response.Message = "TicketDiscountInformation not supplied."
        response.ResultError = -2

        Return response
      End If

      ' Checks run in the order discounts, check-in time, paid time, rate, and the first failure
      ' decides the message. Both times are later sent to Parkonect, so both must be set.
      If CommonUtilities.DBHelper.IsEmptyDotNetDateTime(ticket.CheckInDateTime) Then
        response.Parameters.Clear()
        response.Results = Nothing
        response.MethodProcessed = Request.Method
        response.Message = "Empty check in date/time."
        response.ResultError = -2

        Return response
      End If

      If CommonUtilities.DBHelper.IsEmptyDotNetDateTime(ticket.PaidDateTime) Then
        response.Parameters.Clear()
        response.Results = Nothing
        response.MethodProcessed = Request.Method
        response.Message = "Empty paid date/time. 4"
        response.ResultError = -2

        Return response
      End If

      If ticket.RateID <= 0 Then
        response.Parameters.Clear()
        response.Results = Nothing
        response.MethodProcessed = Request.Method
        response.Message = "No rate."
        response.ResultError = -2

        Return response
      End If

      ' A supplied connection takes priority: the serialized ConnectionString parameter is read
      ' only when conn is Nothing. Both are then passed to each data call.
      If conn Is Nothing Then
        If Request.Parameters.ContainsKey("ConnectionString") Then
          ConnectionString = CommonUtilities.SerializationHelper.SerializationHelpers.Deserialize(Of String)(Request.Parameters("ConnectionString"))
        End If
      End If

      Try
        Dim pmtDAL As New MobilePaymentTransactionDAL
        ' Keeps the mobile payment records in step with the reservation. The first payment whose
        ' type description contains PARKONECT, in any letter case, counts as the Parkonect
        ' payment. Any error in this block is logged and swallowed, so the fee is still
        ' calculated.
        Dim pmts As List(Of MobilePaymentTransaction) = pmtDAL.RetrieveMobilePaymentTransactionByTicketNumber(ticket.TicketNumber, ConnectionString, conn)
        Dim Parkonectpmt As MobilePaymentTransaction = Nothing
        If (Not pmts Is Nothing AndAlso pmts.Count > 0) Then
          For Each pmt As MobilePaymentTransaction In pmts
            If (pmt.MobilePaymentTypeDesc.ToUpper.Contains("PARKONECT")) Then
              Parkonectpmt = pmt
              Exit For
            End If
          Next
        End If

        If Not reservation Is Nothing Then

          ' A prepaid reservation with no Parkonect payment yet gets one inserted, so a repeat
          ' call finds it and does not insert again. Example: PrePaidAmount 12.50 with no matching
          ' record inserts a 12.50 record dated at the ticket's paid time.
          If Parkonectpmt Is Nothing And reservation.PrePaidAmount > 0 Then
            Parkonectpmt = New MobilePaymentTransaction

            Dim user As User = (New SystemHandler.UserDAL().RetrieveUserByUsername("ParkonectPayments", ConnectionString, conn))
            Dim applications As New SystemHandler.ApplicationsDAL

            ' If the ParkonectPayments user is not found, no payment is inserted and processing
            ' carries on.
            If Not user Is Nothing Then
              Parkonectpmt.UserID = user.UserID
              Parkonectpmt.TransactionType = "1"
              Parkonectpmt.Amount = reservation.PrePaidAmount
              Parkonectpmt.StatusCode = "A"
              Parkonectpmt.TransactionDateTime = ticket.PaidDateTime
              Parkonectpmt.ParkingTransID = ticket.ParkingTransID
              Parkonectpmt.MobilePaymentTypeID = 101
              Parkonectpmt.CustomerName = Trim(Trim(reservation.CustomerFirstName) & " " & Trim(reservation.CustomerLastName))
              Parkonectpmt.TicketNumber = ticket.TicketNumber

              Parkonectpmt.LocationID = LocationID

              pmtDAL.AddUpdateOrDeleteMobilePaymentTransaction(Parkonectpmt, Enums.Actions.Insert, New AuthenticatedUserInformation, conn, ConnectionString)

            End If
          End If
        Else

          ' With no reservation, a Parkonect payment already on the ticket is deleted.
          If Not Parkonectpmt Is Nothing Then
            pmtDAL.AddUpdateOrDeleteMobilePaymentTransaction(Parkonectpmt, Enums.Actions.Delete, New AuthenticatedUserInformation, conn, ConnectionString)
          End If

        End If

      Catch ex As Exception
        _log.Error("Error saving Parkonect transaction. ", ex)
      End Try

      ' Each setting is read straight through ConfigValue. vendorId and garageNumber are converted
      ' to Integer on assignment, so a non-numeric value throws and is reported as -1.
      Dim parkonectUsername As String = confHandler.GetConfigByKey("reservation_parkonect_username", "", -1, conn, ConnectionString).ConfigValue

      Dim parkonectPassword As String = confHandler.GetConfigByKey("reservation_parkonect_password", "", -1, conn, ConnectionString).ConfigValue

      Dim vendorId As Integer = confHandler.GetConfigByKey("reservation_parkonect_vendorid", "", -1, conn, ConnectionString).ConfigValue

      Dim garageNumber As Integer = confHandler.GetConfigByKey("reservation_parkonect_garageid", "", -1, conn, ConnectionString).ConfigValue

      Dim operatorId As String = confHandler.GetConfigByKey("reservation_parkonect_operatorid", "", -1, conn, ConnectionString).ConfigValue

      parkonectService.Url = confHandler.GetConfigByKey("reservation_parkonect_url", "", -1, conn, ConnectionString).ConfigValue


      Dim sResponse As String = ""

      ' Any failure of the web call is logged and leaves sResponse empty, which sends the request
      ' down the plain fee path below. This includes a Nothing reservation, because reading
      ' reservation.BarCode then throws inside this Try.
      Try
        sResponse = parkonectService.RateRequest(parkonectUsername, parkonectPassword, vendorId, _
                                                                garageNumber, operatorId, _
                                                                ticket.CheckInDateTime, ticket.PaidDateTime, _
                                                                reservation.BarCode)
      Catch ex As Exception
        _log.Error("Error calling Parkonect RateRequest. ", ex)
      End Try

      ' No Parkonect answer: Reservation is removed from Request.Parameters before delegating, so
      ' the ticket is priced as if no reservation existed. The caller's Request object is changed
      ' by this.
      If String.IsNullOrEmpty(sResponse) Then

        Request.Parameters.Remove("Reservation")

        _log.Info("Calling CalculateTicketParkingFee 10.")
        response = CalculateTicketParkingFee(Request, conn)

        Return response

      End If

      ' The reply is parsed as XML for CVPS_Objects.ParkonectFee. XML that fails to parse throws
      ' to the outer Catch and returns -1.
      Dim serializer As New XmlSerializer(GetType(CVPS_Objects.ParkonectFee))
      Using reader As TextReader = New StringReader(sResponse)
        parkonectFee = serializer.Deserialize(reader)
      End Using


      ' Only the statuses IN GARAGE, OPEN and EXPIRED, compared in upper case, keep the
      ' reservation in play. Any other status goes to the Else branch and is priced without it.
      If Not parkonectFee Is Nothing AndAlso (parkonectFee.Status.ToUpper = "IN GARAGE" Or parkonectFee.Status.ToUpper = "OPEN" Or parkonectFee.Status.ToUpper = "EXPIRED") Then

        Request.Parameters.Remove("ParkonectFee")

        ' GrossTicketAmount is overwritten with the reservation's prepaid amount, not the value
        ' from the reply. Any earlier ParkonectFee parameter was removed first, so only this one
        ' is passed on.
        parkonectFee.GrossTicketAmount = reservation.PrePaidAmount
        Request.Parameters.Add("ParkonectFee", Serialize(parkonectFee))

        response = New CVPSResponse

        _log.Info("Calling CalculateTicketParkingFee 11.")
        response = CalculateTicketParkingFee(Request, conn)

      Else

        Request.Parameters.Remove("Reservation")

        response = New CVPSResponse

        _log.Info("Calling CalculateTicketParkingFee 12.")
        response = CalculateTicketParkingFee(Request, conn)

      End If

    Catch ex As Exception
      _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor. Message: {1}", "CalculateParkonectParkingFee", ex.Message), ex)
      response.Results = Nothing
      response.MethodProcessed = Request.Method
      response.Message = String.Format("An error ocurred on method {0}, RatesProcessor.  Message: {1}", "CalculateParkonectParkingFee", ex.Message)
      ' General failures use -1 here, while the validation returns above use -2.
      response.ResultError = -1
    End Try

    Return response

  End Function


  ''' <summary>
  ''' Adds a prepaid reservation amount back into a ParkingFee passed ByRef. It does this by
  ''' shrinking or removing the reservation discount and adding the reservation's taxes. Errors are
  ''' logged and swallowed, so the fee can be left partly updated.
  ''' </summary>
  Private Sub AddReserveNowReservationAmountToFee(ByRef ParkingFee As CVPS_Objects.ParkingFee, ByVal RateID As Integer, ByVal ReservationAmount As Decimal, ReservationDiscountID As Integer, _
                                              ConnectionString As String, Optional conn As SqlConnection = Nothing)

    Dim TaxesToAdd As New List(Of TicketTaxesInformation)
    Dim DiscountToReduce As TicketDiscountInformation
    Dim DiscountIndex As Integer
    Dim TotalTaxChange As Decimal = 0
    Dim Taxes As New List(Of TicketTaxesInformation)

    Dim FeeDiscount As Decimal

    Try
      ' Nothing changes when any discount has ConfigPercentage 100.
      If ParkingFee.Discounts.Where(Function(tdi) tdi.ConfigPercentage = 100).Count() = 0 Then

        ' CalculateReservationTaxes takes ReservationAmount ByRef and subtracts each tax included
        ' in the fee, so from here on ReservationAmount is the net amount. Example: 11.00 with one
        ' included 0.10 tax comes back as 10.00, plus a 1.00 tax line.
        TaxesToAdd = CalculateReservationTaxes(RateID, ReservationAmount, ConnectionString, conn)

        If ParkingFee.Discounts.Where(Function(tdi) tdi.TicketDiscountInformationID = ReservationDiscountID).Count() > 0 Then

          DiscountToReduce = ParkingFee.Discounts.Where(Function(tdi) tdi.TicketDiscountInformationID = ReservationDiscountID)(0)

          DiscountIndex = ParkingFee.Discounts.IndexOf(DiscountToReduce)

          ' Example: a 20.00 reservation discount against a 15.00 reservation becomes 5.00, and
          ' TotalDiscounts drops by 15.00. A 10.00 discount against 15.00 is removed:
          ' TotalDiscounts drops by 10.00, TotalDiscountsCount by 1, and the 5.00 difference is
          ' added to ParkingFee. Equal amounts also remove the discount and add 0.
          If DiscountToReduce.ActualAmount > ReservationAmount Then
            ParkingFee.Discounts(DiscountIndex).ActualAmount -= ReservationAmount
            ParkingFee.TotalDiscounts -= ReservationAmount
          Else

            FeeDiscount = ReservationAmount - ParkingFee.Discounts(DiscountIndex).ActualAmount

            ParkingFee.TotalDiscountsCount -= 1
            ParkingFee.TotalDiscounts -= ParkingFee.Discounts(DiscountIndex).ActualAmount
            ParkingFee.Discounts.Remove(DiscountToReduce)

            ParkingFee.ParkingFee += FeeDiscount

          End If

        End If

        ' Only taxes already on the fee are increased. A reservation tax whose TaxID is not on
        ' ParkingFee.Taxes is ignored and is not counted in TotalTaxChange.
        If TaxesToAdd.Count > 0 Then
          For Each tti As TicketTaxesInformation In ParkingFee.Taxes
            If TaxesToAdd.Where(Function(tti2) tti2.TaxID = tti.TaxID).Count() > 0 Then
              Dim tax As TicketTaxesInformation = TaxesToAdd.Where(Function(tti2) tti2.TaxID = tti.TaxID)(0)
              tti.Amount += tax.Amount
              TotalTaxChange += tax.Amount
            End If

            Taxes.Add(tti)
          Next

          ' Taxes is replaced by a new list that holds the same, now updated, tax objects in their
          ' original order.
          ParkingFee.Taxes = New List(Of CVPS_Objects.TicketTaxesInformation)
          For Each tti As TicketTaxesInformation In Taxes
            ParkingFee.Taxes.Add(tti)
          Next
        End If

        ParkingFee.TotalTax += TotalTaxChange
        ' TotalFee grows by the net reservation amount plus the matched tax change. This runs even
        ' when no tax lines were added.
        ParkingFee.TotalFee += ReservationAmount + TotalTaxChange
      End If

    Catch ex As Exception
      _log.Error("Error adding prepaid amount to parking fee. ", ex)
    End Try
  End Sub

  ''' <summary>
  ''' Builds one tax line for each rate tax that is not included in service fees, in the order
  ''' Rate.Taxes gives. ReservationAmount is ByRef and is lowered by each tax included in the fee,
  ''' which the caller relies on. Any error, including an empty rate list at the (0) index, is
  ''' logged, and the lines built so far are returned.
  ''' </summary>
  Private Function CalculateReservationTaxes(ByVal RateID As Integer, ByRef ReservationAmount As Decimal, _
                                      ConnectionString As String, Optional conn As SqlConnection = Nothing) As List(Of TicketTaxesInformation)
    Dim ratesDAL As New RatesDAL
    Dim Rate As Rate
    Dim lastTaxChange As Decimal = 0
    Dim TaxesToAdd As New List(Of TicketTaxesInformation)

    Try
      Rate = ratesDAL.RetrieveRates(RateID, ConnectionString, "NORMAL", conn)(0)

      If Rate Is Nothing Then
        Return TaxesToAdd
      End If

      For Each tax As CVPS_Objects.Tax In Rate.Taxes
        Dim ticketTax As New TicketTaxesInformation

        If Not tax.TaxIncludedInServiceFees Then

          If tax.IsPercentage Then
            If Not tax.IncludeOtherTaxesInTaxCalculation Then
              If tax.TaxIncludedInFee Then
                ' Tax already inside the amount is backed out: 11.00 at 0.10 gives 11.00 - 10.00 =
                ' 1.00. Tax outside the amount is a plain product: 10.00 at 0.10 gives 1.00.
                ' Rounding is to cents, with midpoints away from zero.
                ticketTax.Amount = Math.Round(ReservationAmount - (ReservationAmount / (1 + tax.TaxRate)), 2, MidpointRounding.AwayFromZero)
              Else
                ticketTax.Amount = Math.Round(ReservationAmount * tax.TaxRate, 2, MidpointRounding.AwayFromZero)
              End If
            Else
              If tax.TaxIncludedInFee Then
                ' Here the base also adds lastTaxChange, the total of the earlier lines. Example:
                ' 10.00 after a 1.00 line, at 0.05 outside the amount, gives 11.00 * 0.05 = 0.55.
                ticketTax.Amount = Math.Round((ReservationAmount + lastTaxChange) - ((ReservationAmount + lastTaxChange) / (1 + tax.TaxRate)), 2, MidpointRounding.AwayFromZero)
              Else
                ticketTax.Amount = Math.Round((ReservationAmount + lastTaxChange) * tax.TaxRate, 2, MidpointRounding.AwayFromZero)
              End If
            End If
          Else
            ' A non-percentage tax uses TaxRate as a flat amount, charged only when the amount is
            ' above zero.
            If ReservationAmount > 0 Then
              ticketTax.Amount = tax.TaxRate
            Else
              ticketTax.Amount = 0
            End If
          End If
          ' Lowering the amount here means later taxes, and the caller, work from the net figure.
          If tax.TaxIncludedInFee Then
            ReservationAmount = ReservationAmount - ticketTax.Amount
          End If

          ticketTax.TaxID = tax.TaxID
          ticketTax.ApplyOrder = tax.ApplyOrder
          ticketTax.TaxDesc = tax.TaxDesc
          lastTaxChange += ticketTax.Amount

          TaxesToAdd.Add(ticketTax)
        End If
      Next
    Catch ex As Exception
      _log.Error("Error adding prepaid reservation taxes. ", ex)
    End Try

    Return TaxesToAdd
  End Function

  ''' <summary>
  ''' Takes the first discount with a matching TicketDiscountInformationID out of the fee.
  ''' ParkingFee and TotalDiscounts are lowered by its ActualAmount. With no match the fee is
  ''' unchanged.
  ''' </summary>
  Public Sub RemoveReservationDiscount(ByRef ParkingFee As CVPS_Objects.ParkingFee, ByVal ReservationDiscountID As Integer)
    Dim ReservationDiscount As TicketDiscountInformation

    If ParkingFee.Discounts.Where(Function(tdi) tdi.TicketDiscountInformationID = ReservationDiscountID).Count() > 0 Then
      ReservationDiscount = ParkingFee.Discounts.Where(Function(tdi) tdi.TicketDiscountInformationID = ReservationDiscountID)(0)
      ParkingFee.ParkingFee -= ReservationDiscount.ActualAmount
      ParkingFee.TotalDiscounts -= ReservationDiscount.ActualAmount
      ParkingFee.Discounts.Remove(ReservationDiscount)
    End If
  End Sub

  ''' <summary>
  ''' Forwards to the two-argument overload, with Nothing as the second argument.
  ''' </summary>
  Public Function CalculateChicagoParkingFee(ByVal Request As CVPSRequest) As CVPSResponse
    Return CalculateChicagoParkingFee(Request, Nothing)
  End Function

End Class

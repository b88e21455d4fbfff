' Stand-in for Parkonect (ASMX binding ParkonectWSSoap, http://tempuri.org/, and its REST calls at
' <url>/UpdateReservation and <url>/AddExternalRedeem, answered through Global.asax): CheckOut, RateRequest,
' UpdateReservation and AddExternalRedeem only.
' The reservations are those of App_Data/reservations.txt; the account is Parkonect's in accounts.txt.
' - CheckOut checks a reservation out once and answers it as XML (a Reservation without barcode, with the reason in
'   Status, when that cannot be done).
' - RateRequest prices a stay against the reservation: every started hour before its arrival or after its return
'   costs HourlyRate; Status is CLOSED once checked out, EXPIRED for a stay past the return, else OPEN.
' - UpdateReservation keeps a frequent parker's reservation; AddExternalRedeem adds points to a frequent parker's
'   balance, once per external id. Both answer the JSON string "Success", or the reason.
<WebService(Namespace:="http://tempuri.org/")>
<WebServiceBinding(Name:="ParkonectWSSoap", [Namespace]:="http://tempuri.org/")>
Public Class ParkonectWS
    Inherits WebService

    Const HourlyRate As Decimal = 5D
    Private Shared ReadOnly CheckedOut As New ConcurrentDictionary(Of String, Date)(StringComparer.OrdinalIgnoreCase)
    Private Shared ReadOnly FrequentParkerReservations As New ConcurrentDictionary(Of String, String)
    Private Shared ReadOnly Points As New ConcurrentDictionary(Of String, Integer)
    Private Shared ReadOnly Redeemed As New ConcurrentDictionary(Of String, Boolean)

    <WebMethod>
    Public Function CheckOut(Username As String, Password As String, VendorID As Integer, GarageID As Integer, OperatorID As String, EndDate As Date, Barcode As String) As String
        Dim row As String() = Reservation(Barcode)
        Dim status As String = "CLOSED"
        If Not Accepts("Parkonect", Username, Password) Then
            status = "Invalid credentials"
        ElseIf row Is Nothing Then
            status = "Reservation not found"
        ElseIf Not CheckedOut.TryAdd(row(0), EndDate) Then
            status = "Reservation already checked out"
        End If
        Record("ParkonectWS", "CheckOut", Barcode, EndDate.ToString("s"), status)
        If status <> "CLOSED" Then Return New XElement("Reservation", New XElement("Status", status)).ToString()
        Return New XElement("Reservation",
            New XElement("ReservationNumber", row(1)), New XElement("CustomerFirstName", row(2)), New XElement("CustomerLastName", row(3)),
            New XElement("License", row(5)), New XElement("ReturnDate", Stamp(row(7))), New XElement("IsPrePaid", "true"),
            New XElement("PrePaidAmount", row(4)), New XElement("ArrivalDateTime", Stamp(row(6))), New XElement("BarCode", row(0)),
            New XElement("Status", status)).ToString()
    End Function

    <WebMethod>
    Public Function RateRequest(Username As String, Password As String, VendorID As Integer, GarageID As Integer, OperatorID As String, StartDate As Date, EndDate As Date, Barcode As String) As String
        Dim row As String() = Reservation(Barcode)
        Dim fee As New XElement("ParkonectFee")
        If Not Accepts("Parkonect", Username, Password) Then
            fee.Add(New XElement("Status", "Invalid credentials"))
        ElseIf row Is Nothing Then
            fee.Add(New XElement("Status", "NOT FOUND"))
        Else
            Dim arrival As Date = Stamp(row(6)), departure As Date = Stamp(row(7))
            Dim earlyHours As Integer = StartedHours(arrival - StartDate), lateHours As Integer = StartedHours(EndDate - departure)
            Dim status As String = If(CheckedOut.ContainsKey(row(0)), "CLOSED", If(EndDate > departure, "EXPIRED", "OPEN"))
            fee.Add(New XElement("Barcode", row(0)), New XElement("EarlyDuration", earlyHours & ":00"), New XElement("EarlyEntryFee", earlyHours * HourlyRate),
                    New XElement("FolioNumber", row(1)), New XElement("GrossTicketAmount", Decimal.Parse(row(4), Globalization.CultureInfo.InvariantCulture) + (earlyHours + lateHours) * HourlyRate),
                    New XElement("GroupName", row(8)), New XElement("OverageDuration", lateHours & ":00"), New XElement("OverageFee", lateHours * HourlyRate),
                    New XElement("RebillValue", 0), New XElement("ReservationID", row(1)), New XElement("Status", status))
        End If
        Record("ParkonectWS", "RateRequest", Barcode, StartDate.ToString("s"), EndDate.ToString("s"), fee.ToString(SaveOptions.DisableFormatting))
        Return fee.ToString()
    End Function

    ''' <summary>The REST call UpdateReservation (query as RequestProcessor builds it).</summary>
    Public Shared Function UpdateReservation(query As Specialized.NameValueCollection) As String
        Dim departure, returning As Date
        Dim answer As String = "Success"
        If Not IsToken(query("authenticationToken")) Then
            answer = "Invalid authentication token"
        ElseIf String.IsNullOrEmpty(query("ReservationNumber")) OrElse String.IsNullOrEmpty(query("FrequentParkerProgramNumber")) Then
            answer = "Reservation number and frequent parker number are required"
        ElseIf Not Date.TryParse(query("DepartureDate"), departure) OrElse Not Date.TryParse(query("ReturnDate"), returning) OrElse returning < departure Then
            answer = "Invalid dates"
        Else
            FrequentParkerReservations(query("ReservationNumber")) = query.ToString()
        End If
        Record("ParkonectWS", "UpdateReservation", query("ReservationNumber"), query("FrequentParkerProgramNumber"), query("DepartureDate"), query("ReturnDate"), query("TicketNumber"), answer)
        Return """" & answer & """"
    End Function

    ''' <summary>The REST call AddExternalRedeem (query as RequestProcessor builds it).</summary>
    Public Shared Function AddExternalRedeem(query As Specialized.NameValueCollection) As String
        Dim earned As Integer
        Dim answer As String = "Success"
        If Not IsToken(query("authenticationToken")) Then
            answer = "Invalid authentication token"
        ElseIf String.IsNullOrEmpty(query("fppNo")) OrElse Not Integer.TryParse(query("points"), earned) OrElse earned = 0 Then
            answer = "Frequent parker number and points are required"
        ElseIf Not Redeemed.TryAdd(query("propertyId") & "|" & query("externalId"), True) Then
            answer = "External id " & query("externalId") & " was redeemed before"
        Else
            Points.AddOrUpdate(query("fppNo"), earned, Function(k, v) v + earned)
        End If
        Record("ParkonectWS", "AddExternalRedeem", query("fppNo"), query("externalId"), query("points"), query("status"), query("externalTotalAmount"), answer, If(answer = "Success", Points(query("fppNo")), 0))
        Return """" & answer & """"
    End Function

    Private Shared Function Stamp(text As String) As Date
        Return Date.Parse(text, Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Shared Function StartedHours(span As TimeSpan) As Integer
        Return If(span.Ticks > 0, CInt(Math.Ceiling(span.TotalHours)), 0)
    End Function
End Class

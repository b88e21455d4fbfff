' Serializable reservation details for a frequent parker: travel dates, airlines and flight
' numbers, vehicle make, model and license, redemption settings, and the parker and ticket
' numbers. The constructor gives all 15 properties a starting value of empty text, zero or False.
Namespace CVPS_Objects

    <System.Serializable()> _
    Public Class FrequentParkerReservation
        Public Sub New()
            _PropertyID = 0
            ' Both dates become midnight on 1 January of year 1, DateTime's default, because
            ' Nothing cannot make a value type null.
            _DepartureDate = Nothing
            _ReturnDate = Nothing
            _ReservationNumber = String.Empty
            _DepartureAirline = String.Empty
            _ReturnAirline = String.Empty
            _DepartureFlightNumber = String.Empty
            _ReturnFlightNumber = String.Empty
            _ModelDesc = String.Empty
            _MakeID = 0
            _License = String.Empty
            ' RedeemDays and IsRedeem are set separately, and this class does not tie one to the
            ' other.
            _RedeemDays = 0
            _IsRedeem = False

            _FPP_Number = String.Empty
            _TicketNumber = String.Empty
        End Sub
        Public Property PropertyID As Integer
        Public Property DepartureDate As DateTime
        Public Property ReturnDate As DateTime
        Public Property ReservationNumber As String
        Public Property DepartureAirline As String
        Public Property ReturnAirline As String
        Public Property DepartureFlightNumber As String
        Public Property ReturnFlightNumber As String
        Public Property ModelDesc As String
        Public Property MakeID As Integer
        Public Property License As String
        Public Property RedeemDays As Integer
        Public Property IsRedeem As Boolean

        Public Property FPP_Number As String
        Public Property TicketNumber As String
    End Class

End Namespace

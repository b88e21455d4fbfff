' Carries a ticket lookup result as public fields: error and message slots, the ticket and the
' property it belongs to, paid-to time and parked status, and the vehicle and owner details.
Namespace CVPS_Objects
    <System.Serializable()> Public Class JSONCheckTicket

        ''' <summary>
        ''' Bracketed because Error is a Visual Basic keyword.
        ''' </summary>
        Public [error] As String
        Public TicketNumber As String
        Public PropertyName As String
        Public PropertyID As Integer
        Public PaidToDateTime As Date
        Public IsCurrentlyParked As Boolean
        Public message As String
        Public MakeID As Integer
        Public MakeDesc As String
        Public ModelID As Integer
        Public ModelDesc As String
        Public ColorID As Integer
        Public ColorDesc As String
        Public LicensePlate As String
        Public LicenseStateAbbrev As String
        Public IsRental As Boolean
        Public LastName As String
        Public FirstName As String
        Public VIN As String
        Public APIPropertyID As String

    End Class

End Namespace

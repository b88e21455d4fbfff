' Serializable data holder for one comp transaction, linked to a user, a parking transaction, a
' location and a rate. Its constructor starts every string as empty rather than Nothing and every
' number at zero.
Namespace CVPS_Objects

    <System.Serializable> _
    Public Class CompTransaction

#Region "Constructor"
        Public Sub New()

            _TransactionID = 0
            _UserID = 0
            _Amount = 0
            _StatusCode = String.Empty
            ' Nothing on a DateTime yields its default, midnight on 1 January of year 1, not a
            ' null.
            _TransactionDateTime = Nothing
            _ParkingTransID = 0
            _TicketNumber = String.Empty
            _LocationID = 0

            _PlayerCard = String.Empty
            _ReferenceNumber = String.Empty
            _RateID = 0
        End Sub
#End Region

#Region "Properties"

        Public Property TransactionID As Integer
        Public Property UserID As Integer
        Public Property Amount As Decimal
        Public Property StatusCode As String
        Public Property TransactionDateTime As DateTime
        Public Property ParkingTransID As Long
        Public Property TicketNumber As String
        Public Property LocationID As Integer
        Public Property PlayerCard As String
        Public Property ReferenceNumber As String
        Public Property RateID As Integer
#End Region

    End Class

End Namespace

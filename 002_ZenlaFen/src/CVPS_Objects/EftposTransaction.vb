' Serializable record of one EFTPOS transaction. It has the same card, amount, status and link
' fields as CreditCardTransaction, minus BatchDateTime, the card type fields and IsExternal. The
' constructor sets all 21 backing fields, so no string starts as Nothing and every number starts
' at zero.
Namespace CVPS_Objects

    <System.Serializable()> _
    Public Class EftposTransaction

#Region "Constructor"
        ''' <summary>
        ''' Writing the backing fields directly gives the same result as going through the
        ''' properties, since auto-implemented properties have no setter logic.
        ''' </summary>
        Public Sub New()

            _TransactionID = 0
            _TransactionType = String.Empty
            _UserID = 0
            _Comment = String.Empty
            _CardLast4Numbers = String.Empty
            _ExpirationDate = String.Empty
            _Amount = 0
            _Approval = String.Empty
            _ZipCode = String.Empty
            _Address = String.Empty
            _StatusCode = String.Empty
            ' Nothing on a DateTime gives midnight on 1 January of year 1, which is the value to
            ' test for when no transaction time was set.
            _TransactionDateTime = Nothing
            _ParkingTransID = 0
            _CardToken = String.Empty
            _CustomerName = String.Empty
            _TicketNumber = String.Empty
            _TransactionNumber = String.Empty
            _LocationID = 0
            _TipAmount = 0

            _ReferenceNumber = ""
            _RateID = 0
        End Sub
#End Region

#Region "Properties"

        Public Property TransactionID As Integer
        Public Property TransactionType As String
        Public Property UserID As Integer
        Public Property Comment As String
        Public Property CardLast4Numbers As String
        Public Property ExpirationDate As String
        Public Property Amount As Decimal
        Public Property Approval As String
        Public Property ZipCode As String
        Public Property Address As String
        Public Property StatusCode As String
        Public Property TransactionDateTime As DateTime
        ''' <summary>
        ''' ParkingTransID is Long while TransactionID is Integer, so the two ID types are not
        ''' interchangeable.
        ''' </summary>
        Public Property ParkingTransID As Long
        Public Property CardToken As String
        Public Property CustomerName As String
        Public Property TicketNumber As String
        Public Property TransactionNumber As String
        Public Property LocationID As Integer
        Public Property TipAmount As Decimal
        Public Property ReferenceNumber As String
        Public Property RateID As Integer
#End Region

    End Class

End Namespace

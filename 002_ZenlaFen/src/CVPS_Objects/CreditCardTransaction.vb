' Serializable record of one credit card transaction. It holds card details such as the last four
' digits, expiry text and a token, along with amounts, approval and status, and links to a parking
' transaction, location and rate. The constructor sets every backing field, so strings start
' empty, numbers at zero and IsExternal at False.
Namespace CVPS_Objects

<System.Serializable()> _
Public Class CreditCardTransaction

#Region "Constructor"
    ''' <summary>
    ''' Each underscore name is the hidden backing field that Visual Basic creates for the
    ''' auto-implemented property of the same name.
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
        ' Both dates take DateTime's default, midnight on 1 January of year 1, so an unset batch
        ' time cannot be told apart from that value.
        _TransactionDateTime = Nothing
        _BatchDateTime = Nothing
        _ParkingTransID = 0
        _CardTypeID = 0
        _CardToken = String.Empty
        _CustomerName = String.Empty
        _TicketNumber = String.Empty
        _TransactionNumber = String.Empty
        _CardTypeDesc = String.Empty
        _CardTypeImage = string.Empty
        _LocationID = 0
        _TipAmount = 0

        _ReferenceNumber = String.Empty
        _RateID = 0
        _IsExternal = False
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
    Public Property BatchDateTime As DateTime
    ''' <summary>
    ''' ParkingTransID is Long while the other IDs are Integer, so copying a value above
    ''' 2,147,483,647 into an Integer field overflows.
    ''' </summary>
    Public Property ParkingTransID As Long
    Public Property CardTypeID As Integer
    Public Property CardToken As String
    Public Property CustomerName As String
    Public Property TicketNumber As String
    Public Property TransactionNumber As String
    Public Property LocationID As Integer
    Public Property CardTypeDesc As String
    Public Property CardTypeImage As String
    Public Property TipAmount As Decimal
    Public Property ReferenceNumber As String
    Public Property RateID As Integer
    Public Property IsExternal As Boolean
#End Region

End Class

End Namespace

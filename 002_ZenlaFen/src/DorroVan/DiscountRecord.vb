' Describes one discount applied to a transaction: the transaction and parking-transaction ids,
' payment method, discount id, amount and description, and the discount group id and description.
' All fields are initialised, numbers to 0 and strings to String.Empty, so unset members read as
' zero or empty rather than Nothing. CashierReportRecord.Discounts holds a list of these records.
Namespace CVPS_Objects
<Serializable()>
Public Class DiscountRecord

    Dim _TransactionID As Long = 0
    Public Property TransactionID As Long
        Get
            Return _TransactionID
        End Get
        Set(ByVal Value As Long)
            _TransactionID = Value
        End Set
    End Property

    ''' <summary>
    ''' This ParkingTransID is typed Long, unlike CashierReportRecord.ParkingTransID, which is
    ''' Object. Copying a value across from that property therefore needs a conversion wherever
    ''' Option Strict is on.
    ''' </summary>
    Dim _ParkingTransID As Long = 0
    Public Property ParkingTransID As Long
        Get
            Return _ParkingTransID
        End Get
        Set(ByVal Value As Long)
            _ParkingTransID = Value
        End Set
    End Property

    Dim _PaymentMethodID As Integer = 0
    Public Property PaymentMethodID As Integer
        Get
            Return _PaymentMethodID
        End Get
        Set(ByVal Value As Integer)
            _PaymentMethodID = Value
        End Set
    End Property

    Dim _DiscountID As Integer = 0
    Public Property DiscountID As Integer
        Get
            Return _DiscountID
        End Get
        Set(ByVal Value As Integer)
            _DiscountID = Value
        End Set
    End Property

    ''' <summary>
    ''' The amount is stored as given; nothing here checks its sign or limits it against any fee.
    ''' </summary>
    Dim _DiscountAmount As Decimal = 0
    Public Property DiscountAmount As Decimal
        Get
            Return _DiscountAmount
        End Get
        Set(ByVal Value As Decimal)
            _DiscountAmount = Value
        End Set
    End Property

    Dim _DiscountDesc As String = String.Empty
    Public Property DiscountDesc As String
        Get
            Return _DiscountDesc
        End Get
        Set(ByVal Value As String)
            _DiscountDesc = Value
        End Set
    End Property

    Dim _DiscountGroupID As Integer = 0
    Public Property DiscountGroupID As Integer
        Get
            Return _DiscountGroupID
        End Get
        Set(ByVal Value As Integer)
            _DiscountGroupID = Value
        End Set
    End Property

    Dim _DiscountGroupDesc As String = String.Empty
    Public Property DiscountGroupDesc As String
        Get
            Return _DiscountGroupDesc
        End Get
        Set(ByVal Value As String)
            _DiscountGroupDesc = Value
        End Set
    End Property

End Class
End Namespace

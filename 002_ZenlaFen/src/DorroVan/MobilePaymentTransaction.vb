' Carries one mobile payment as twenty-two private fields, each exposed by a read/write property
' that stores and returns the value untouched. Every string field starts as String.Empty and every
' number at 0, so an object that was never filled reads as blank rather than Nothing; the date is
' the one exception. No member checks a value or relates one field to another. The class is marked
' Serializable, so runtime serialization copies the private fields.
Namespace CVPS_Objects
    <Serializable()> _
    Public Class MobilePaymentTransaction
        Private _TransactionID As Integer = 0
        Private _TransactionType As String = String.Empty
        Private _UserID As Integer = 0
        Private _Comment As String = String.Empty
        ''' <summary>
        ''' Amount is Decimal, while ConvenienceFee and TipAmount below are Double. In VB,
        ''' arithmetic that mixes them widens to Double, so a sum such as Amount + TipAmount is a
        ''' Double and loses Decimal's exact cents; for example, a TipAmount of 0.1 is stored as the
        ''' nearest binary fraction, not exactly one tenth.
        ''' </summary>
        Private _Amount As Decimal = 0
        Private _Approval As String = String.Empty
        Private _StatusCode As String = String.Empty
        ''' <summary>
        ''' Nothing for a Date is DateTime.MinValue, not a null, and in VB the test
        ''' TransactionDateTime = Nothing is True exactly when the value is MinValue, so an unset
        ''' time and a real MinValue look the same.
        ''' </summary>
        Private _TransactionDateTime As Date = Nothing
        ''' <summary>
        ''' Long, whereas PlayerCardEntry.ParkingTransID is Integer; converting a value above
        ''' 2147483647 into that property throws OverflowException under VB's default integer
        ''' checks.
        ''' </summary>
        Private _ParkingTransID As Long = 0
        ''' <summary>
        ''' MobilePaymentTypeID is stored beside its own description and image text, and nothing
        ''' here keeps the three consistent, so changing the ID leaves the other two as they were.
        ''' </summary>
        Private _MobilePaymentTypeID As Integer = 0
        Private _CustomerName As String = String.Empty
        ''' <summary>
        ''' TicketNumber, TransactionNumber and ReferenceNumber are all strings, so they compare as
        ''' text: "007" and "7" differ, and sorting goes character by character.
        ''' </summary>
        Private _TicketNumber As String = String.Empty
        Private _TransactionNumber As String = String.Empty
        Private _MobilePaymentTypeDesc As String = String.Empty
        Private _MobilePaymentTypeImage As String = String.Empty
        Private _CardType As String = String.Empty
        ''' <summary>
        ''' Stored as text in whatever format the caller supplies; it is never parsed here.
        ''' </summary>
        Private _ExpirationDate As String = String.Empty
        ''' <summary>
        ''' Kept as a string, so leading zeros survive; nothing here limits it to four characters or
        ''' to digits.
        ''' </summary>
        Private _CardLast4Numbers As String = String.Empty
        ''' <summary>
        ''' Being Double, this and TipAmount should be compared with a tolerance rather than =,
        ''' since 0.1 + 0.2 as Double is not exactly 0.3.
        ''' </summary>
        Private _ConvenienceFee As Double = 0
        Private _ReferenceNumber As String = String.Empty
        Private _TipAmount As Double = 0
        Private _LocationID As Integer = 0

        Public Property TransactionID() As Integer
            Get
                Return _TransactionID
            End Get
            Set(ByVal value As Integer)
                _TransactionID = value
            End Set
        End Property

        Public Property TransactionType() As String
            Get
                Return _TransactionType
            End Get
            Set(ByVal value As String)
                _TransactionType = value
            End Set
        End Property

        Public Property UserID() As Integer
            Get
                Return _UserID
            End Get
            Set(ByVal value As Integer)
                _UserID = value
            End Set
        End Property

        Public Property Comment() As String
            Get
                Return _Comment
            End Get
            Set(ByVal value As String)
                _Comment = value
            End Set
        End Property

        Public Property Amount() As Decimal
            Get
                Return _Amount
            End Get
            Set(ByVal value As Decimal)
                _Amount = value
            End Set
        End Property

        Public Property Approval() As String
            Get
                Return _Approval
            End Get
            Set(ByVal value As String)
                _Approval = value
            End Set
        End Property

        Public Property StatusCode() As String
            Get
                Return _StatusCode
            End Get
            Set(ByVal value As String)
                _StatusCode = value
            End Set
        End Property

        Public Property TransactionDateTime() As Date
            Get
                Return _TransactionDateTime
            End Get
            Set(ByVal value As Date)
                _TransactionDateTime = value
            End Set
        End Property

        Public Property ParkingTransID() As Long
            Get
                Return _ParkingTransID
            End Get
            Set(ByVal value As Long)
                _ParkingTransID = value
            End Set
        End Property

        Public Property MobilePaymentTypeID() As Integer
            Get
                Return _MobilePaymentTypeID
            End Get
            Set(ByVal value As Integer)
                _MobilePaymentTypeID = value
            End Set
        End Property

        Public Property CustomerName() As String
            Get
                Return _CustomerName
            End Get
            Set(ByVal value As String)
                _CustomerName = value
            End Set
        End Property

        Public Property TicketNumber() As String
            Get
                Return _TicketNumber
            End Get
            Set(ByVal value As String)
                _TicketNumber = value
            End Set
        End Property

        Public Property TransactionNumber() As String
            Get
                Return _TransactionNumber
            End Get
            Set(ByVal value As String)
                _TransactionNumber = value
            End Set
        End Property

        Public Property MobilePaymentTypeDesc() As String
            Get
                Return _MobilePaymentTypeDesc
            End Get
            Set(ByVal value As String)
                _MobilePaymentTypeDesc = value
            End Set
        End Property

        Public Property MobilePaymentTypeImage() As String
            Get
                Return _MobilePaymentTypeImage
            End Get
            Set(ByVal value As String)
                _MobilePaymentTypeImage = value
            End Set
        End Property

        Public Property CardType() As String
            Get
                Return _CardType
            End Get
            Set(ByVal value As String)
                _CardType = value
            End Set
        End Property

        Public Property ExpirationDate() As String
            Get
                Return _ExpirationDate
            End Get
            Set(ByVal value As String)
                _ExpirationDate = value
            End Set
        End Property

        Public Property CardLast4Numbers() As String
            Get
                Return _CardLast4Numbers
            End Get
            Set(ByVal value As String)
                _CardLast4Numbers = value
            End Set
        End Property

        Public Property ConvenienceFee() As Double
            Get
                Return _ConvenienceFee
            End Get
            Set(ByVal value As Double)
                _ConvenienceFee = value
            End Set
        End Property

        Public Property ReferenceNumber() As String
            Get
                Return _ReferenceNumber
            End Get
            Set(ByVal value As String)
                _ReferenceNumber = value
            End Set
        End Property

        Public Property TipAmount() As Double
            Get
                Return _TipAmount
            End Get
            Set(ByVal value As Double)
                _TipAmount = value
            End Set
        End Property

        Public Property LocationID() As Integer
            Get
                Return _LocationID
            End Get
            Set(ByVal value As Integer)
                _LocationID = value
            End Set
        End Property

    End Class
End Namespace

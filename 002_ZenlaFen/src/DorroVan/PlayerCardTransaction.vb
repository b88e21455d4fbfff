' Carries one card transaction as sixteen private fields behind read/write properties that store
' and return values untouched, with no validation or cross-field rules. Strings start as
' String.Empty and numbers at 0, so an unfilled object reads as blank, while the date starts at
' DateTime.MinValue. The class is marked Serializable, so runtime serialization copies the private
' fields under their names.
Imports CommonUtilities

Namespace CVPS_Objects
    <Serializable()> _
    Public Class PlayerCardTransaction
        Private _TransactionID As Integer = 0
        Private _UserID As Integer = 0
        Private _Notes As String = String.Empty
        ''' <summary>
        ''' Holds the card value as a string, so leading zeros are kept and "0012" and "12" compare
        ''' as different cards.
        ''' </summary>
        Private _PlayerCard As String = String.Empty
        ''' <summary>
        ''' Free text; nothing maps it to a known set of levels.
        ''' </summary>
        Private _PlayerCardLevel As String = String.Empty
        ''' <summary>
        ''' DiscountID and RateID both start at 0 and are plain integers; nothing here checks either
        ''' one against any discount or rate list.
        ''' </summary>
        Private _DiscountID As Integer = 0
        ''' <summary>
        ''' Amount and TipAmount are both Decimal, so adding them keeps exact cents; for example,
        ''' 10.10 + 0.20 gives exactly 10.30.
        ''' </summary>
        Private _Amount As Decimal = 0
        ''' <summary>
        ''' Long, while PlayerCardEntry stores the same-named value as Integer; moving a value above
        ''' 2147483647 into that class throws OverflowException under VB's default integer checks.
        ''' </summary>
        Private _ParkingTransID As Long = 0
        Private _CustomerName As String = String.Empty
        Private _TicketNumber As String = String.Empty
        ''' <summary>
        ''' A Date set to Nothing is DateTime.MinValue, and VB's TransactionDateTime = Nothing test
        ''' is True only for that value.
        ''' </summary>
        Private _TransactionDateTime As Date = Nothing
        ''' <summary>
        ''' An Integer count with no lower bound, so nothing stops a negative value; at 0 it cannot
        ''' show whether zero points were redeemed or the value was never set.
        ''' </summary>
        Private _PointsRedeemed As Integer = 0
        Private _LocationID As Integer = 0
        Private _TipAmount As Decimal = 0
        Private _ReferenceNumber As String = String.Empty
        Private _RateID As Integer = 0

        Public Property TransactionID() As Integer
            Get
                Return _TransactionID
            End Get
            Set(ByVal value As Integer)
                _TransactionID = value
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

        Public Property Notes() As String
            Get
                Return _Notes
            End Get
            Set(ByVal value As String)
                _Notes = value
            End Set
        End Property

        Public Property PlayerCard() As String
            Get
                Return _PlayerCard
            End Get
            Set(ByVal value As String)
                _PlayerCard = value
            End Set
        End Property

        Public Property PlayerCardLevel() As String
            Get
                Return _PlayerCardLevel
            End Get
            Set(ByVal value As String)
                _PlayerCardLevel = value
            End Set
        End Property

        Public Property DiscountID() As Integer
            Get
                Return _DiscountID
            End Get
            Set(ByVal value As Integer)
                _DiscountID = value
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

        Public Property ParkingTransID() As Long
            Get
                Return _ParkingTransID
            End Get
            Set(ByVal value As Long)
                _ParkingTransID = value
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

        Public Property TransactionDateTime() As Date
            Get
                Return _TransactionDateTime
            End Get
            Set(ByVal value As Date)
                _TransactionDateTime = value
            End Set
        End Property

        Public Property PointsRedeemed() As Integer
            Get
                Return _PointsRedeemed
            End Get
            Set(ByVal value As Integer)
                _PointsRedeemed = value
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

        Public Property TipAmount() As Decimal
            Get
                Return _TipAmount
            End Get
            Set(ByVal value As Decimal)
                _TipAmount = value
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

        Public Property RateID() As Integer
            Get
                Return _RateID
            End Get
            Set(ByVal value As Integer)
                _RateID = value
            End Set
        End Property

    End Class
End Namespace

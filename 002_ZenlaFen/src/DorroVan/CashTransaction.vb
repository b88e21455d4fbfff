' Serializable record of one cash transaction. It holds the user, amounts (Amount, TipAmount,
' AmountTendered), status code, time, parking transaction, ticket, location, reference, rate and
' cash type. The constructor sets most fields to zero or empty values, so a new instance carries
' no Nothing strings. No member computes one amount from another, so any total or change due has
' to be worked out by callers.
Namespace CVPS_Objects
<Serializable()> _
Public Class CashTransaction
    Private _TransactionID As Integer
    Private _UserID As Integer
    Private _Amount As Decimal

    Private _StatusCode As String
    Private _TransactionDateTime As Date
    ''' <summary>
    ''' A Long, matching AreaSpot.ParkingTransID, so values beyond the Integer range still fit.
    ''' </summary>
    Private _ParkingTransID As Long
    Private _TicketNumber As String
    Private _LocationID As Integer
    Private _TipAmount As Decimal
    ''' <summary>
    ''' AmountTendered is kept apart from Amount and TipAmount. For example, paying 20.00 on a 15.00
    ''' amount with a 2.00 tip stores all three as given.
    ''' </summary>
    Private _AmountTendered As Decimal
    Private _ReferenceNumber As String
    Private _RateID As Integer
    Private _CashTypeID As Integer

    Public Property TransactionID() As Integer
        Get
            Return Me._TransactionID
        End Get
        Set(ByVal value As Integer)
            Me._TransactionID = value
        End Set
    End Property
    Public Property UserID() As Integer
        Get
            Return Me._UserID
        End Get
        Set(ByVal value As Integer)
            Me._UserID = value
        End Set
    End Property
    Public Property Amount() As Decimal
        Get
            Return Me._Amount
        End Get
        Set(ByVal value As Decimal)
            Me._Amount = value
        End Set
    End Property
    Public Property StatusCode() As String
        Get
            Return Me._StatusCode
        End Get
        Set(ByVal value As String)
            Me._StatusCode = value
        End Set
    End Property
    ''' <summary>
    ''' The CInt, CDec, CStr and CType wrappers only convert constants to the field types, so each
    ''' field simply gets 0, String.Empty or DateTime.MinValue.
    ''' </summary>
    Public Sub New()
        Me._TransactionID = CInt(0)
        Me._UserID = CInt(0)
        Me._Amount = CDec(0)

        ' String.Empty rather than Nothing lets callers read the text fields without a null check
        ' until something assigns Nothing.
        Me._StatusCode = CStr(String.Empty)
        ' DateTime.MinValue serves as the time of a transaction that has not been given one.
        Me._TransactionDateTime = CType(DateTime.MinValue, DateTime)
        Me._ParkingTransID = CLng(0)
        Me._TicketNumber = CStr(String.Empty)
        Me._LocationID = CInt(0)
        Me._TipAmount = CDec(0)
        ' AmountTendered is not assigned here. As a Decimal field it still starts at 0.
        Me._ReferenceNumber = CStr(String.Empty)
        Me._RateID = CInt(0)
        Me._CashTypeID = CInt(0)
    End Sub
    Public Property TransactionDateTime() As Date
        Get
            Return Me._TransactionDateTime
        End Get
        Set(ByVal value As Date)
            Me._TransactionDateTime = value
        End Set
    End Property
    Public Property ParkingTransID() As Long
        Get
            Return Me._ParkingTransID
        End Get
        Set(ByVal value As Long)
            Me._ParkingTransID = value
        End Set
    End Property
    Public Property TicketNumber() As String
        Get
            Return Me._TicketNumber
        End Get
        Set(ByVal value As String)
            Me._TicketNumber = value
        End Set
    End Property
    Public Property LocationID() As Integer
        Get
            Return Me._LocationID
        End Get
        Set(ByVal value As Integer)
            Me._LocationID = value
        End Set
    End Property
    Public Property TipAmount() As Decimal
        Get
            Return Me._TipAmount
        End Get
        Set(ByVal value As Decimal)
            Me._TipAmount = value
        End Set
    End Property
    Public Property AmountTendered() As Decimal
        Get
            Return Me._AmountTendered
        End Get
        Set(ByVal value As Decimal)
            Me._AmountTendered = value
        End Set
    End Property
    Public Property ReferenceNumber() As String
        Get
            Return Me._ReferenceNumber
        End Get
        Set(ByVal value As String)
            Me._ReferenceNumber = value
        End Set
    End Property
    Public Property RateID() As Integer
        Get
            Return Me._RateID
        End Get
        Set(ByVal value As Integer)
            Me._RateID = value
        End Set
    End Property
    Public Property CashTypeID() As Integer
        Get
            Return Me._CashTypeID
        End Get
        Set(ByVal value As Integer)
            Me._CashTypeID = value
        End Set
    End Property

End Class
End Namespace

' Flattens one parking transaction into a row for a cashier report: who handled it, the ticket,
' licence and player card, arrival and request locations and times, rate, payment method, every
' money component and the applied discounts. Strings are initialised to String.Empty and numbers
' to 0, so a fresh record can be printed or summed without null checks; the exception is
' Discounts, which starts as Nothing. No member computes anything. Totals, taxes and fees are
' stored exactly as the caller sets them, and the class is Serializable so it can be passed around
' whole.
Namespace CVPS_Objects
<Serializable()>
Public Class CashierReportRecord
    Dim _EmployeeName As String = String.Empty
    Public Property EmployeeName() As String
        Get
            Return _EmployeeName
        End Get
        Set(ByVal Value As String)
            _EmployeeName = Value
        End Set
    End Property

    Dim _TicketNumber As String = String.Empty
    Public Property TicketNumber() As String
        Get
            Return _TicketNumber
        End Get
        Set(ByVal Value As String)
            _TicketNumber = Value
        End Set
    End Property

    Dim _ParkingTransID As Long = 0
    ''' <summary>
    ''' This property has no As clause, so its type is Object. The getter boxes the Long field, and
    ''' the setter converts whatever it receives to Long at run time. For example, 42 or "42" store
    ''' 42, Nothing stores 0, and "abc" raises InvalidCastException.
    ''' </summary>
    Public Property ParkingTransID()
        Get
            Return _ParkingTransID
        End Get
        Set(ByVal Value)
            _ParkingTransID = Value
        End Set
    End Property

    Dim _License As String = String.Empty
    Public Property License() As String
        Get
            Return _License
        End Get
        Set(ByVal Value As String)
            _License = Value
        End Set
    End Property

    Dim _PlayerCard As String = String.Empty
    Public Property PlayerCard() As String
        Get
            Return _PlayerCard
        End Get
        Set(ByVal Value As String)
            _PlayerCard = Value
        End Set
    End Property

    ''' <summary>
    ''' Arrival and request location ids are Strings here, while TicketRequest.LocationID is an
    ''' Integer, so a caller copying between them must convert.
    ''' </summary>
    Dim _ArrivalLocationID As String = String.Empty
    Public Property ArrivalLocationID() As String
        Get
            Return _ArrivalLocationID
        End Get
        Set(ByVal Value As String)
            _ArrivalLocationID = Value
        End Set
    End Property

    Dim _RequestLocationID As String = String.Empty
    Public Property RequestLocationID() As String
        Get
            Return _RequestLocationID
        End Get
        Set(ByVal Value As String)
            _RequestLocationID = Value
        End Set
    End Property

    ''' <summary>
    ''' Arrival and request times are stored as already-formatted strings, not DateTime. Date
    ''' arithmetic or ordering by time is not possible on this object without parsing them back, and
    ''' the format is whatever the caller wrote.
    ''' </summary>
    Dim _ArrivalDateTime As String = String.Empty
    Public Property ArrivalDateTime() As String
        Get
            Return _ArrivalDateTime
        End Get
        Set(ByVal Value As String)
            _ArrivalDateTime = Value
        End Set
    End Property

    Dim _RequestDateTime As String = String.Empty
    Public Property RequestDateTime() As String
        Get
            Return _RequestDateTime
        End Get
        Set(ByVal Value As String)
            _RequestDateTime = Value
        End Set
    End Property

    Dim _RateDesc As String = String.Empty
    Public Property RateDesc() As String
        Get
            Return _RateDesc
        End Get
        Set(ByVal Value As String)
            _RateDesc = Value
        End Set
    End Property

    ''' <summary>
    ''' PaymentMethodID and PaymentMethodDesc are set independently; nothing keeps the description
    ''' in step with the id.
    ''' </summary>
    Dim _PaymentMethodID As Integer = 0
    Public Property PaymentMethodID() As Integer
        Get
            Return _PaymentMethodID
        End Get
        Set(ByVal Value As Integer)
            _PaymentMethodID = Value
        End Set
    End Property

    Dim _PaymentMethodDesc As String = String.Empty
    Public Property PaymentMethodDesc() As String
        Get
            Return _PaymentMethodDesc
        End Get
        Set(ByVal Value As String)
            _PaymentMethodDesc = Value
        End Set
    End Property

    ''' <summary>
    ''' Every money amount is a Decimal starting at 0. ParkingFee, the three totals, the tax slots,
    ''' the prepaid parts, surcharge, tip and TotalFee are all independent. TotalFee is never
    ''' derived from the others, so a caller that changes one component must update TotalFee itself.
    ''' </summary>
    Dim _ParkingFee As Decimal = 0
    Public Property ParkingFee() As Decimal
        Get
            Return _ParkingFee
        End Get
        Set(ByVal Value As Decimal)
            _ParkingFee = Value
        End Set
    End Property

    Dim _TotalBilled As Decimal = 0
    Public Property TotalBilled() As Decimal
        Get
            Return _TotalBilled
        End Get
        Set(ByVal Value As Decimal)
            _TotalBilled = Value
        End Set
    End Property

    Dim _TotalDiscounts As Decimal = 0
    Public Property TotalDiscounts() As Decimal
        Get
            Return _TotalDiscounts
        End Get
        Set(ByVal Value As Decimal)
            _TotalDiscounts = Value
        End Set
    End Property

    Dim _TotalServices As Decimal = 0
    Public Property TotalServices() As Decimal
        Get
            Return _TotalServices
        End Get
        Set(ByVal Value As Decimal)
            _TotalServices = Value
        End Set
    End Property

    ''' <summary>
    ''' There are four numbered tax slots; a report with fewer taxes leaves the unused ones at 0.
    ''' </summary>
    Dim _Tax1Amount As Decimal = 0
    Public Property Tax1Amount() As Decimal
        Get
            Return _Tax1Amount
        End Get
        Set(ByVal Value As Decimal)
            _Tax1Amount = Value
        End Set
    End Property

    Dim _Tax2Amount As Decimal = 0
    Public Property Tax2Amount() As Decimal
        Get
            Return _Tax2Amount
        End Get
        Set(ByVal Value As Decimal)
            _Tax2Amount = Value
        End Set
    End Property

    Dim _Tax3Amount As Decimal = 0
    Public Property Tax3Amount() As Decimal
        Get
            Return _Tax3Amount
        End Get
        Set(ByVal Value As Decimal)
            _Tax3Amount = Value
        End Set
    End Property

    Dim _Tax4Amount As Decimal = 0
    Public Property Tax4Amount() As Decimal
        Get
            Return _Tax4Amount
        End Get
        Set(ByVal Value As Decimal)
            _Tax4Amount = Value
        End Set
    End Property

    Dim _PrepaidParking As Decimal = 0
    Public Property PrepaidParking() As Decimal
        Get
            Return _PrepaidParking
        End Get
        Set(ByVal Value As Decimal)
            _PrepaidParking = Value
        End Set
    End Property

    Dim _PrepaidServices As Decimal = 0
    Public Property PrepaidServices() As Decimal
        Get
            Return _PrepaidServices
        End Get
        Set(ByVal Value As Decimal)
            _PrepaidServices = Value
        End Set
    End Property

    Dim _Surcharge As Decimal = 0
    Public Property Surcharge() As Decimal
        Get
            Return _Surcharge
        End Get
        Set(ByVal Value As Decimal)
            _Surcharge = Value
        End Set
    End Property

    Dim _TipAmount As Decimal = 0
    Public Property TipAmount() As Decimal
        Get
            Return _TipAmount
        End Get
        Set(ByVal Value As Decimal)
            _TipAmount = Value
        End Set
    End Property

    Dim _TotalFee As Decimal = 0
    Public Property TotalFee() As Decimal
        Get
            Return _TotalFee
        End Get
        Set(ByVal Value As Decimal)
            _TotalFee = Value
        End Set
    End Property

    ''' <summary>
    ''' DTSearchStr, LSearchStr and ESearchStr are plain strings carried with the record; no member
    ''' here reads or applies them.
    ''' </summary>
    Dim _DTSearchStr As String = String.Empty
    Public Property DTSearchStr As String
        Get
            Return _DTSearchStr
        End Get
        Set(ByVal Value As String)
            _DTSearchStr = Value
        End Set
    End Property

    Dim _LSearchStr As String = String.Empty
    Public Property LSearchStr As String
        Get
            Return _LSearchStr
        End Get
        Set(ByVal Value As String)
            _LSearchStr = Value
        End Set
    End Property
    Dim _ESearchStr As String = String.Empty
    Public Property ESearchStr As String
        Get
            Return _ESearchStr
        End Get
        Set(ByVal Value As String)
            _ESearchStr = Value
        End Set
    End Property

    ''' <summary>
    ''' CompanyName, CompanyLocation and CustomProvider default to empty strings and are not tied to
    ''' any id field here.
    ''' </summary>
    Dim _CompanyName As String = String.Empty
    Public Property CompanyName As String
        Get
            Return _CompanyName
        End Get
        Set(ByVal Value As String)
            _CompanyName = Value
        End Set
    End Property

    Dim _CompanyLocation As String = String.Empty
    Public Property CompanyLocation As String
        Get
            Return _CompanyLocation
        End Get
        Set(ByVal Value As String)
            _CompanyLocation = Value
        End Set
    End Property

    Dim _CustomProvider As String = String.Empty
    Public Property CustomProvider As String
        Get
            Return _CustomProvider
        End Get
        Set(ByVal Value As String)
            _CustomProvider = Value
        End Set
    End Property

    ''' <summary>
    ''' DiscountName is a single string, separate from the Discounts list below; setting one does
    ''' not change the other.
    ''' </summary>
    Dim _DiscountName As String = String.Empty
    Public Property DiscountName As String
        Get
            Return _DiscountName
        End Get
        Set(ByVal Value As String)
            _DiscountName = Value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to False, so a record counts as not cancelled unless a caller sets it.
    ''' </summary>
    Dim _IsCancelledRequest As Boolean = False
    Public Property IsCancelledRequest As Boolean
        Get
            Return _IsCancelledRequest
        End Get
        Set(ByVal Value As Boolean)
            _IsCancelledRequest = Value
        End Set
    End Property

    Dim _EmployeeID As Integer = 0
    ''' <summary>
    ''' EmployeeID sits beside EmployeeName, but the two are set separately, so changing the id does
    ''' not update the name.
    ''' </summary>
    Public Property EmployeeID As Integer
        Get
            Return _EmployeeID
        End Get
        Set(ByVal Value As Integer)
            _EmployeeID = Value
        End Set
    End Property

    ''' <summary>
    ''' GTCount, CardTypeID and GuestTypeID are Integers that default to 0, so callers cannot tell
    ''' an unset value from a stored 0.
    ''' </summary>
    Dim _GTCount As Integer = 0
    Public Property GTCount As Integer
        Get
            Return _GTCount
        End Get
        Set(ByVal Value As Integer)
            _GTCount = Value
        End Set
    End Property

    Dim _CardTypeID As Integer = 0
    Public Property CardTypeID As Integer
        Get
            Return _CardTypeID
        End Get
        Set(ByVal Value As Integer)
            _CardTypeID = Value
        End Set
    End Property


    Dim _GuestTypeID As Integer = 0
    Public Property GuestTypeID As Integer
        Get
            Return _GuestTypeID
        End Get
        Set(ByVal Value As Integer)
            _GuestTypeID = Value
        End Set
    End Property

    ''' <summary>
    ''' PaidDays and FreeDays are kept separately; no total of days is computed here.
    ''' </summary>
    Dim _PaidDays As Integer = 0
    Public Property PaidDays As Integer
        Get
            Return _PaidDays
        End Get
        Set(ByVal Value As Integer)
            _PaidDays = Value
        End Set
    End Property

    Dim _FreeDays As Integer = 0
    Public Property FreeDays As Integer
        Get
            Return _FreeDays
        End Get
        Set(ByVal Value As Integer)
            _FreeDays = Value
        End Set
    End Property

    ''' <summary>
    ''' Like the arrival and request times, the posted time is a formatted string rather than a
    ''' DateTime.
    ''' </summary>
    Dim _PostedDatetime As String = String.Empty
    Public Property PostedDatetime As String
        Get
            Return _PostedDatetime
        End Get
        Set(ByVal Value As String)
            _PostedDatetime = Value
        End Set
    End Property

    Dim _ReferenceNumber As String = String.Empty
    Public Property ReferenceNumber As String
        Get
            Return _ReferenceNumber
        End Get
        Set(ByVal Value As String)
            _ReferenceNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' This is the only field with no initialiser, so it is Nothing until a list is assigned.
    ''' Calling Discounts.Add on a fresh record raises NullReferenceException, and code that loops
    ''' over it must check for Nothing first. The setter keeps the caller's list reference, so items
    ''' added later through that list also appear here.
    ''' </summary>
    Dim _Discounts As List(Of DiscountRecord)
    Public Property Discounts As List(Of DiscountRecord)
        Get
            Return _Discounts
        End Get
        Set(ByVal Value As List(Of DiscountRecord))
            _Discounts = Value
        End Set
    End Property
End Class
End Namespace

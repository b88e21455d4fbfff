' Holds the full state of one parking ticket as a serializable record: guest, vehicle, arrival,
' parking, request, retrieval, delivery, rate, payment and hotel data, plus child lists for
' discounts, services, taxes, damages and each kind of payment transaction. Most members are
' auto-implemented properties, and the reset methods write their hidden underscore backing fields
' directly, so no setter logic runs while resetting. A few getters derive values on read: fallback
' descriptions, clamped day counts, formatted times and a combined blocked-by text. The
' constructor sets the baseline state. Clear, Reuse and ReuseKeepInfo then wipe progressively
' smaller sets of fields, so an instance can be recycled for a new visit.
Namespace CVPS_Objects
''' <summary>
''' The attribute lets .NET runtime serializers persist every instance field, including the private
''' backing fields the reset methods write to.
''' </summary>
<Serializable()> _
Public Class TicketInformation 
    ''' <summary>
    ''' The initializer makes every new instance start as a new ticket; Reuse and ReuseKeepInfo set
    ''' it back to True, while Clear leaves it unchanged.
    ''' </summary>
    Public Property IsNewTicket() As Boolean = True
    Public Property TicketNumber() As String
    Public Property OriginalTicketNumber() As String
    Public Property GuestTypeDesc() As String
    Public Property GuestName() As String
    Public Property GuestFirstName() As String
    Public Property GuestLastName() As String
    Public Property HotelRoomNumber() As String
    Public Property RoomChargeTotal() As Decimal
    Public Property LastPostedDateTime() As DateTime
    Public Property HotelRegistrationNumber() As String
    Public Property HotelGroupCode() As String
    Public Property HotelID() As Integer
    ''' <summary>
    ''' Starts as an empty string and is not Nothing, so the getter's check only matters once a
    ''' caller assigns Nothing or an empty value.
    ''' </summary>
    Private _License As String = String.Empty
    ''' <summary>
    ''' The getter never returns Nothing. If a caller assigns Nothing, the field stores it, but the
    ''' next read gives an empty string, so callers can compare or concatenate without a null check.
    ''' </summary>
    Public Property License() As String
        Get
            If Not String.IsNullOrEmpty(_License) Then Return _License
            Return String.Empty
        End Get
        Set(ByVal value As String)
            _License = value
        End Set
    End Property
    Public Property LicenseStateAbbrev() As String
    Private _MakeDesc As String
    ''' <summary>
    ''' The getter resolves a make in priority order. A non-empty stored value wins; otherwise
    ''' NewMakeDesc is used only when the free-typed text is empty, and the free-typed text only
    ''' when NewMakeDesc is empty. If both fallbacks are filled, or both are empty, the result is an
    ''' empty string. Because the constructor stores an empty string here, the fallbacks apply until
    ''' a non-empty make is set.
    ''' </summary>
    Public Property MakeDesc() As String
        Get
            If Not String.IsNullOrEmpty(_MakeDesc) Then Return _MakeDesc
            ' VB's And evaluates both sides, but each side is a pure IsNullOrEmpty check, so the
            ' result equals a short-circuit test.
            If Not String.IsNullOrEmpty(_NewMakeDesc) And String.IsNullOrEmpty(_MakeDescFreeTyping) Then Return _NewMakeDesc
            If String.IsNullOrEmpty(_NewMakeDesc) And Not String.IsNullOrEmpty(_MakeDescFreeTyping) Then Return _MakeDescFreeTyping
            Return String.Empty
        End Get
        Set(ByVal value As String)
            _MakeDesc = value
        End Set
    End Property
    Private _ModelDesc As String
    ''' <summary>
    ''' Follows the same priority as MakeDesc: stored model first, then NewModelDesc or
    ''' ModelDescFreeTyping only when exactly one of them is non-empty, otherwise an empty string.
    ''' </summary>
    Public Property ModelDesc() As String
        Get
            If Not String.IsNullOrEmpty(_ModelDesc) Then Return _ModelDesc
            If Not String.IsNullOrEmpty(_NewModelDesc) And String.IsNullOrEmpty(_ModelDescFreeTyping) Then Return _NewModelDesc
            If String.IsNullOrEmpty(_NewModelDesc) And Not String.IsNullOrEmpty(_ModelDescFreeTyping) Then Return _ModelDescFreeTyping
            Return String.Empty
        End Get
        Set(ByVal value As String)
            _ModelDesc = value
        End Set
    End Property
    Private _ColorDesc As String
    ''' <summary>
    ''' Follows the same priority as MakeDesc: stored color first, then NewColorDesc or
    ''' ColorDescFreeTyping only when exactly one of them is non-empty, otherwise an empty string.
    ''' </summary>
    Public Property ColorDesc() As String
        Get
            If Not String.IsNullOrEmpty(_ColorDesc) Then Return _ColorDesc
            If Not String.IsNullOrEmpty(_NewColorDesc) And String.IsNullOrEmpty(_ColorDescFreeTyping) Then Return _NewColorDesc
            If String.IsNullOrEmpty(_NewColorDesc) And Not String.IsNullOrEmpty(_ColorDescFreeTyping) Then Return _ColorDescFreeTyping
            Return String.Empty
        End Get
        Set(ByVal value As String)
            _ColorDesc = value
        End Set
    End Property
    ''' <summary>
    ''' These three values, and the three free-typing properties, feed only the fallback branches of
    ''' MakeDesc, ModelDesc and ColorDesc; none of the reset methods clears them.
    ''' </summary>
    Public Property NewMakeDesc() As String
    Public Property NewModelDesc() As String
    Public Property NewColorDesc() As String
    ''' <summary>
    ''' These are kept separately from MakeDesc, ModelDesc and ColorDesc and are never read by their
    ''' getters, so changing them does not change the resolved descriptions.
    ''' </summary>
    Public Property TicketMakeDesc() As String
    Public Property TicketModelDesc() As String
    Public Property TicketColorDesc() As String
    Public Property RetrievalByEmployeeFullName() As String
    Public Property RetrievalByEmployeeNumber() As String
    Public Property RetrievalDateTime() As DateTime
    Public Property ParkedByEmployeeFullName() As String
    Public Property ParkedDateTime() As DateTime
    Public Property ReturnDateTime() As DateTime
    Public Property ReparkDateTime() As DateTime
    Public Property ArrivalDateTime() As DateTime
    ''' <summary>
    ''' The employee ID is stored as text, and the public property converts in both directions.
    ''' Reuse writes the string form of zero here, so the getter then returns 0.
    ''' </summary>
    Private _ArrivalByEmployeeID As String
    ''' <summary>
    ''' The getter converts the stored text with CInt and the setter converts back with CStr. For
    ''' example, assigning 42 stores "42", and the next read returns 42.
    ''' </summary>
    Public Property ArrivalByEmployeeID As Integer
        Get
            Return CInt(_ArrivalByEmployeeID)
        End Get
        Set(value As Integer)
            _ArrivalByEmployeeID = CStr(value)
        End Set
    End Property
    Public Property ArrivalByEmployeeFullName() As String
    Public Property RequestDateTime() As DateTime
    Public Property AreaDesc() As String
    Public Property ParkedSpace() As String
    Public Property RequestLocationDesc() As String
    ''' <summary>
    ''' This property has no storage of its own: it reads and writes the same backing field as
    ''' CashierFullName. Setting either name therefore changes both, and the reset methods clear
    ''' both through that one field.
    ''' </summary>
    Public Property Chasier() As String
        Get
            Return _CashierFullName
        End Get
        Set(value As String)
            _CashierFullName = value
        End Set
    End Property
    Public Property CashierFullName() As String
    Public Property CashierEmployeeID() As Integer
    Public Property RateDesc() As String
    Public Property ParkingFee() As Decimal
    Public Property HotelIsCheckedOut() As Boolean
    Public Property ParkingTransID() As Long
    Public Property ReservationID() As Long
    Public Property ReservationNumber() As String
    Public Property ReservationDate() As DateTime
    Public Property GuestTypeID() As Integer
    Public Property SystemGuestTypeID() As Integer
    Public Property SystemGuestTypeDesc() As String
    Public Property VehicleID() As Long
    Public Property VehicleDamage() As String
    Public Property VehicleNote() As String
    Public Property MakeID() As Integer
    Public Property ModelID() As Integer
    Public Property ColorID() As Integer
    Public Property TicketMakeID() As Integer
    Public Property TicketModelID() As Integer
    Public Property TicketColorID() As Integer
    Public Property LicenseNormalized() As String
    Public Property VIN() As String
    Public Property IsRental() As Boolean
    Public Property StateDescription() As String
    Public Property DriverID() As Long
    Public Property DriverNote() As String
    Public Property FrequentFlyer() As String
    Public Property FrequentFlyerAirline() As String
    Public Property PlayerCard() As String
    Public Property PlayerCardLevel() As String
    Public Property ArrivalLocationID() As Integer
    Public Property ArrivalLocationDesc() As String
    ''' <summary>
    ''' Returns a 12-hour time with the culture's AM/PM designator, for example 14:05 gives "02:05
    ''' PM". Any arrival at or before 1 January 1900 yields an empty string, which covers the
    ''' Date.MinValue written by the constructor and the reset methods. Because day and month are
    ''' both 01, the parsed cutoff date does not depend on day/month order.
    ''' </summary>
    Public ReadOnly Property ArrivalTime() As String
        Get
            If _ArrivalDateTime > CDate("01-01-1900") Then
                Return Me._ArrivalDateTime.ToString("hh:mm tt")
            Else
                Return String.Empty
            End If
        End Get
    End Property
    ''' <summary>
    ''' Uses the same 1900 cutoff as ArrivalTime but formats on a 24-hour clock, so 14:05 gives
    ''' "14:05".
    ''' </summary>
    Public ReadOnly Property ArrivalTime24H() As String
        Get
            If _ArrivalDateTime > CDate("01-01-1900") Then
                Return Me._ArrivalDateTime.ToString("HH:mm")
            Else
                Return String.Empty
            End If
        End Get
    End Property
    Public Property ParkedByEmployeeID() As Integer
    Public Property ParkedByEmployeeNumber() As String
    ''' <summary>
    ''' Formats with "hh:mm" and no designator, so a 14:05 park time and a 02:05 park time both give
    ''' "02:05". A time at or before the 1900 cutoff, such as the Date.MinValue set by the resets,
    ''' gives an empty string.
    ''' </summary>
    Public ReadOnly Property ParkedTime() As String
        Get
            If _ParkedDateTime > CDate("01-01-1900") Then
                Return Me._ParkedDateTime.ToString("hh:mm")
            Else
                Return String.Empty
            End If
        End Get
    End Property
    Public Property AreaID() As Integer
    Public Property RequestLocationID() As Integer
    Public Property RequestByEmployeeFullName() As String
    Public Property RequestByEmployeeID() As Integer
    Public Property RequestByEmployeeNumber() As String
    Public Property RequestTypeID() As Integer
    Public Property RequestTypeDesc() As String
    ''' <summary>
    ''' Uses the same 12-hour format without a designator, and the same empty result for unset
    ''' times, as ParkedTime.
    ''' </summary>
    Public ReadOnly Property RequestTime() As String
        Get
            If _RequestDateTime > CDate("01-01-1900") Then
                Return Me._RequestDateTime.ToString("hh:mm")
            Else
                Return String.Empty
            End If
        End Get
    End Property
    Public Property RetrievalLocationID() As Integer
    Public Property RetrievalLocationDesc() As String
    Public Property RetrievalByEmployeeID() As Integer
    ''' <summary>
    ''' Uses a 12-hour format without a designator, so 14:05 gives "02:05". ReuseKeepInfo does not
    ''' reset the retrieval date, so this can still show the previous visit's time after that call.
    ''' </summary>
    Public ReadOnly Property RetrievalTime() As String
        Get
            If _RetrievalDateTime > CDate("01-01-1900") Then
                Return Me._RetrievalDateTime.ToString("hh:mm")
            Else
                Return String.Empty
            End If
        End Get
    End Property
    ''' <summary>
    ''' This is the 24-hour form of RetrievalTime, so 14:05 gives "14:05"; an unset or pre-1900
    ''' value gives an empty string.
    ''' </summary>
    Public ReadOnly Property RetrievalTime24H() As String
        Get
            If _RetrievalDateTime > CDate("01-01-1900") Then
                Return Me._RetrievalDateTime.ToString("HH:mm")
            Else
                Return String.Empty
            End If
        End Get
    End Property
    Public Property RateID() As Integer
    Public Property RateOverrideUserID() As Integer
    Public Property RateOverrideReason() As String
    Public Property PartyID() As Integer
    Public Property PartyDesc() As String
    Public Property TotalServiceCount() As Integer
    Public Property TotalServiceAmount() As Decimal
    Public Property TotalDiscountCount() As Integer
    Public Property TotalDiscountAmount() As Decimal
    Public Property HostedPartyAmount() As Decimal
    Public Property PlayerCardAmount() As Decimal
    Public Property TaxAmount() As Decimal
    Public Property TotalFee() As Decimal
    Public Property TotalBilled() As Decimal
    Public Property PaidDateTime() As DateTime
    Private _FreeDays As Integer
    ''' <summary>
    ''' Negative stored values read back as 0, but the field keeps the negative number. For example,
    ''' assigning -3 reads back 0, while assigning 5 reads back 5.
    ''' </summary>
    Public Property FreeDays() As Integer
        Get
            If _FreeDays < 0 Then
                Return 0
            Else
                Return _FreeDays
            End If
        End Get
        Set(ByVal value As Integer)
            _FreeDays = value
        End Set
    End Property
    Private _PaidDays As Integer
    ''' <summary>
    ''' Clamps on read in the same way as FreeDays: assigning -2 reads back 0, and the stored -2
    ''' remains in the private field.
    ''' </summary>
    Public Property PaidDays() As Integer
        Get
            If _PaidDays < 0 Then
                Return 0
            Else
                Return _PaidDays
            End If
        End Get
        Set(ByVal value As Integer)
            _PaidDays = value
        End Set
    End Property
    Public Property PaymentMethodID() As Integer
    Public Property PaymentMethodDesc() As String
    Public Property TipAmount() As Decimal
    Public Property IsPaid() As Boolean
    Public Property IsCallInRequest() As Boolean
    Public Property RequestPriority() As Integer
    Public Property DeliveryDateTime() As DateTime
    Public ReadOnly Property DeliveryTime() As String
        Get
            If _DeliveryDateTime > CDate("01-01-1900") Then
                Return Me._DeliveryDateTime.ToString("hh:mm")
            Else
                Return String.Empty
            End If
        End Get
    End Property
    Public Property DeliveryByEmployeeID() As Integer
    Public Property DeliveryByEmployeeFullName() As String
    Public Property DeliveryLocationID() As Integer
    Public Property DeliveryLocationDesc() As String
    Public Property DeliveryByEmployeeNumber() As String
    Public Property CheckInDateTime() As DateTime
    Public Property IsPrePaid() As Boolean
    Public Property CollectPayment() As Boolean
    ''' <summary>
    ''' The constructor starts Discounts, Services and Taxes as empty lists. Clear and ReuseKeepInfo
    ''' set Discounts and Services to Nothing, and Reuse sets only Discounts to Nothing. Code that
    ''' iterates these lists after a reset must therefore handle Nothing.
    ''' </summary>
    Public Property Discounts() As List(Of TicketDiscountInformation)
    Public Property Services() As List(Of TicketServiceInformation)
    Public Property CreditCardTransactions() As List(Of CreditCardTransaction)
    Public Property MobilePaymentTransactions() As List(Of MobilePaymentTransaction)
    Public Property Taxes() As List(Of TicketTaxesInformation)
    Public Property ExpiredDate() As DateTime
    Public Property Notes() As String
    Public Property GarageExitDateTime() As DateTime
    Public Property GarageExit_EmployeeID() As Integer
    Public Property GarageExitLocationID() As Integer
    Public Property Timestamp() As Long
    ''' <summary>
    ''' These three free-typed values are the second fallback source for MakeDesc, ModelDesc and
    ''' ColorDesc.
    ''' </summary>
    Public Property MakeDescFreeTyping() As String
    Public Property ModelDescFreeTyping() As String
    Public Property ColorDescFreeTyping() As String
    Public Property VIPNumber() As String = String.Empty
    Public Property ParkingCustom() As ParkingCustom
    Public Property PostingGuestName() As String = String.Empty
    Public Property LicenseNumber() As String
    Public Property PassportNumber() As String
    Public Property CreditCard() As String
    Public Property SecurityRequirementID() As Long
    Public Property SecurityRequirementType() As String
    Public Property SecurityRequirementValue() As String
    Public Property KeyDropDateTime() As DateTime
    Public Property KeyPullDateTime() As DateTime
    Public Property FlightNumber() As String
    Public Property AirlineCode() As String
    Public Property AirportCode() As String
    Public Property Phone() As String
    Public Property FFFirstName() As String
    Public Property FFLastName() As String
    Public Property WillCallName() As String
    Public Property VehicleMileage() As String
    Public Property Damages() As List(Of ParkingDamage)
    Public Property GreeterEmployeeFullName() As String
    Public Property GreeterEmployeeID() As Integer
    Public Property GreeterEmployeeNumber() As String
    Private _BlockedBy As String
    ''' <summary>
    ''' When BlockedByTicketList is non-empty, the getter appends it in parentheses to the stored
    ''' value. For example, stored "A" with list "B, C" reads "A (B, C)". Otherwise it returns the
    ''' stored value unchanged, which may be Nothing if a caller assigned Nothing.
    ''' </summary>
    Public Property BlockedBy() As String
        Get
            If Not String.IsNullOrEmpty(_BlockedByTicketList) Then
                Return String.Format("{0} ({1})", _BlockedBy, _BlockedByTicketList)
            Else
                Return _BlockedBy
            End If
        End Get
        Set(ByVal value As String)
            _BlockedBy = value
        End Set
    End Property
    Public Property TicketPlayerCard() As String
    Public Property Email() As String
    Public Property FPP_Number() As String
    Public Property MetaToken() As String
    ''' <summary>
    ''' This value is read by the BlockedBy getter, so setting it changes what BlockedBy returns
    ''' even though BlockedBy's own field is unchanged.
    ''' </summary>
    Public Property BlockedByTicketList() As String
    Public Property ParkedByEmployeeName() As String
    Public Property RetrievalByEmployeeName() As String
    Public Property DeliveryByEmployeeName() As String
    Public Property ParkingSyncID() As Long
    ''' <summary>
    ''' The flag is held as a Long, and the property converts with VB rules. Assigning True stores
    ''' -1 and assigning False stores 0; on read, any non-zero value gives True.
    ''' </summary>
    Private _Sync As Long
    Public Property Sync As Boolean
        Get
            Return (CBool(_Sync))
        End Get
        Set(ByVal value As Boolean)
            _Sync = CLng(value)
        End Set
    End Property
    ''' <summary>
    ''' Returns the ticket to an empty state by writing backing fields directly. Numbers become 0,
    ''' text becomes empty, dates become Date.MinValue, and most transaction lists become fresh
    ''' empty lists. Clear does not touch IsNewTicket, Taxes, Email, AmountTendered,
    ''' ArrivalByEmployeeID, the security requirement fields or the descriptions used as fallbacks,
    ''' so those keep their earlier values.
    ''' </summary>
    Public Overloads Sub Clear()
        _ParkingTransID = 0
        _TicketNumber = String.Empty
        _GuestTypeID = 0
        _GuestTypeDesc = String.Empty
        _SystemGuestTypeID = 0
        _SystemGuestTypeDesc = String.Empty
        _ReservationID = 0
        _ReservationNumber = String.Empty
        _ReservationDate = Date.MinValue
        _VehicleID = 0
        _VehicleDamage = String.Empty
        _VehicleNote = String.Empty
        _MakeID = 0
        _MakeDesc = String.Empty
        _ModelID = 0
        _ModelDesc = String.Empty
        _ColorID = 0
        _ColorDesc = String.Empty
        _License = String.Empty
        _LicenseStateAbbrev = String.Empty
        _LicenseNormalized = String.Empty
        _VIN = String.Empty
        _IsRental = False
        _VehicleMileage = String.Empty
        _DriverID = 0
        _GuestName = String.Empty
        _DriverNote = String.Empty
        _FrequentFlyer = String.Empty
        _FrequentFlyerAirline = String.Empty
        _PlayerCard = String.Empty
        _PlayerCardLevel = String.Empty
        _VIPNumber = String.Empty
        _PostingGuestName = String.Empty
        _LicenseNumber = String.Empty
        _PassportNumber = String.Empty
        _CreditCard = String.Empty
        _Phone = String.Empty
        _FFFirstName = String.Empty
        _FFLastName = String.Empty
        _WillCallName = String.Empty
        _TicketPlayerCard = String.Empty
        _FPP_Number = String.Empty
        _ArrivalDateTime = Date.MinValue
        _ArrivalLocationID = 0
        _ArrivalLocationDesc = String.Empty
        _ParkedDateTime = Date.MinValue
        _ParkedByEmployeeFullName = String.Empty
        _ParkedByEmployeeID = 0
        _AreaID = 0
        _AreaDesc = String.Empty
        _ParkedSpace = String.Empty
        _ReparkDateTime = Date.MinValue
        _ReturnDateTime = Date.MinValue
        _RequestDateTime = Date.MinValue
        _RequestLocationID = 0
        _RequestLocationDesc = String.Empty
        _RequestByEmployeeFullName = String.Empty
        _RequestByEmployeeID = 0
        _RequestTypeID = 0
        _RequestTypeDesc = String.Empty
        _IsCallInRequest = False
        _RetrievalDateTime = Date.MinValue
        _RetrievalLocationID = 0
        _RetrievalLocationDesc = String.Empty
        _RetrievalByEmployeeID = 0
        _RetrievalByEmployeeNumber = String.Empty
        _RetrievalByEmployeeFullName = String.Empty
        _RateID = 0
        _RateDesc = String.Empty
        _RateOverrideUserID = 0
        ' CStr(0) stores the text "0" rather than an empty string; the constructor and both Reuse
        ' methods do the same here and for PartyDesc below.
        _RateOverrideReason = CStr(0)
        _PartyID = 0
        _PartyDesc = CStr(0)
        _TotalServiceCount = 0
        _TotalServiceAmount = 0
        _TotalDiscountCount = 0
        _TotalDiscountAmount = 0
        _HostedPartyAmount = 0
        _PlayerCardAmount = 0
        _ParkingFee = 0
        _TaxAmount = 0
        _TotalFee = 0
        _TotalBilled = 0
        _IsPaid = False
        _CashierFullName = String.Empty
        _CashierEmployeeID = 0
        _TipAmount = 0
        _HotelIsCheckedOut = False
        _HotelRoomNumber = String.Empty
        _HotelRegistrationNumber = String.Empty
        _HotelGroupCode = String.Empty
        _HotelID = 0
        _DeliveryDateTime = Date.MinValue
        _DeliveryByEmployeeID = 0
        _DeliveryByEmployeeFullName = String.Empty
        _DeliveryLocationID = 0
        _DeliveryLocationDesc = String.Empty

        _GarageExitDateTime = Date.MinValue
        _GarageExit_EmployeeID = 0
        _GarageExitLocationID = 0
        _ExpiredDate = Date.MinValue
        _Notes = String.Empty
        ' Unlike the constructor, Clear leaves Discounts and Services as Nothing rather than empty
        ' lists.
        _Discounts = Nothing
        _Services = Nothing
        _FreeDays = 0
        _PaidDays = 0
        ' Each payment-transaction list gets a new empty instance, so a list reference held from
        ' before the call stays separate from the cleared ticket.
        _CashTransactions = New List(Of CashTransaction)
        _CreditCardTransactions = New List(Of CreditCardTransaction)
        _PlayerCardTransactions = New List(Of PlayerCardTransaction)
        _MobilePaymentTransactions = New List(Of MobilePaymentTransaction)
        _EftposTransactions = New List(Of EftposTransaction)
        _PostingTransactions = New List(Of Posting)
        _CompTransactions = New List(Of CompTransaction)
        _ParkingCustom = New ParkingCustom
        _KeyDropDateTime = Date.MinValue
        _FlightNumber = String.Empty
        _AirlineCode = String.Empty
        _AirportCode = String.Empty
        _Damages = New List(Of ParkingDamage)
        _GreeterEmployeeID = 0
        _GreeterEmployeeNumber = String.Empty
        _GreeterEmployeeFullName = String.Empty
        _IncrementDriverVisitCount = False
        _BlockedBy = String.Empty
        _BlockedByTicketList = String.Empty
        _ParkedByEmployeeName = String.Empty
        _RetrievalByEmployeeName = String.Empty
        _DeliveryByEmployeeName = String.Empty
        _Sync = 0
        _ParkingSyncID = 0
    End Sub
    ''' <summary>
    ''' Sets every collection property, including Taxes, to an empty list and sets ParkingCustom to
    ''' a new object, so a fresh ticket can be iterated without null checks. It also resets text
    ''' fields to empty strings, numbers to 0 and dates to Date.MinValue, which the time getters
    ''' show as empty text.
    ''' </summary>
    Public Sub New()
        _Discounts = New List(Of TicketDiscountInformation)
        _Services = New List(Of TicketServiceInformation)
        _Taxes = New List(Of TicketTaxesInformation)
        _CreditCardTransactions = New List(Of CreditCardTransaction)
        _MobilePaymentTransactions = New List(Of MobilePaymentTransaction)
        _ParkingCustom = New ParkingCustom
        _Damages = New List(Of ParkingDamage)
        _IncrementDriverVisitCount = False
        _ParkingTransID = 0
        _TicketNumber = String.Empty
        _GuestTypeID = 0
        _GuestTypeDesc = String.Empty
        _SystemGuestTypeID = 0
        _SystemGuestTypeDesc = String.Empty
        _ReservationID = 0
        _ReservationNumber = String.Empty
        _ReservationDate = Date.MinValue
        _VehicleID = 0
        _VehicleDamage = String.Empty
        _VehicleNote = String.Empty
        _MakeID = 0
        _MakeDesc = String.Empty
        _ModelID = 0
        _ModelDesc = String.Empty
        _ColorID = 0
        _ColorDesc = String.Empty
        _License = String.Empty
        _LicenseStateAbbrev = String.Empty
        _LicenseNormalized = String.Empty
        _VIN = String.Empty
        _IsRental = False
        _VehicleMileage = String.Empty
        _DriverID = 0
        _GuestName = String.Empty
        _DriverNote = String.Empty
        _FrequentFlyer = String.Empty
        _FrequentFlyerAirline = String.Empty
        _PlayerCard = String.Empty
        _PlayerCardLevel = String.Empty
        _PostingGuestName = String.Empty
        _LicenseNumber = String.Empty
        _PassportNumber = String.Empty
        _CreditCard = String.Empty
        ' This is the only place that sets the security requirement ID to -1 rather than 0; none
        ' of the reset methods change it afterward.
        _SecurityRequirementID = -1
        _SecurityRequirementType = String.Empty
        _SecurityRequirementValue = String.Empty
        _Phone = String.Empty
        _FFFirstName = String.Empty
        _FFLastName = String.Empty
        _WillCallName = String.Empty
        _TicketPlayerCard = String.Empty
        _ArrivalDateTime = Date.MinValue
        _ArrivalLocationID = 0
        _ArrivalLocationDesc = String.Empty
        _ParkedDateTime = Date.MinValue
        _ParkedByEmployeeFullName = String.Empty
        _ParkedByEmployeeID = 0
        _AreaID = 0
        _AreaDesc = String.Empty
        _ParkedSpace = String.Empty
        _ReparkDateTime = Date.MinValue
        _ReturnDateTime = Date.MinValue
        _RequestDateTime = Date.MinValue
        _RequestLocationID = 0
        _RequestLocationDesc = String.Empty
        _RequestByEmployeeFullName = String.Empty
        _RequestByEmployeeID = 0
        _RequestTypeID = 0
        _RequestTypeDesc = String.Empty
        _IsCallInRequest = False
        _RetrievalDateTime = Date.MinValue
        _RetrievalLocationID = 0
        _RetrievalLocationDesc = String.Empty
        _RetrievalByEmployeeID = 0
        _RetrievalByEmployeeNumber = String.Empty
        _RetrievalByEmployeeFullName = String.Empty
        _RateID = 0
        _RateDesc = String.Empty
        _RateOverrideUserID = 0
        _RateOverrideReason = CStr(0)
        _PartyID = 0
        _PartyDesc = CStr(0)
        _TotalServiceCount = 0
        _TotalServiceAmount = 0
        _TotalDiscountCount = 0
        _TotalDiscountAmount = 0
        _HostedPartyAmount = 0
        _PlayerCardAmount = 0
        _ParkingFee = 0
        _TaxAmount = 0
        _TotalFee = 0
        _TotalBilled = 0
        _IsPaid = False
        _CashierFullName = String.Empty
        _CashierEmployeeID = 0
        _TipAmount = 0
        _HotelIsCheckedOut = False
        _HotelRoomNumber = String.Empty
        _HotelRegistrationNumber = String.Empty
        _HotelGroupCode = String.Empty
        _HotelID = 0
        _DeliveryDateTime = Date.MinValue
        _DeliveryByEmployeeID = 0
        _DeliveryByEmployeeFullName = String.Empty
        _DeliveryLocationID = 0
        _DeliveryLocationDesc = String.Empty
        _GarageExitDateTime = Date.MinValue
        _GarageExit_EmployeeID = 0
        _GarageExitLocationID = 0
        _ExpiredDate = Date.MinValue
        _Notes = String.Empty
        _FreeDays = 0
        _PaidDays = 0
        _CashTransactions = New List(Of CashTransaction)
        _CreditCardTransactions = New List(Of CreditCardTransaction)
        _PlayerCardTransactions = New List(Of PlayerCardTransaction)
        _MobilePaymentTransactions = New List(Of MobilePaymentTransaction)
        _EftposTransactions = New List(Of EftposTransaction)
        _PostingTransactions = New List(Of Posting)
        _CompTransactions = New List(Of CompTransaction)
        _ParkingCustom = New ParkingCustom
        _KeyDropDateTime = Date.MinValue
        _FlightNumber = String.Empty
        _AirlineCode = String.Empty
        _AirportCode = String.Empty
        _Damages = New List(Of ParkingDamage)
        _GreeterEmployeeID = 0
        _GreeterEmployeeNumber = String.Empty
        _GreeterEmployeeFullName = String.Empty
        _BlockedBy = String.Empty
        _Email = String.Empty
        _BlockedByTicketList = String.Empty
        _ParkedByEmployeeName = String.Empty
        _RetrievalByEmployeeName = String.Empty
        _DeliveryByEmployeeName = String.Empty
        _ParkingSyncID = 0
    End Sub
    ''' <summary>
    ''' Prepares the same object for a new parking visit. It keeps guest, vehicle, reservation,
    ''' rate, hotel room, notes, Services and Taxes, and resets arrival, parking, request,
    ''' retrieval, delivery, payment and transaction state. IsNewTicket is set back to True.
    ''' </summary>
    Public Sub Reuse(Optional ByVal TicketNumber As String = "")
        ' An empty or omitted argument keeps the current ticket number. For example, Reuse()
        ' leaves the number unchanged, while Reuse("X") replaces it with "X".
        If (TicketNumber <> "") Then
            _TicketNumber = TicketNumber
        End If
        _ArrivalDateTime = Date.MinValue
        _ArrivalLocationID = 0
        _ArrivalLocationDesc = String.Empty
        ' The employee ID is written as the text "0" because its backing field is a string; the
        ' ArrivalByEmployeeID getter then returns 0.
        _ArrivalByEmployeeID = CStr(0)
        _ArrivalByEmployeeFullName = String.Empty
        _ParkedDateTime = Date.MinValue
        _ParkedByEmployeeFullName = String.Empty
        _ParkedByEmployeeID = 0
        _AreaID = 0
        _AreaDesc = String.Empty
        _ParkedSpace = String.Empty
        _ReparkDateTime = Date.MinValue
        _RequestDateTime = Date.MinValue
        _RequestLocationID = 0
        _RequestLocationDesc = String.Empty
        _RequestByEmployeeFullName = String.Empty
        _RequestByEmployeeID = 0
        _RequestTypeID = 0
        _RequestTypeDesc = String.Empty
        _IsCallInRequest = False
        _RetrievalDateTime = Date.MinValue
        _RetrievalLocationID = 0
        _RetrievalLocationDesc = String.Empty
        _RetrievalByEmployeeID = 0
        _RetrievalByEmployeeNumber = String.Empty
        _RetrievalByEmployeeFullName = String.Empty
        _RateOverrideUserID = 0
        _RateOverrideReason = CStr(0)
        _TotalServiceCount = 0
        _TotalServiceAmount = 0
        _TotalDiscountCount = 0
        _TotalDiscountAmount = 0
        _HostedPartyAmount = 0
        _PlayerCardAmount = 0
        _ParkingFee = 0
        _TaxAmount = 0
        _TotalFee = 0
        _TotalBilled = 0
        _IsPaid = False
        _CashierFullName = String.Empty
        _CashierEmployeeID = 0
        _TipAmount = 0
        _HotelIsCheckedOut = False
        _HotelID = 0
        _DeliveryDateTime = Date.MinValue
        _DeliveryByEmployeeID = 0
        _DeliveryByEmployeeFullName = String.Empty
        _DeliveryLocationID = 0
        _DeliveryLocationDesc = String.Empty
        _GarageExitDateTime = Date.MinValue
        _GarageExit_EmployeeID = 0
        _GarageExitLocationID = 0
        _ExpiredDate = Date.MinValue
        ' Only Discounts is set to Nothing here, and Services keeps its current list; Clear and
        ' ReuseKeepInfo set both to Nothing.
        _Discounts = Nothing
        _FreeDays = 0
        _PaidDays = 0
        _CashTransactions = New List(Of CashTransaction)
        _CreditCardTransactions = New List(Of CreditCardTransaction)
        _PlayerCardTransactions = New List(Of PlayerCardTransaction)
        _MobilePaymentTransactions = New List(Of MobilePaymentTransaction)
        _EftposTransactions = New List(Of EftposTransaction)
        _PostingTransactions = New List(Of Posting)
        _CompTransactions = New List(Of CompTransaction)
        ' The flag set in the constructor is set back to True here, so the recycled object is
        ' treated as a new ticket again.
        _IsNewTicket = True
        _KeyDropDateTime = Date.MinValue
        _FlightNumber = String.Empty
        _AirlineCode = String.Empty
        _AirportCode = String.Empty
        _Damages = New List(Of ParkingDamage)
        _ParkedByEmployeeName = String.Empty
        _RetrievalByEmployeeName = String.Empty
        _DeliveryByEmployeeName = String.Empty
        _ParkingSyncID = 0
    End Sub
    ''' <summary>
    ''' This is a narrower reset than Reuse. It keeps the ticket number, arrival location, area,
    ''' parked space, repark time, retrieval time, retrieval employee ID, hotel data and flight
    ''' details, and clears the request, payment, delivery and transaction state. It is the only
    ''' reset that zeroes AmountTendered, and it sets both Discounts and Services to Nothing.
    ''' </summary>
    Public Sub ReuseKeepInfo()
        _ArrivalDateTime = Date.MinValue
        _ParkedDateTime = Date.MinValue
        _ParkedByEmployeeFullName = String.Empty
        _ParkedByEmployeeID = 0
        _RequestDateTime = Date.MinValue
        _RequestLocationID = 0
        _RequestLocationDesc = String.Empty
        _RequestByEmployeeFullName = String.Empty
        _RequestByEmployeeID = 0
        _RequestTypeID = 0
        _RequestTypeDesc = String.Empty
        _IsCallInRequest = False
        ' The retrieval location and the retrieval employee's number and name are cleared, but the
        ' retrieval date and the retrieval employee ID are kept, so RetrievalTime can still show
        ' the previous value.
        _RetrievalLocationID = 0
        _RetrievalLocationDesc = String.Empty
        _RetrievalByEmployeeNumber = String.Empty
        _RetrievalByEmployeeFullName = String.Empty
        _RateOverrideUserID = 0
        _RateOverrideReason = CStr(0)
        _TotalServiceCount = 0
        _TotalServiceAmount = 0
        _TotalDiscountCount = 0
        _TotalDiscountAmount = 0
        _HostedPartyAmount = 0
        _PlayerCardAmount = 0
        _ParkingFee = 0
        _TaxAmount = 0
        _TotalFee = 0
        _TotalBilled = 0
        _IsPaid = False
        _CashierFullName = String.Empty
        _CashierEmployeeID = 0
        _TipAmount = 0
        _HotelIsCheckedOut = False
        _DeliveryDateTime = Date.MinValue
        _DeliveryByEmployeeID = 0
        _DeliveryByEmployeeFullName = String.Empty
        _DeliveryLocationID = 0
        _DeliveryLocationDesc = String.Empty
        _GarageExitDateTime = Date.MinValue
        _GarageExit_EmployeeID = 0
        _GarageExitLocationID = 0
        _ExpiredDate = Date.MinValue
        ' Both lists become Nothing rather than empty lists, so callers must check for Nothing
        ' before adding discounts or services after this reset.
        _Discounts = Nothing
        _Services = Nothing
        _FreeDays = 0
        _PaidDays = 0
        _CashTransactions = New List(Of CashTransaction)
        _CreditCardTransactions = New List(Of CreditCardTransaction)
        _PlayerCardTransactions = New List(Of PlayerCardTransaction)
        _MobilePaymentTransactions = New List(Of MobilePaymentTransaction)
        _EftposTransactions = New List(Of EftposTransaction)
        _PostingTransactions = New List(Of Posting)
        _CompTransactions = New List(Of CompTransaction)
        _IsNewTicket = True
        _KeyDropDateTime = Date.MinValue
        ' This is the only method in the class that resets the tendered amount; Clear, Reuse and
        ' the constructor leave it at its current or default value.
        _AmountTendered = 0
        _Damages = New List(Of ParkingDamage)
    End Sub
    ''' <summary>
    ''' This flag is set to False in the constructor and in Clear; neither Reuse method changes it.
    ''' </summary>
    Public Property IncrementDriverVisitCount As Boolean
    Public Property AmountTendered As Decimal
    Private _ChangeDue As Decimal
    ''' <summary>
    ''' These transaction lists have no declared backing field, so the reset methods write to the
    ''' ones VB generates, using the underscore-prefixed names.
    ''' </summary>
    Public Property CashTransactions As List(Of CashTransaction)
    Public Property PlayerCardTransactions As List(Of PlayerCardTransaction)
    Public Property PostingTransactions As List(Of Posting)
    Public Property EftposTransactions As List(Of EftposTransaction)
    Public Property CompTransactions As List(Of CompTransaction)
End Class
End Namespace

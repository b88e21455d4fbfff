' Serializable record of a reservation: customer, vehicle, prepayment, card, flight, company, and
' master and local ID fields. Strings start at String.Empty and numbers at 0, so a new instance
' holds no Nothing strings. CustomerFullName is the only computed member. Each instance creates
' its own fee object at construction.
Namespace CVPS_Objects
<Serializable()> Public Class Reservation

    Public Property ReservationID() As Long
    Public Property ReservationNumber() As String = String.Empty
    ''' <summary>
    ''' Date fields set to Nothing start at Date.MinValue, which is VB's Nothing for Date, not a
    ''' null value.
    ''' </summary>
    Public Property ReservationDate() As Date = Nothing
    Public Property BookedDateTime() As Date = Nothing

    Public Property CustomerFirstName() As String = String.Empty
    Public Property CustomerLastName() As String = String.Empty
    ''' <summary>
    ''' With a last name, gives "Last, First (Number)", so "Lee", "Ann" and "R1" give "Lee, Ann
    ''' (R1)". With a null or empty last name it returns only the first name, without the
    ''' reservation number.
    ''' </summary>
    Public ReadOnly Property CustomerFullName() As String
        Get
            If Not String.IsNullOrEmpty(CustomerLastName) Then
                Return String.Format("{0}, {1} ({2})", CustomerLastName, CustomerFirstName, ReservationNumber)

            Else
                Return CustomerFirstName

            End If

        End Get
    End Property
    Public Property CustomerTitle() As String = String.Empty
    Public Property License() As String = String.Empty
    Public Property LicenseStateAbbrev() As String = String.Empty
    Public Property MakeID() As Integer = 0
    Public Property ModelID() As Integer = 0
    Public Property ColorID() As Integer = 0

    Public Property ReturnDate() As Date = Nothing
    Public Property IsPrePaid() As Boolean = False
    ''' <summary>
    ''' The Double literal 0.0 is converted to a Decimal zero.
    ''' </summary>
    Public Property PrePaidAmount() As Decimal = 0.0
    Public Property CCNumber() As String = String.Empty
    Public Property CCExpDate() As String = String.Empty
    Public Property CustomerEmailAddress() As String = String.Empty
    Public Property Airline() As String = String.Empty
    Public Property FlightNumber() As String = String.Empty
    Public Property CompanyID() As Long = 0
    Public Property ArrivalDateTime() As Date = Nothing

    'This is the CCToken
    Public Property CCToken() As String = String.Empty
    Public Property CompanyName() As String = String.Empty

    Public Property FrequentFlyerNumber() As String = String.Empty
    Public Property FrequentFlyerFirstName() As String = String.Empty
    Public Property FrequentFlyerLastName() As String = String.Empty
    Public Property SpecialRateID() As Integer = 0
    Public Property LotID() As String = String.Empty

    Public Property MasterReservationID() As Long = 0
    Public Property MasterCompanyID() As Long = 0
    Public Property MasterDriverID() As Long = 0
    Public Property MasterVehicleID() As Long = 0
    Public Property DriverID() As Long = 0
    Public Property VehicleID() As Long = 0

    Public Property BarCode() As String = String.Empty
    Public Property Status() As String = String.Empty

    Public Property CreatedBy() As String = String.Empty

    ''' <summary>
    ''' Each reservation gets its own new fee object, so this property is not Nothing after
    ''' construction unless a caller reassigns it.
    ''' </summary>
    Public Property ParkonectFee() As ParkonectFee = New ZenlaFen.CVPS_Objects.ParkonectFee
    Public Property ParkingTransID As Long = 0
    ''' <summary>
    ''' These two have no initializer, so they start at 0 and False.
    ''' </summary>
    Public Property ReservationTypeID() As Integer
    Public Property IsMultiUse() As Boolean
    Public Property AirlineDeparture() As String = String.Empty
    Public Property FlightNumberDeparture() As String = String.Empty

End Class

End Namespace

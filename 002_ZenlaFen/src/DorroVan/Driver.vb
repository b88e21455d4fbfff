' Serializable record of a driver: name, contact, payment, loyalty, licence and security fields,
' plus the driver's vehicles. Text fields start at String.Empty, so a new instance holds no
' Nothing strings. Many IDs and counts start at -1, and a few start at 0. FullName is built from
' the name fields. Active is a second name for the IsActive value.
Namespace CVPS_Objects
<Serializable()> Public Class Driver
    Public Property DriverID() As Long = -1
    Public Property FirstName() As String = String.Empty
    Public Property LastName() As String = String.Empty
    ''' <summary>
    ''' Joins the first and last name with one space, so "Ann" and "Lee" give "Ann Lee". An empty
    ''' last name leaves a trailing space, as in "Ann ".
    ''' </summary>
    Public ReadOnly Property FullName
        Get
            Return String.Format("{0} {1}", FirstName, LastName)
        End Get
    End Property
    Public Property VehicleID() As Long = -1
    Public Property VisitCount() As Integer = -1
    ''' <summary>
    ''' Nothing on a Date is Date.MinValue, so this field, FPP_SignUp_DateTime and ValidThroughDate
    ''' start at that value and are never null.
    ''' </summary>
    Public Property LastVisitDateTime() As Date = Nothing
    Public Property CreditCard() As String = String.Empty
    Public Property CCExpiration() As String = String.Empty
    Public Property CCName() As String = String.Empty
    Public Property Address1() As String = String.Empty
    Public Property Address2() As String = String.Empty
    Public Property City() As String = String.Empty
    Public Property StateAbbrev() As String = String.Empty
    Public Property ZipCode() As String = String.Empty
    Public Property Phone() As String = String.Empty
    Public Property Company() As String = String.Empty
    Public Property Email() As String = String.Empty
    Public Property FrequentFlyer() As String = String.Empty
    Public Property FrequentFlyerAirline() As String = String.Empty
    Public Property PlayerCard() As String = String.Empty
    Public Property PlayerCardLevel() As String = String.Empty
    Public Property AutoPayment() As Boolean = False
    Public Property DefaultGuestTypeID() As Integer = -1
    Public Property DefaultDiscountID() As Integer = -1
    Public Property DefaultRateID() As Integer = -1
    Public Property Notes() As String = String.Empty
    Public Property VIP() As Boolean = False
    Public Property VIPNumber() As String = String.Empty
    Public Property License() As String = String.Empty
    Public Property IsRental() As Boolean = False
    ''' <summary>
    ''' Has no initializer, so a new driver starts inactive (False); Active below reads and writes
    ''' this same value.
    ''' </summary>
    Public Property IsActive() As Boolean
    Public Property LicenseStateAbbrev() As String = String.Empty
    Public Property LicenseNumber() As String = String.Empty
    Public Property PassportNumber() As String = String.Empty
    Public Property SecurityRequirementID() As Long = -1
    Public Property SecurityRequirementType() As String = String.Empty
    Public Property SecurityRequirementValue() As String = String.Empty
    Public Property CreditCardTypeID() As Integer = 0
    Public Property FFFirstName() As String = String.Empty
    Public Property FFLastName() As String = String.Empty
    ''' <summary>
    ''' Unlike DriverID and VehicleID, this ID defaults to 0, as do CreditCardTypeID and
    ''' DriverSyncID. Checks for an unset value therefore differ from field to field.
    ''' </summary>
    Public Property MasterDriverID() As Long = 0
    Public Property FPP_SignUp_DateTime() As DateTime = Nothing
    Public Property FPP_Status() As Short = -1
    Public Property FPP_PointBalance() As Integer = 0
    ''' <summary>
    ''' Starts as an empty list, so callers can add vehicles without first checking for Nothing.
    ''' </summary>
    Public Property Vehicles() As List(Of Vehicle) = New List(Of Vehicle)
    Public Property ValidThroughDate() As DateTime = Nothing
    ''' <summary>
    ''' Works as an alias of IsActive: it reads and writes _IsActive, the backing field VB creates
    ''' for the IsActive auto-property, so setting either property changes both.
    ''' </summary>
    Public Property Active() As Boolean
        Get
            Return _IsActive
        End Get
        Set(value As Boolean)
            _IsActive = value
        End Set
    End Property
    Public Property ServiceNotes() As String = String.Empty
    Public Property TicketLess() As String = String.Empty
    Public Property DriverSyncID() As Long = 0
End Class
End Namespace

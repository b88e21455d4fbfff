' Holds one driver's full profile as a serializable record. It covers name and contact details,
' payment card data, loyalty and frequent-flyer numbers, the default guest type, discount and
' rate, VIP and licence data, a security requirement, and the driver's list of vehicles. The
' constructor sets nearly every field to a known starting value: -1 for most IDs and counts, empty
' strings for text and the DateTime default for dates. A fresh object can therefore be told apart
' from one loaded with real data. All properties are plain field access except FullName, which
' joins the two name parts on each read.
Namespace CVPS_Objects
<Serializable()> Public Class CentralDriver


#Region " Class Member Declarations "
    ''' <summary>
    ''' Set to -1 after construction, so -1 marks a driver that has not yet been given an ID.
    ''' </summary>
    Private _DriverID As Long
    ''' <summary>
    ''' The name parts start as String.Empty, not Nothing, so FullName never has to handle Nothing
    ''' unless a caller sets it.
    ''' </summary>
    Private _FirstName As String
    Private _LastName As String
    ''' <summary>
    ''' A single VehicleID is kept next to the Vehicles list. The class does not check that this ID
    ''' belongs to a vehicle in the list.
    ''' </summary>
    Private _VehicleID As Long
    ''' <summary>
    ''' Starts at -1 rather than 0, so code reading it can tell an unset count (-1) from a real
    ''' count of zero.
    ''' </summary>
    Private _VisitCount As Integer
    Private _LastVisitDateTime As DateTime
    ''' <summary>
    ''' The card number, expiry and name on card are plain strings with no format check.
    ''' CCExpiration in particular is text, not a date.
    ''' </summary>
    Private _CreditCard As String
    Private _CCExpiration As String
    Private _CCName As String
    ''' <summary>
    ''' Address and contact fields start as String.Empty and accept any text. StateAbbrev is not
    ''' checked for length or content.
    ''' </summary>
    Private _Address1 As String
    Private _Address2 As String
    Private _City As String
    Private _StateAbbrev As String
    Private _ZipCode As String
    Private _Phone As String
    Private _Company As String
    Private _Email As String
    ''' <summary>
    ''' The frequent-flyer number and airline are separate strings. FFFirstName and FFLastName below
    ''' hold a name for that account independently of FirstName and LastName.
    ''' </summary>
    Private _FrequentFlyer As String
    Private _FrequentFlyerAirline As String
    Private _PlayerCard As String
    Private _PlayerCardLevel As String
    Private _AutoPayment As Boolean
    ''' <summary>
    ''' The default guest type, discount and rate IDs start at -1. RateDesc is separate text kept
    ''' alongside DefaultRateID and is not looked up from it.
    ''' </summary>
    Private _DefaultGuestTypeID As Integer
    Private _DefaultDiscountID As Integer
    Private _DefaultRateID As Integer
    Private _RateDesc As String
    Private _Notes As String
    ''' <summary>
    ''' The VIP flag and VIPNumber are set independently, so a number can be present while VIP is
    ''' False, or the reverse.
    ''' </summary>
    Private _VIP As Boolean
    Private _VIPNumber As String
    Private _IsActive As Boolean
    Private _License As String
    ''' <summary>
    ''' License, LicenseStateAbbrev and LicenseNumber are three separate strings. No property
    ''' derives one from another.
    ''' </summary>
    Private _IsRental As Boolean
    Private _LicenseStateAbbrev As String
    Private _LicenseNumber As String
    Private _PassportNumber As String
    ''' <summary>
    ''' Long here, while SecurityRequirementType.SecurityRequirementID is Integer. A value copied
    ''' from that class widens without loss, but copying back can overflow once the value is above
    ''' Integer.MaxValue (2147483647).
    ''' </summary>
    Private _SecurityRequirementID As Long
    Private _SecurityRequirementType As String
    Private _SecurityRequirementValue As String
    ''' <summary>
    ''' _CreditCardTypeID and _MasterDriverID start at 0, not -1 like the other IDs, so a check for
    ''' -1 will not treat them as unset.
    ''' </summary>
    Private _CreditCardTypeID As Integer
    Private _FFFirstName As String
    Private _FFLastName As String
    Private _MasterDriverID As Long
    ''' <summary>
    ''' The loyalty sign-up time starts at the DateTime default. FPP_Status is a Short that starts
    ''' at -1, and FPP_PointBalance starts at 0.
    ''' </summary>
    Private _FPP_SignUp_DateTime As DateTime
    Private _FPP_Status As Short
    Private _FPP_PointBalance As Integer
    ''' <summary>
    ''' Initialised here and again in the constructor, so Vehicles is an empty list, not Nothing,
    ''' until the setter replaces it.
    ''' </summary>
    Private _Vehicles As New List(Of Vehicle)
    Private _ValidThroughDate As DateTime
    Private _Active As Boolean
    ''' <summary>
    ''' Free-text service notes, separate from Notes. Both start as String.Empty.
    ''' </summary>
    Private _ServiceNotes As String
    Private _TicketLess As String
    ''' <summary>
    ''' Plain flags that start False. Nothing in this class acts on them.
    ''' </summary>
    Private _DoNotUpdate As Boolean
    Private _IsDelete As Boolean


#End Region

#Region " Class Member Initializations "
    ''' <summary>
    ''' Assigns each field except _IsActive, which keeps its default of False.
    ''' </summary>
    Public Sub New()
        _DriverID = -1
        _FirstName = String.Empty
        _LastName = String.Empty
        _VehicleID = -1
        _VisitCount = -1
        ' Assigning Nothing to a DateTime stores DateTime.MinValue, the type's default value, not
        ' a null. The same applies to _FPP_SignUp_DateTime and _ValidThroughDate.
        _LastVisitDateTime = Nothing
        _CreditCard = String.Empty
        _CCExpiration = String.Empty
        _CCName = String.Empty
        _Address1 = String.Empty
        _Address2 = String.Empty
        _City = String.Empty
        _StateAbbrev = String.Empty
        _ZipCode = String.Empty
        _Phone = String.Empty
        _Company = String.Empty
        _Email = String.Empty
        _FrequentFlyer = String.Empty
        _FrequentFlyerAirline = String.Empty
        _PlayerCard = String.Empty
        _PlayerCardLevel = String.Empty
        _AutoPayment = False
        _DefaultGuestTypeID = -1
        _DefaultDiscountID = -1
        _DefaultRateID = -1
        _RateDesc = String.Empty
        _Notes = String.Empty
        _VIP = False
        _VIPNumber = String.Empty
        _License = String.Empty
        _IsRental = False
        _LicenseStateAbbrev = String.Empty
        _LicenseNumber = String.Empty
        _PassportNumber = String.Empty
        _SecurityRequirementID = -1
        _SecurityRequirementType = String.Empty
        _SecurityRequirementValue = String.Empty
        _CreditCardTypeID = 0
        _FFFirstName = String.Empty
        _FFLastName = String.Empty
        _MasterDriverID = 0
        _FPP_SignUp_DateTime = Nothing
        _FPP_Status = -1
        _FPP_PointBalance = 0
        ' Replaces the list created by the field initializer. Either way, the object starts with
        ' an empty list.
        _Vehicles = New List(Of Vehicle)()
        _ValidThroughDate = Nothing
        _Active = False
        _ServiceNotes = String.Empty
        _TicketLess = String.Empty
        _DoNotUpdate = False
        _IsDelete = False
    End Sub
#End Region

#Region " Class Property Declarations "

    Public Property DriverID() As Long
        Get
            Return _DriverID
        End Get
        Set(ByVal value As Long)
            _DriverID = Value
        End Set
    End Property

    Public Property FirstName() As String
        Get
            Return _FirstName
        End Get
        Set(ByVal value As String)
            _FirstName = Value
        End Set
    End Property

    Public Property LastName() As String
        Get
            Return _LastName
        End Get
        Set(ByVal value As String)
            _LastName = Value
        End Set
    End Property

    ''' <summary>
    ''' Declared without an As clause, so its type is Object. String.Format joins the two parts with
    ''' one space: "A" and "B" give "A B". With both parts empty it returns a single space, and a
    ''' Nothing part is written as empty text.
    ''' </summary>
    Public ReadOnly Property FullName()
        Get
            Return String.Format("{0} {1}", _FirstName, _LastName)
        End Get
    End Property

    Public Property VehicleID() As Long
        Get
            Return _VehicleID
        End Get
        Set(ByVal value As Long)
            _VehicleID = Value
        End Set
    End Property

    Public Property VisitCount() As Integer
        Get
            Return _VisitCount
        End Get
        Set(ByVal value As Integer)
            _VisitCount = Value
        End Set
    End Property


    Public Property LastVisitDateTime() As DateTime
        Get
            Return _LastVisitDateTime
        End Get
        Set(ByVal value As DateTime)
            _LastVisitDateTime = Value
        End Set
    End Property

    Public Property CreditCard() As String
        Get
            Return _CreditCard
        End Get
        Set(ByVal value As String)
            _CreditCard = Value
        End Set
    End Property


    Public Property CCExpiration() As String
        Get
            Return _CCExpiration
        End Get
        Set(ByVal value As String)
            _CCExpiration = Value
        End Set
    End Property


    Public Property CCName() As String
        Get
            Return _CCName
        End Get
        Set(ByVal value As String)
            _CCName = Value
        End Set
    End Property


    Public Property Address1() As String
        Get
            Return _Address1
        End Get
        Set(ByVal value As String)
            _Address1 = Value
        End Set
    End Property


    Public Property Address2() As String
        Get
            Return _Address2
        End Get
        Set(ByVal value As String)
            _Address2 = Value
        End Set
    End Property


    Public Property City() As String
        Get
            Return _City
        End Get
        Set(ByVal value As String)
            _City = Value
        End Set
    End Property


    Public Property StateAbbrev() As String
        Get
            Return _StateAbbrev
        End Get
        Set(ByVal value As String)
            _StateAbbrev = Value
        End Set
    End Property


    Public Property ZipCode() As String
        Get
            Return _ZipCode
        End Get
        Set(ByVal value As String)
            _ZipCode = Value
        End Set
    End Property


    Public Property Phone() As String
        Get
            Return _Phone
        End Get
        Set(ByVal value As String)
            _Phone = Value
        End Set
    End Property


    Public Property Company() As String
        Get
            Return _Company
        End Get
        Set(ByVal value As String)
            _Company = Value
        End Set
    End Property


    Public Property Email() As String
        Get
            Return _Email
        End Get
        Set(ByVal value As String)
            _Email = Value
        End Set
    End Property


    Public Property FrequentFlyer() As String
        Get
            Return _FrequentFlyer
        End Get
        Set(ByVal value As String)
            _FrequentFlyer = Value
        End Set
    End Property


    Public Property FrequentFlyerAirline() As String
        Get
            Return _FrequentFlyerAirline
        End Get
        Set(ByVal value As String)
            _FrequentFlyerAirline = Value
        End Set
    End Property


    Public Property PlayerCard() As String
        Get
            Return _PlayerCard
        End Get
        Set(ByVal value As String)
            _PlayerCard = Value
        End Set
    End Property


    Public Property PlayerCardLevel() As String
        Get
            Return _PlayerCardLevel
        End Get
        Set(ByVal value As String)
            _PlayerCardLevel = Value
        End Set
    End Property


    Public Property AutoPayment() As Boolean
        Get
            Return _AutoPayment
        End Get
        Set(ByVal value As Boolean)
            _AutoPayment = Value
        End Set
    End Property


    Public Property DefaultGuestTypeID() As Integer
        Get
            Return _DefaultGuestTypeID
        End Get
        Set(ByVal value As Integer)
            _DefaultGuestTypeID = Value
        End Set
    End Property


    Public Property DefaultDiscountID() As Integer
        Get
            Return _DefaultDiscountID
        End Get
        Set(ByVal value As Integer)
            _DefaultDiscountID = Value
        End Set
    End Property


    Public Property DefaultRateID() As Integer
        Get
            Return _DefaultRateID
        End Get
        Set(ByVal value As Integer)
            _DefaultRateID = Value
        End Set
    End Property

    Public Property RateDesc() As String
        Get
            Return _RateDesc
        End Get
        Set(ByVal value As String)
            _RateDesc = Value
        End Set
    End Property


    Public Property Notes() As String
        Get
            Return _Notes
        End Get
        Set(ByVal value As String)
            _Notes = Value
        End Set
    End Property


    Public Property VIP() As Boolean
        Get
            Return _VIP
        End Get
        Set(ByVal value As Boolean)
            _VIP = Value
        End Set
    End Property


    Public Property VIPNumber() As String
        Get
            Return _VIPNumber
        End Get
        Set(ByVal value As String)
            _VIPNumber = Value
        End Set
    End Property

    Public Property LicenseStateAbbrev() As String
        Get
            Return _LicenseStateAbbrev
        End Get
        Set(ByVal value As String)
            _LicenseStateAbbrev = Value
        End Set
    End Property

    Public Property License() As String
        Get
            Return _License
        End Get
        Set(ByVal value As String)
            _License = Value
        End Set
    End Property

    Public Property IsRental() As Boolean
        Get
            Return _IsRental
        End Get
        Set(ByVal value As Boolean)
            _IsRental = Value
        End Set
    End Property

    Public Property IsActive() As Boolean
        Get
            Return _IsActive
        End Get
        Set(ByVal value As Boolean)
            _IsActive = Value
        End Set
    End Property

    Public Property LicenseNumber() As String
        Get
            Return _LicenseNumber
        End Get
        Set(ByVal value As String)
            _LicenseNumber = Value
        End Set
    End Property


    Public Property PassportNumber() As String
        Get
            Return _PassportNumber
        End Get
        Set(ByVal value As String)
            _PassportNumber = Value
        End Set
    End Property

    Public Property SecurityRequirementID() As Long
        Get
            Return _SecurityRequirementID
        End Get
        Set(ByVal value As Long)
            _SecurityRequirementID = Value
        End Set
    End Property

    Public Property SecurityRequirementType() As String
        Get
            Return _SecurityRequirementType
        End Get
        Set(ByVal value As String)
            _SecurityRequirementType = Value
        End Set
    End Property

    Public Property SecurityRequirementValue() As String
        Get
            Return _SecurityRequirementValue
        End Get
        Set(ByVal value As String)
            _SecurityRequirementValue = Value
        End Set
    End Property

    Public Property CreditCardTypeID() As Integer
        Get
            Return _CreditCardTypeID
        End Get
        Set(ByVal value As Integer)
            _CreditCardTypeID = Value
        End Set
    End Property

    Public Property FFFirstName() As String
        Get
            Return _FFFirstName
        End Get
        Set(ByVal value As String)
            _FFFirstName = Value
        End Set
    End Property

    Public Property FFLastName() As String
        Get
            Return _FFLastName
        End Get
        Set(ByVal value As String)
            _FFLastName = Value
        End Set
    End Property

    Public Property MasterDriverID() As Long
        Get
            Return _MasterDriverID
        End Get
        Set(ByVal value As Long)
            _MasterDriverID = Value
        End Set
    End Property

    Public Property FPP_SignUp_DateTime() As DateTime
        Get
            Return _FPP_SignUp_DateTime
        End Get
        Set(ByVal value As DateTime)
            _FPP_SignUp_DateTime = Value
        End Set
    End Property

    Public Property FPP_Status() As Short
        Get
            Return _FPP_Status
        End Get
        Set(ByVal value As Short)
            _FPP_Status = Value
        End Set
    End Property

    Public Property FPP_PointBalance() As Integer
        Get
            Return _FPP_PointBalance
        End Get
        Set(ByVal value As Integer)
            _FPP_PointBalance = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the live list, so adding to it changes this driver directly.
    ''' </summary>
    Public Property Vehicles() As List(Of Vehicle)
        Get
            Return _Vehicles
        End Get
        Set(ByVal value As List(Of Vehicle))
            _Vehicles = Value
        End Set
    End Property

    Public Property ValidThroughDate() As DateTime
        Get
            Return _ValidThroughDate
        End Get
        Set(ByVal value As DateTime)
            _ValidThroughDate = Value
        End Set
    End Property

    Public Property Active() As Boolean
        Get
            Return _IsActive
        End Get
        Set(ByVal value As Boolean)
            _IsActive = Value
        End Set
    End Property
    Public Property ServiceNotes() As String
        Get
            Return _ServiceNotes
        End Get
        Set(ByVal value As String)
            _ServiceNotes = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds text even though its name reads like a flag. Any value is accepted.
    ''' </summary>
    Public Property TicketLess() As String
        Get
            Return _TicketLess
        End Get
        Set(ByVal value As String)
            _TicketLess = Value
        End Set
    End Property

    Public Property DoNotUpdate() As Boolean
        Get
            Return _DoNotUpdate
        End Get
        Set(ByVal value As Boolean)
            _DoNotUpdate = Value
        End Set
    End Property

    Public Property IsDelete() As Boolean
        Get
            Return _IsDelete
        End Get
        Set(ByVal value As Boolean)
            _IsDelete = Value
        End Set
    End Property

#End Region

End Class
End Namespace

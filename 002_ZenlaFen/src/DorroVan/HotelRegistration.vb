' Holds one hotel guest registration: guest, room and registration numbers, statuses, group code,
' stay dates, bag claim details, hotel, player card and room key. The constructor puts every field
' into a known starting state, and the properties then pass values through unchecked. Unlike most
' classes in this namespace, it carries no Serializable attribute, so .NET runtime serialization
' that requires that attribute will not accept instances of it. Its fields are declared Private
' explicitly rather than with Dim, which has the same effect.
Namespace CVPS_Objects
Public Class HotelRegistration
    Private _RegistrationID As Long
    Private _GuestName As String
    Private _RoomNumber As String
    Private _RegistrationNumber As String
    Private _RoomStatus As String
    ''' <summary>
    ''' OldRoomNumber is a separate string from RoomNumber. Nothing here copies the current room
    ''' into it when RoomNumber changes, so a caller recording a room move must set both.
    ''' </summary>
    Private _OldRoomNumber As String
    Private _GroupCode As String
    Private _ArrivalDate As DateTime
    ''' <summary>
    ''' Nothing checks that DepartureDate falls after ArrivalDate. Both start at DateTime.MinValue,
    ''' so a stay length computed on a fresh object comes out as zero.
    ''' </summary>
    Private _DepartureDate As DateTime
    Private _ClaimCheck As String
    ''' <summary>
    ''' BagsCount is independent of ClaimCheck, so a count of 0 alongside a non-empty claim check is
    ''' accepted.
    ''' </summary>
    Private _BagsCount As Integer
    Private _HotelID As Integer
    Private _PlayerCardNumber As String
    Private _RoomKey As String
    Private _GarageStatus As String
    ''' <summary>
    ''' RoomStatus, GarageStatus and RoomKeyStatus are free-form strings, and no allowed values are
    ''' enforced here.
    ''' </summary>
    Private _RoomKeyStatus As String

    Public Property RegistrationID() As Long
        Get
            Return _RegistrationID
        End Get
        Set(ByVal Value As Long)
            _RegistrationID = Value
        End Set
    End Property

    Public Property GuestName() As String
        Get
            Return _GuestName
        End Get
        Set(ByVal Value As String)
            _GuestName = Value
        End Set
    End Property

    Public Property RoomNumber() As String
        Get
            Return _RoomNumber
        End Get
        Set(ByVal Value As String)
            _RoomNumber = Value
        End Set
    End Property

    Public Property RegistrationNumber() As String
        Get
            Return _RegistrationNumber
        End Get
        Set(ByVal Value As String)
            _RegistrationNumber = Value
        End Set
    End Property

    Public Property RoomStatus() As String
        Get
            Return _RoomStatus
        End Get
        Set(ByVal Value As String)
            _RoomStatus = Value
        End Set
    End Property

    Public Property OldRoomNumber() As String
        Get
            Return _OldRoomNumber
        End Get
        Set(ByVal Value As String)
            _OldRoomNumber = Value
        End Set
    End Property

    Public Property GroupCode() As String
        Get
            Return _GroupCode
        End Get
        Set(ByVal Value As String)
            _GroupCode = Value
        End Set
    End Property

    Public Property ArrivalDate() As DateTime
        Get
            Return _ArrivalDate
        End Get
        Set(ByVal Value As DateTime)
            _ArrivalDate = Value
        End Set
    End Property

    Public Property DepartureDate() As DateTime
        Get
            Return _DepartureDate
        End Get
        Set(ByVal Value As DateTime)
            _DepartureDate = Value
        End Set
    End Property

    Public Property ClaimCheck() As String
        Get
            Return _ClaimCheck
        End Get
        Set(ByVal Value As String)
            _ClaimCheck = Value
        End Set
    End Property

    Public Property BagsCount() As Integer
        Get
            Return _BagsCount
        End Get
        Set(ByVal Value As Integer)
            _BagsCount = Value
        End Set
    End Property

    Public Property HotelID() As Integer
        Get
            Return _HotelID
        End Get
        Set(ByVal Value As Integer)
            _HotelID = Value
        End Set
    End Property

    Public Property PlayerCardNumber() As String
        Get
            Return _PlayerCardNumber
        End Get
        Set(ByVal Value As String)
            _PlayerCardNumber = Value
        End Set
    End Property

    Public Property RoomKey() As String
        Get
            Return _RoomKey
        End Get
        Set(ByVal Value As String)
            _RoomKey = Value
        End Set
    End Property

    Public Property GarageStatus() As String
        Get
            Return _GarageStatus
        End Get
        Set(ByVal Value As String)
            _GarageStatus = Value
        End Set
    End Property

    Public Property RoomKeyStatus() As String
        Get
            Return _RoomKeyStatus
        End Get
        Set(ByVal Value As String)
            _RoomKeyStatus = Value
        End Set
    End Property

    ''' <summary>
    ''' Initialises every field so that no string is Nothing on a new instance. RegistrationID
    ''' starts at Long.MinValue rather than 0, so a caller can test for that value to tell an
    ''' unassigned registration from one whose ID is 0. The dates likewise start at
    ''' DateTime.MinValue.
    ''' </summary>
    Public Sub New()
        _RegistrationID = Long.MinValue
        _GuestName = String.Empty
        _RoomNumber = String.Empty
        _RegistrationNumber = String.Empty
        _RoomStatus = String.Empty
        _OldRoomNumber = String.Empty
        _GroupCode = String.Empty
        _ArrivalDate = DateTime.MinValue
        _DepartureDate = DateTime.MinValue
        _ClaimCheck = String.Empty
        _BagsCount = 0
        _HotelID = 0
        _PlayerCardNumber = String.Empty
        _RoomKey = String.Empty
        _GarageStatus = String.Empty
        _RoomKeyStatus = String.Empty
    End Sub

End Class
End Namespace

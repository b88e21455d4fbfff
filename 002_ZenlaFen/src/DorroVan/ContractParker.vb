' Represents one contract parker's account as a serializable record. The driver and vehicle appear
' both as IDs and as full Driver and Vehicle objects. It also holds a ticket number, a validity
' end date, an active flag, access timing, passback control and the access groups that apply. The
' constructor creates empty Driver, Vehicle and AccessGroups objects, so these properties are not
' Nothing on a new instance, and it sets ID fields to -1. The IDs and the embedded objects are
' stored independently: setting DriverID does not change Driver, and setting Driver does not
' change DriverID.
Namespace CVPS_Objects
<Serializable()> Public Class ContractParker


#Region " Class Member Declarations "

    ''' <summary>
    ''' Not assigned in the constructor, so ContractParkerID is 0, not -1, on a new object.
    ''' </summary>
    Private _ContractParkerID As Long
    Private _DriverID As Long
    Private _VehicleID As Long
    Private _TicketNumber As String
    Private _ValidThroughDate As DateTime
    Private _Active As Boolean
    Private _GarageStatus As String 'Added for Garage functionality ticket number: 29505 on 20200522
    Private _SharedAccountID As Integer 'Added for Garage functionality ticket number: 29505 on 20200522
    Private _Driver As Driver
    Private _Vehicle As Vehicle
    ''' <summary>
    ''' Uses the same key name as AccessTimeZoneRange.AccessTimeZoneID and is -1 until set.
    ''' TimeStart and TimeEnd are plain strings that stay Nothing until set.
    ''' </summary>
    Private _AccessTimeZoneID As Integer
    Private _TimeStart As String
    Private _TimeEnd As String
    Private _IsPassbackControlled As Boolean
    Private _AccessGroups As List(Of AccessGroup)

#End Region

#Region " Class Member Initializations "
    ''' <summary>
    ''' After construction, ValidThroughDate stays DateTime.MinValue, Active stays False, and
    ''' TicketNumber stays Nothing.
    ''' </summary>
    Public Sub New()
        _DriverID = -1
        _VehicleID = -1
        ' New objects rather than Nothing, so code can read Driver and Vehicle members without a
        ' null check. The setters can still put Nothing here.
        _Driver = New Driver()
        _Vehicle = New Vehicle()
        _AccessTimeZoneID = -1
        _GarageStatus = String.Empty
        ' Starts at -1, like the other ID fields that the constructor assigns, until a caller sets
        ' it.
        _SharedAccountID = -1
        _IsPassbackControlled = False
        _AccessGroups = New List(Of AccessGroup)()
    End Sub
#End Region

#Region " Class Property Declarations "

    Public Property ContractParkerID() As Long
        Get
            Return _ContractParkerID
        End Get
        Set(ByVal value As Long)
            _ContractParkerID = Value
        End Set
    End Property

    Public Property DriverID() As Long
        Get
            Return _DriverID
        End Get
        Set(ByVal value As Long)
            _DriverID = Value
        End Set
    End Property


    Public Property VehicleID() As Long
        Get
            Return _VehicleID
        End Get
        Set(ByVal value As Long)
            _VehicleID = Value
        End Set
    End Property


    Public Property TicketNumber() As String
        Get
            Return _TicketNumber
        End Get
        Set(ByVal value As String)
            _TicketNumber = Value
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
            Return _Active
        End Get
        Set(ByVal value As Boolean)
            _Active = Value
        End Set
    End Property


    Public Property Driver() As Driver
        Get
            Return _Driver
        End Get
        Set(ByVal value As Driver)
            _Driver = Value
        End Set
    End Property


    Public Property Vehicle() As Vehicle
        Get
            Return _Vehicle
        End Get
        Set(ByVal value As Vehicle)
            _Vehicle = Value
        End Set
    End Property

    Public Property AccessTimeZoneID() As Integer
        Get
            Return _AccessTimeZoneID
        End Get
        Set(ByVal value As Integer)
            _AccessTimeZoneID = Value
        End Set
    End Property

    Public Property TimeStart() As String
        Get
            Return _TimeStart
        End Get
        Set(ByVal value As String)
            _TimeStart = Value
        End Set
    End Property

    Public Property TimeEnd() As String
        Get
            Return _TimeEnd
        End Get
        Set(ByVal value As String)
            _TimeEnd = Value
        End Set
    End Property

    Public Property GarageStatus() As String
        Get
            Return _GarageStatus
        End Get
        Set(ByVal value As String)
            _GarageStatus = value
        End Set
    End Property
    Public Property SharedAccountID() As Integer
        Get
            Return _SharedAccountID
        End Get
        Set(ByVal value As Integer)
            _SharedAccountID = value
        End Set
    End Property

    Public Property IsPassbackControlled() As Boolean
        Get
            Return _IsPassbackControlled
        End Get
        Set(ByVal value As Boolean)
            _IsPassbackControlled = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the live list created in the constructor, so adding to it changes this parker
    ''' directly.
    ''' </summary>
    Public Property AccessGroups() As List(Of AccessGroup)
        Get
            Return _AccessGroups
        End Get
        Set(ByVal value As List(Of AccessGroup))
            _AccessGroups = Value
        End Set
    End Property
#End Region


End Class
End Namespace

' Represents a vehicle record with licence, VIN, make, model and colour (each as an ID plus a
' description, and each also with a separate New description), visit data, notes, a first and last
' name, and a list of Driver objects. All members are pass-through properties with no validation
' or cross-field logic. Keeping ID and description pairs consistent, or License and
' LicenseNormalized in step, is left to the code that fills the object.
Namespace CVPS_Objects
<Serializable()>
Public Class Vehicle

    ''' <summary>
    ''' The numeric IDs and VisitCount start at -1 rather than 0, while VehicleSyncID and
    ''' ParkingTransID start at 0. Code that checks whether a value was ever assigned must compare
    ''' it against the matching default.
    ''' </summary>
    Private _VehicleID As Long = -1
    Private _License As String = String.Empty
    ''' <summary>
    ''' LicenseNormalized is stored on its own and is not derived from License here, so setting
    ''' License leaves it unchanged.
    ''' </summary>
    Private _LicenseNormalized As String = String.Empty
    Private _LicenseStateAbbrev As String = String.Empty
    Private _VIN As String = String.Empty
    Private _MakeID As Integer = -1
    Private _MakeDesc As String = String.Empty
    Private _ModelID As Integer = -1
    Private _ModelDesc As String = String.Empty
    Private _ColorID As Integer = -1
    ''' <summary>
    ''' ColorHex and LabelColorHex are free strings; no format is checked, and both start empty.
    ''' </summary>
    Private _ColorHex As String = String.Empty
    Private _LabelColorHex As String = String.Empty
    Private _ColorDesc As String = String.Empty
    Private _VisitCount As Integer = -1
    ''' <summary>
    ''' A newly constructed object reads this as Date.MinValue, with a VisitCount of -1, until visit
    ''' data is assigned.
    ''' </summary>
    Private _LastVisitDateTime As Date = Date.MinValue
    Private _Notes As String = String.Empty
    Private _IsRental As Boolean = False
    ''' <summary>
    ''' The three New description fields are separate from MakeDesc, ModelDesc and ColorDesc and
    ''' from their IDs; nothing here copies values between them.
    ''' </summary>
    Private _NewMakeDesc As String = String.Empty
    Private _NewModelDesc As String = String.Empty
    Private _NewColorDesc As String = String.Empty
    Private _FirstName As String = String.Empty
    Private _LastName As String = String.Empty
    ''' <summary>
    ''' DriverID is a single value held alongside the Drivers list and is not kept in step with it.
    ''' </summary>
    Private _DriverID As Long = -1
    ''' <summary>
    ''' Each instance gets its own empty list, so Drivers reads as an empty list rather than
    ''' Nothing, unless the setter is given Nothing.
    ''' </summary>
    Private _Drivers As New List(Of Driver)
    Private _MasterVehicleID As Long = -1
    Private _VehicleDriverID As Long = -1
    Private _VehicleSyncID As Long = 0
    Private _ParkingTransID As Long = 0

    Public Property VehicleID As Long
        Get
            Return _VehicleID
        End Get
        Set(value As Long)
            _VehicleID = value
        End Set
    End Property

    Public Property License As String
        Get
            Return _License
        End Get
        Set(value As String)
            _License = value
        End Set
    End Property

    Public Property LicenseNormalized As String
        Get
            Return _LicenseNormalized
        End Get
        Set(value As String)
            _LicenseNormalized = value
        End Set
    End Property

    Public Property LicenseStateAbbrev As String
        Get
            Return _LicenseStateAbbrev
        End Get
        Set(value As String)
            _LicenseStateAbbrev = value
        End Set
    End Property

    Public Property VIN As String
        Get
            Return _VIN
        End Get
        Set(value As String)
            _VIN = value
        End Set
    End Property

    Public Property MakeID As Integer
        Get
            Return _MakeID
        End Get
        Set(value As Integer)
            _MakeID = value
        End Set
    End Property

    Public Property MakeDesc As String
        Get
            Return _MakeDesc
        End Get
        Set(value As String)
            _MakeDesc = value
        End Set
    End Property

    Public Property ModelID As Integer
        Get
            Return _ModelID
        End Get
        Set(value As Integer)
            _ModelID = value
        End Set
    End Property

    Public Property ModelDesc As String
        Get
            Return _ModelDesc
        End Get
        Set(value As String)
            _ModelDesc = value
        End Set
    End Property

    Public Property ColorID As Integer
        Get
            Return _ColorID
        End Get
        Set(value As Integer)
            _ColorID = value
        End Set
    End Property

    Public Property ColorHex As String
        Get
            Return _ColorHex
        End Get
        Set(value As String)
            _ColorHex = value
        End Set
    End Property

    Public Property LabelColorHex As String
        Get
            Return _LabelColorHex
        End Get
        Set(value As String)
            _LabelColorHex = value
        End Set
    End Property

    Public Property ColorDesc As String
        Get
            Return _ColorDesc
        End Get
        Set(value As String)
            _ColorDesc = value
        End Set
    End Property

    Public Property VisitCount As Integer
        Get
            Return _VisitCount
        End Get
        Set(value As Integer)
            _VisitCount = value
        End Set
    End Property

    Public Property LastVisitDateTime As Date
        Get
            Return _LastVisitDateTime
        End Get
        Set(value As Date)
            _LastVisitDateTime = value
        End Set
    End Property

    Public Property Notes As String
        Get
            Return _Notes
        End Get
        Set(value As String)
            _Notes = value
        End Set
    End Property

    Public Property IsRental As Boolean
        Get
            Return _IsRental
        End Get
        Set(value As Boolean)
            _IsRental = value
        End Set
    End Property

    Public Property NewMakeDesc As String
        Get
            Return _NewMakeDesc
        End Get
        Set(value As String)
            _NewMakeDesc = value
        End Set
    End Property

    Public Property NewModelDesc As String
        Get
            Return _NewModelDesc
        End Get
        Set(value As String)
            _NewModelDesc = value
        End Set
    End Property

    Public Property NewColorDesc As String
        Get
            Return _NewColorDesc
        End Get
        Set(value As String)
            _NewColorDesc = value
        End Set
    End Property

    Public Property FirstName As String
        Get
            Return _FirstName
        End Get
        Set(value As String)
            _FirstName = value
        End Set
    End Property

    Public Property LastName As String
        Get
            Return _LastName
        End Get
        Set(value As String)
            _LastName = value
        End Set
    End Property

    Public Property DriverID As Long
        Get
            Return _DriverID
        End Get
        Set(value As Long)
            _DriverID = value
        End Set
    End Property

    ''' <summary>
    ''' The getter hands out the stored list itself, so adding or removing through it changes this
    ''' vehicle. The setter keeps the caller's list reference instead of copying it, so later
    ''' changes made by the caller show up here too.
    ''' </summary>
    Public Property Drivers As List(Of Driver)
        Get
            Return _Drivers
        End Get
        Set(value As List(Of Driver))
            _Drivers = value
        End Set
    End Property

    ''' <summary>
    ''' MasterVehicleID is independent of VehicleID and, like VehicleDriverID, defaults to -1.
    ''' </summary>
    Public Property MasterVehicleID As Long
        Get
            Return _MasterVehicleID
        End Get
        Set(value As Long)
            _MasterVehicleID = value
        End Set
    End Property

    Public Property VehicleDriverID As Long
        Get
            Return _VehicleDriverID
        End Get
        Set(value As Long)
            _VehicleDriverID = value
        End Set
    End Property

    Public Property VehicleSyncID As Long
        Get
            Return _VehicleSyncID
        End Get
        Set(value As Long)
            _VehicleSyncID = value
        End Set
    End Property

    Public Property ParkingTransID As Long
        Get
            Return _ParkingTransID
        End Get
        Set(value As Long)
            _ParkingTransID = value
        End Set
    End Property

End Class
End Namespace

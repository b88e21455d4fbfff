' Records one entry or exit event at the garage, tying an employee, area, device and parking
' transaction to a movement time, and inherits Base. The fields are private (a class-level Dim is
' Private), and the properties copy values in and out without checks.
Namespace CVPS_Objects
<Serializable()> _
Public Class GarageEntryExit
    Inherits Base

    Dim _GarageEntryExitID As Long
    Dim _EmployeeID As Integer
    ''' <summary>
    ''' Direction starts as "IN", so an instance whose direction was never set reads as an entry.
    ''' The setter accepts any string, so nothing limits it to a fixed set of values.
    ''' </summary>
    Dim _Direction As String = "IN"
    ''' <summary>
    ''' MovementDatetime defaults to Date.MinValue until it is set.
    ''' </summary>
    Dim _MovementDatetime As Date
    Dim _AreaID As Integer
    ''' <summary>
    ''' AreaDesc is stored alongside AreaID with no link between them, and it stays Nothing unless a
    ''' caller fills it.
    ''' </summary>
    Dim _AreaDesc As String
    Dim _DeviceID As Integer
    Dim _ParkingTransID As Long

    Public Property GarageEntryExitID() As Long
        Get
            Return _GarageEntryExitID
        End Get
        Set(ByVal Value As Long)
            _GarageEntryExitID = Value
        End Set
    End Property

    Public Property ParkingTransID() As Long
        Get
            Return _ParkingTransID
        End Get
        Set(ByVal Value As Long)
            _ParkingTransID = Value
        End Set
    End Property

    Public Property Direction() As String
        Get
            Return _Direction
        End Get
        Set(ByVal Value As String)
            _Direction = Value
        End Set
    End Property

    Public Property MovementDatetime() As Date
        Get
            Return _MovementDatetime
        End Get
        Set(ByVal Value As Date)
            _MovementDatetime = Value
        End Set
    End Property

    Public Property EmployeeID() As Integer
        Get
            Return _EmployeeID
        End Get
        Set(ByVal Value As Integer)
            _EmployeeID = Value
        End Set
    End Property

    Public Property AreaID() As Integer
        Get
            Return _AreaID
        End Get
        Set(ByVal Value As Integer)
            _AreaID = Value
        End Set
    End Property

    Public Property AreaDesc() As String
        Get
            Return _AreaDesc
        End Get
        Set(ByVal Value As String)
            _AreaDesc = Value
        End Set
    End Property

    Public Property DeviceID() As Integer
        Get
            Return _DeviceID
        End Get
        Set(ByVal Value As Integer)
            _DeviceID = Value
        End Set
    End Property

End Class
End Namespace

' Carries the details of one gate vend (employee, device, reason, type, parking transaction,
' contract parker, customer name and credentials) plus whether the gate is open, and inherits
' Base. It only stores and returns values and holds no logic.
Namespace CVPS_Objects
<Serializable()> _
Public Class GateVend
    Inherits Base
    Dim _EmployeeID As Integer
    Dim _DeviceID As Integer
    Dim _ReasonID As Integer
    Dim _TypeID As Integer
    Dim _ParkingTransID As Long
    ''' <summary>
    ''' IsGateOpen starts False, as Boolean fields do, so a new object reports the gate as closed
    ''' until it is set.
    ''' </summary>
    Dim _IsGateOpen As Boolean
    Dim _ContractParkerID As Long
    Dim _CustomerName As String
    ''' <summary>
    ''' CustomerName and Credentials stay Nothing until they are assigned.
    ''' </summary>
    Dim _Credentials As String
    ''' <summary>
    ''' The first five properties use a bare Set, whose implicit parameter is named Value. This
    ''' behaves the same as the explicit ByVal value form used in the later properties.
    ''' </summary>
    Public Property EmployeeID() As Integer
        Get
            Return _EmployeeID
        End Get
        Set
            _EmployeeID = Value
        End Set
    End Property
    Public Property DeviceID() As Integer
        Get
            Return _DeviceID
        End Get
        Set
            _DeviceID = Value
        End Set
    End Property
    Public Property ReasonID() As Integer
        Get
            Return _ReasonID
        End Get
        Set
            _ReasonID = Value
        End Set
    End Property
    Public Property TypeID() As Integer
        Get
            Return _TypeID
        End Get
        Set
            _TypeID = Value
        End Set
    End Property
    Public Property ParkingTransID() As Long
        Get
            Return _ParkingTransID
        End Get
        Set
            _ParkingTransID = Value
        End Set
    End Property

    Public Property IsGateOpen() As Boolean
        Get
            Return _IsGateOpen
        End Get
        Set(ByVal value As Boolean)
            _IsGateOpen = value
        End Set
    End Property
    Public Property ContractParkerID() As Long
        Get
            Return _ContractParkerID
        End Get
        Set(ByVal value As Long)
            _ContractParkerID = value
        End Set
    End Property
    Public Property CustomerName() As String
        Get
            Return _CustomerName
        End Get
        Set(ByVal value As String)
            _CustomerName = value
        End Set
    End Property
    Public Property Credentials() As String
        Get
            Return _Credentials
        End Get
        Set(ByVal value As String)
            _Credentials = value
        End Set
    End Property

End Class
End Namespace

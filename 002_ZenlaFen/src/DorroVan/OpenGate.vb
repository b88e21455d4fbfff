' Records one gate-open event as six fields with no defaults or logic: integer identifiers, a port
' number, a timestamp and an open flag. The class is marked Serializable, and unset fields read as
' 0, False and DateTime.MinValue.
Namespace CVPS_Objects
    <Serializable()> _
    Public Class OpenGate
        Private _OpenGateID As Integer
        Private _DeviceID As Integer
        ''' <summary>
        ''' A plain Integer; nothing here checks that it names an existing port or that it is
        ''' positive.
        ''' </summary>
        Private _COMPort As Integer
        ''' <summary>
        ''' A DateTime records only its Kind and no offset, so whether this holds local or UTC time
        ''' depends on what the setter passes.
        ''' </summary>
        Private _OpenGateDateTime As DateTime
        Private _IsGateOpen As Boolean
        Private _EmployeeID As Integer

        Public Property OpenGateID() As Integer
            Get
                Return _OpenGateID
            End Get
            Set(ByVal Value As Integer)
                _OpenGateID = Value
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

        Public Property COMPort() As Integer
            Get
                Return _COMPort
            End Get
            Set(ByVal Value As Integer)
                _COMPort = Value
            End Set
        End Property

        Public Property OpenGateDateTime() As DateTime
            Get
                Return _OpenGateDateTime
            End Get
            Set(ByVal Value As DateTime)
                _OpenGateDateTime = Value
            End Set
        End Property

        Public Property IsGateOpen() As Boolean
            Get
                Return _IsGateOpen
            End Get
            Set(ByVal Value As Boolean)
                _IsGateOpen = Value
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


    End Class
End Namespace

' Records one entry or exit movement keyed by ticket number rather than by employee or device,
' with a property description, and inherits Base. The properties store values without checks.
Namespace CVPS_Objects
<Serializable()> _
Public Class ParcsGarageEntryExit
    Inherits Base

    Dim _GarageEntryExitID As Long
    Dim _TicketNumber As String
    ''' <summary>
    ''' Direction defaults to "IN", as in GarageEntryExit, so an instance whose direction was never
    ''' set reads as an entry.
    ''' </summary>
    Dim _Direction As String = "IN"
    Dim _MovementDatetime As Date
    ''' <summary>
    ''' PropertyDesc starts as an empty string while TicketNumber starts as Nothing, so only the
    ''' ticket number needs a null check on a new object.
    ''' </summary>
    Dim _PropertyDesc As String = ""

    Public Property GarageEntryExitID() As Long
        Get
            Return _GarageEntryExitID
        End Get
        Set(ByVal Value As Long)
            _GarageEntryExitID = Value
        End Set
    End Property

    Public Property TicketNumber() As String
        Get
            Return _TicketNumber
        End Get
        Set(ByVal Value As String)
            _TicketNumber = Value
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
    Public Property PropertyDesc() As String
        Get
            Return _PropertyDesc
        End Get
        Set(ByVal Value As String)
            _PropertyDesc = Value
        End Set
    End Property


End Class
End Namespace

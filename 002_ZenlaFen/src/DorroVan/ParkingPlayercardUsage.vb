' Records one use of a player card against a parking transaction and ticket number, with an ID of
' its own. The properties pass values through with no checks.
Namespace CVPS_Objects
<Serializable()> _
Public Class ParkingPlayercardUsage
    Dim _ParkingPlayerCardUsageID As Long
    Dim _PlayerCard As String
    Dim _ParkingTransID As Long
    ''' <summary>
    ''' ArrivalOrRequest is a free-form string, and a single timestamp, ArrivalOrRequestDatetime, is
    ''' shared by both cases. Nothing here checks the string, so what the time means depends on what
    ''' a caller writes there.
    ''' </summary>
    Dim _ArrivalOrRequest As String
    Dim _ArrivalOrRequestDatetime As Date
    ''' <summary>
    ''' TicketNumber and ParkingTransID are both stored, and nothing requires them to refer to the
    ''' same transaction.
    ''' </summary>
    Dim _TicketNumber As String

    Public Property ParkingPlayerCardUsageID() As Long
        Get
            Return _ParkingPlayerCardUsageID
        End Get
        Set(ByVal Value As Long)
            _ParkingPlayerCardUsageID = Value
        End Set
    End Property

    Public Property PlayerCard() As String
        Get
            Return _PlayerCard
        End Get
        Set(ByVal Value As String)
            _PlayerCard = Value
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

    Public Property ArrivalOrRequest() As String
        Get
            Return _ArrivalOrRequest
        End Get
        Set(ByVal Value As String)
            _ArrivalOrRequest = Value
        End Set
    End Property

    Public Property ArrivalOrRequestDatetime() As Date
        Get
            Return _ArrivalOrRequestDatetime
        End Get
        Set(ByVal Value As Date)
            _ArrivalOrRequestDatetime = Value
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
End Class

End Namespace

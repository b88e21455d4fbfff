' Holds the pager details for one parking transaction: ticket number, pager number and the
' request, page and delivery times. It only holds data, and its setters use the implicit Value
' parameter.
Namespace CVPS_Objects
<Serializable()> _
Public Class ParkingPager
    Private _ParkingTransID As Long
    Private _TicketNumber As String
    ''' <summary>
    ''' The three DateTime fields start at DateTime.MinValue, and nothing here puts them in order,
    ''' so a delivery time earlier than the request time is stored unchanged. A caller can test for
    ''' MinValue to see which steps have no time yet.
    ''' </summary>
    Private _RequestDateTime As DateTime
    Private _DeliveryDateTime As DateTime
    Private _PageDateTime As DateTime
    Private _PagerNumber As String

    Public Property ParkingTransID() As Long
        Get
            Return _ParkingTransID
        End Get
        Set
            _ParkingTransID = Value
        End Set
    End Property

    Public Property TicketNumber() As String
        Get
            Return _TicketNumber
        End Get
        Set
            _TicketNumber = Value
        End Set
    End Property

    Public Property RequestDateTime() As DateTime
        Get
            Return _RequestDateTime
        End Get
        Set
            _RequestDateTime = Value
        End Set
    End Property
    Public Property DeliveryDateTime() As DateTime
        Get
            Return _DeliveryDateTime
        End Get
        Set
            _DeliveryDateTime = Value
        End Set
    End Property

    Public Property PageDateTime() As DateTime
        Get
            Return _PageDateTime
        End Get
        Set
            _PageDateTime = Value
        End Set
    End Property

    Public Property PagerNumber() As String
        Get
            Return _PagerNumber
        End Get
        Set
            _PagerNumber = Value
        End Set
    End Property


End Class
End Namespace

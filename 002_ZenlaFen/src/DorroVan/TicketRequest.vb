' Holds a ticket request: a ticket number, an Integer location id and an SMS number string. The
' class has no Serializable attribute, so serializers that require it, such as BinaryFormatter,
' reject it.
Namespace CVPS_Objects
Public Class TicketRequest

    Dim _TicketNumber As String
    Public Property TicketNumber As String
        Get
            Return _TicketNumber
        End Get
        Set(ByVal Value As String)
            _TicketNumber = Value
        End Set
    End Property

    Dim _LocationID As Integer
    Public Property LocationID As Integer
        Get
            Return _LocationID
        End Get
        Set(ByVal Value As Integer)
            _LocationID = Value
        End Set
    End Property

    Dim _SMSNumber As String
    Public Property SMSNumber As String
        Get
            Return _SMSNumber
        End Get
        Set(ByVal Value As String)
            _SMSNumber = Value
        End Set
    End Property

End Class
End Namespace

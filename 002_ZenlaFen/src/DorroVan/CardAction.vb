' Records one card event: the card's string id, the DateTime it happened, a direction string and
' an Integer area id, each kept in a plain stored property. CardNumberID has the same String type
' as Card.CardNumberID, so the two can be matched by value.
Namespace CVPS_Objects
<Serializable()>
Public Class CardAction

    Dim _CardNumberID As String
    Public Property CardNumberID() As String
        Get
            Return _CardNumberID
        End Get
        Set(value As String)
            _CardNumberID = value
        End Set
    End Property

    Dim _ActionDateTime As DateTime
    Public Property ActionDateTime() As DateTime
        Get
            Return _ActionDateTime
        End Get
        Set(ByVal value As DateTime)
            _ActionDateTime = value
        End Set
    End Property

    Dim _Direction As String
    Public Property Direction() As String
        Get
            Return _Direction
        End Get
        Set(ByVal value As String)
            _Direction = value
        End Set
    End Property

    Dim _AreaID As Integer
    Public Property AreaID() As Integer
        Get
            Return _AreaID
        End Get
        Set(value As Integer)
            _AreaID = value
        End Set
    End Property

End Class
End Namespace

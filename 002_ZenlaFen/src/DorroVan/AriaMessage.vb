' Serializable message with an integer ID, two text lines and a lane type string. There is no
' constructor, so the ID starts at 0 and the strings at Nothing.
Namespace CVPS_Objects
<Serializable()> _
Public Class AriaMessage
    Private _MessageID As Integer
    Private _Line1 As String
    Private _Line2 As String
    ''' <summary>
    ''' LaneType is plain text. Nothing here restricts it to a set of values.
    ''' </summary>
    Private _LaneType As String

    Public Property MessageID() As Integer
        Get
            Return Me._MessageID
        End Get
        Set(ByVal value As Integer)
            Me._MessageID = value
        End Set
    End Property

    Public Property Line1() As String
        Get
            Return Me._Line1
        End Get
        Set(ByVal value As String)
            Me._Line1 = value
        End Set
    End Property

    Public Property Line2() As String
        Get
            Return Me._Line2
        End Get
        Set(ByVal value As String)
            Me._Line2 = value
        End Set
    End Property

    Public Property LaneType() As String
        Get
            Return Me._LaneType
        End Get
        Set(ByVal value As String)
            Me._LaneType = value
        End Set
    End Property

End Class
End Namespace

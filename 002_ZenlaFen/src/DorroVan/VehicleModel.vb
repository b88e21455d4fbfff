' Holds one vehicle model: its own ID, the owning make's ID and description, its own description,
' and an oversized-rate ID with that rate's description. All are plain read/write properties in a
' serializable class.
Namespace CVPS_Objects
    <Serializable()> _
Public Class VehicleModel
    Private _ModelID As Integer
    Private _MakeID As Integer
    ''' <summary>
    ''' MakeDesc repeats data tied to MakeID, and nothing keeps the two in step, so setting MakeID
    ''' alone leaves the old description in place.
    ''' </summary>
    Private _MakeDesc As String
    Private _ModelDesc As String
    ''' <summary>
    ''' OversizedRateID starts at 0 like every Integer field here, and OversizedRateDesc is likewise
    ''' not updated when the ID changes.
    ''' </summary>
    Private _OversizedRateID As Integer
    Private _OversizedRateDesc As String

    Public Property ModelID() As Integer
        Get
            Return _ModelID
        End Get
        Set(ByVal Value As Integer)
            _ModelID = Value
        End Set
    End Property

    Public Property MakeID() As Integer
        Get
            Return _MakeID
        End Get
        Set(ByVal Value As Integer)
            _MakeID = Value
        End Set
    End Property

    Public Property MakeDesc() As String
        Get
            Return _MakeDesc
        End Get
        Set(ByVal Value As String)
            _MakeDesc = Value
        End Set
    End Property

    Public Property ModelDesc() As String
        Get
            Return _ModelDesc
        End Get
        Set(ByVal Value As String)
            _ModelDesc = Value
        End Set
    End Property

    Public Property OversizedRateID() As Integer
        Get
            Return _OversizedRateID
        End Get
        Set(ByVal Value As Integer)
            _OversizedRateID = Value
        End Set
    End Property

    Public Property OversizedRateDesc() As String
        Get
            Return _OversizedRateDesc
        End Get
        Set(ByVal Value As String)
            _OversizedRateDesc = Value
        End Set
    End Property

End Class
End Namespace

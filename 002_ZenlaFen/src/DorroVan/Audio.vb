' Serializable record that links one audio value, held as a string, to a parking transaction
' through ParkingTransID. Both IDs are Long and default to 0.
Namespace CVPS_Objects
<Serializable()> Public Class Audio
    Private _AudioID As Long
    Public Property AudioID() As Long
        Get
            Return _AudioID
        End Get
        Set(ByVal value As Long)
            _AudioID = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing until set. No format or length is checked on the string.
    ''' </summary>
    Private _Audio As String
    Public Property Audio() As String
        Get
            Return _Audio
        End Get
        Set(ByVal value As String)
            _Audio = value
        End Set
    End Property

    Private _ParkingTransID As Long
    Public Property ParkingTransID() As Long
        Get
            Return _ParkingTransID
        End Get
        Set(ByVal value As Long)
            _ParkingTransID = value
        End Set
    End Property
End Class
End Namespace

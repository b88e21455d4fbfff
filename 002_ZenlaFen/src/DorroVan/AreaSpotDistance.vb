' Serializable record pairing an area ID and spot number with a distance. It also carries the
' MaxHeight, MaxLength and BlockedBy fields that AreaSpot holds under the same names. There is no
' constructor, so each field starts at its type's default.
Namespace CVPS_Objects
<Serializable()> _
Public Class AreaSpotDistance
    Private _AreaID As Integer
    Private _SpotNumber As String
    ''' <summary>
    ''' Distance is the only Double here, so fractional values such as 12.75 are kept. All other
    ''' numeric fields are Integers.
    ''' </summary>
    Private _Distance As Double
    Private _MaxHeight As Integer
    Private _MaxLength As Integer
    Private _BlockedBy As String

    Public Property AreaID() As Integer
        Get
            Return Me._AreaID
        End Get
        Set(ByVal value As Integer)
            Me._AreaID = value
        End Set
    End Property
    Public Property SpotNumber() As String
        Get
            Return Me._SpotNumber
        End Get
        Set(ByVal value As String)
            Me._SpotNumber = value
        End Set
    End Property
    Public Property Distance() As Double
        Get
            Return Me._Distance
        End Get
        Set(ByVal value As Double)
            Me._Distance = value
        End Set
    End Property
    Public Property MaxHeight() As Integer
        Get
            Return Me._MaxHeight
        End Get
        Set(ByVal value As Integer)
            Me._MaxHeight = value
        End Set
    End Property
    Public Property MaxLength() As Integer
        Get
            Return Me._MaxLength
        End Get
        Set(ByVal value As Integer)
            Me._MaxLength = value
        End Set
    End Property
    Public Property BlockedBy() As String
        Get
            Return Me._BlockedBy
        End Get
        Set(ByVal value As String)
            Me._BlockedBy = value
        End Set
    End Property
End Class
End Namespace

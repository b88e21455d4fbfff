' Describes one vehicle image by ID, name, a ParkingTransID and whether it is the main image, as
' serializable pass-through properties.
Namespace CVPS_Objects
<Serializable()> Public Class VehicleImage

    ''' <summary>
    ''' These fields have no initializers, so the IDs start at 0, IsMain at False and the strings at
    ''' Nothing until set.
    ''' </summary>
    Private _ImageID As Long
    Private _Image As String
    Private _ImageName As String
    Private _ParkingTransID As Long
    Private _IsMain As Boolean

    Public Property ImageID As Long
        Get
            Return _ImageID
        End Get
        Set(value As Long)
            _ImageID = value
        End Set
    End Property

    Public Property ImageName As String
        Get
            Return _ImageName
        End Get
        Set(value As String)
            _ImageName = value
        End Set
    End Property

    Public Property ParkingTransID As Long
        Get
            Return _ParkingTransID
        End Get
        Set(value As Long)
            _ParkingTransID = value
        End Set
    End Property

    Public Property IsMain As Boolean
        Get
            Return _IsMain
        End Get
        Set(value As Boolean)
            _IsMain = value
        End Set
    End Property

End Class
End Namespace

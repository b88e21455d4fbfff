' Groups a parking order number, the time a car was placed in a space and a Decimal parking time,
' with no logic beyond property access.
Namespace CVPS_Objects
<Serializable()>
Public Class Parking
    ''' <summary>
    ''' The unit of ParkingTime is not fixed here. ParkedSpaceDateTime defaults to Date.MinValue and
    ''' is not used to derive ParkingTime.
    ''' </summary>
    Private _ParkingTime As Decimal
    Private _ParkedSpaceDateTime As Date
    Private _ParkingOrder As Long

    Public Property ParkingOrder() As Long
        Get
            Return _ParkingOrder
        End Get
        Set(ByVal Value As Long)
            _ParkingOrder = Value
        End Set
    End Property
    Public Property ParkedSpaceDateTime() As Date
        Get
            Return _ParkedSpaceDateTime
        End Get
        Set(ByVal Value As Date)
            _ParkedSpaceDateTime = Value
        End Set
    End Property
    Public Property ParkingTime() As Decimal
        Get
            Return _ParkingTime
        End Get
        Set(ByVal Value As Decimal)
            _ParkingTime = Value
        End Set
    End Property

End Class
End Namespace

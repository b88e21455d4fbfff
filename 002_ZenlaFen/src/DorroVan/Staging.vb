' Groups a staging order number, the time the car was parked and a Decimal staging time, following
' the same shape as Parking with no logic beyond property access.
Namespace CVPS_Objects
<Serializable()>
Public Class Staging
    ''' <summary>
    ''' StagingTime is not computed from ParkedDateTime here, and ParkedDateTime defaults to
    ''' Date.MinValue until it is set.
    ''' </summary>
    Private _StagingTime As Decimal
    Private _ParkedDateTime As Date
    Private _StagingOrder As Long

    Public Property StagingOrder() As Long
        Get
            Return _StagingOrder
        End Get
        Set(ByVal Value As Long)
            _StagingOrder = Value
        End Set
    End Property
    Public Property ParkedDateTime() As Date
        Get
            Return _ParkedDateTime
        End Get
        Set(ByVal Value As Date)
            _ParkedDateTime = Value
        End Set
    End Property
    Public Property StagingTime() As Decimal
        Get
            Return _StagingTime
        End Get
        Set(ByVal Value As Decimal)
            _StagingTime = Value
        End Set
    End Property

End Class
End Namespace

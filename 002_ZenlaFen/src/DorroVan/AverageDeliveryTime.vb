' Pairs a point in time with an integer average delivery time, as one serializable data point.
Namespace CVPS_Objects
<Serializable()> Public Class AverageDeliveryTime


#Region " Class Member Declarations "

    Private _Time As DateTime
    Private _AverageDeliveryTime As Integer

#End Region

#Region " Class Property Declarations "
    ''' <summary>
    ''' Gives DateTime.MinValue and 0, the same values the fields would hold by default. The second
    ''' constructor fills both fields in one call.
    ''' </summary>
    Public Sub New()
        _Time = DateTime.MinValue
        _AverageDeliveryTime = 0
    End Sub

    Public Sub New(time As DateTime, averageDeliveryTime As Integer)
        _Time = time
        _AverageDeliveryTime = averageDeliveryTime
    End Sub

    Public Property Time() As DateTime
        Get
            Return _Time
        End Get
        Set(ByVal value As DateTime)
            _Time = value
        End Set
    End Property

    Public Property AverageDeliveryTime() As Integer
        Get
            Return _AverageDeliveryTime
        End Get
        Set(ByVal value As Integer)
            _AverageDeliveryTime = value
        End Set
    End Property

#End Region

End Class
End Namespace

' Pairs a point in time with an integer average parking time, as one serializable data point.
Namespace CVPS_Objects
<Serializable()> Public Class AverageParkingTime


#Region " Class Member Declarations "

    Private _Time As DateTime
    Private _AverageParkingTime As Integer

#End Region

#Region " Class Property Declarations "
    ''' <summary>
    ''' Gives DateTime.MinValue and 0, the same values the fields would hold by default. The second
    ''' constructor fills both fields in one call.
    ''' </summary>
    Public Sub New()
        _Time = DateTime.MinValue
        _AverageParkingTime = 0
    End Sub

    Public Sub New(time As DateTime, averageParkingTime As Integer)
        _Time = time
        _AverageParkingTime = averageParkingTime
    End Sub

    Public Property Time() As DateTime
        Get
            Return _Time
        End Get
        Set(ByVal value As DateTime)
            _Time = value
        End Set
    End Property

    Public Property AverageParkingTime() As Integer
        Get
            Return _AverageParkingTime
        End Get
        Set(ByVal value As Integer)
            _AverageParkingTime = value
        End Set
    End Property

#End Region

End Class
End Namespace

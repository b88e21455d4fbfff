' Pairs a time with an integer average staging time as a serializable record.
Namespace CVPS_Objects
<Serializable()> Public Class AverageStagingTime
    Private _AverageStagingTime As Integer

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Writes _Time, the backing field of the auto-property Time; the empty constructor leaves
    ''' Date.MinValue and 0 instead.
    ''' </summary>
    Public Sub New(ByVal time As Date, ByVal averageStagingTime As Integer)
        Me._Time = time
        Me._AverageStagingTime = averageStagingTime

    End Sub

    Public Property AverageStagingTime() As Integer
        Get
            Return _AverageStagingTime
        End Get
        Set(value As Integer)
            _AverageStagingTime = value
        End Set
    End Property
    Public Property Time() As Date

End Class
End Namespace

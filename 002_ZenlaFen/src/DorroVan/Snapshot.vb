' Serializable pair of a Double value and the DateTime it was retrieved. There is no constructor,
' so these start at 0 and DateTime.MinValue.
Namespace CVPS_Objects
<Serializable()> _
Public Class Snapshot
    Private _Value As Double
    Private _RetrievedDateTime As DateTime

    Public Property Value() As Double
        Get
            Return Me._Value
        End Get
        Set(ByVal value As Double)
            Me._Value = value
        End Set
    End Property
    Public Property RetrievedDateTime() As DateTime
        Get
            Return Me._RetrievedDateTime
        End Get
        Set(ByVal value As DateTime)
            Me._RetrievedDateTime = value
        End Set
    End Property

End Class
End Namespace

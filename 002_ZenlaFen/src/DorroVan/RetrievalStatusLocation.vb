' Pairs a location description with a Decimal average time for a retrieval status. It only holds
' values and computes no average itself, so the unit of AverageTime is set by whoever fills it.
Namespace CVPS_Objects
<Serializable()> _
Public Class RetrievalStatusLocation
    Private _LocationDesc As String
    Private _AverageTime As Decimal

    Public Property LocationDesc() As String
        Get
            Return _LocationDesc
        End Get
        Set(ByVal Value As String)
            _LocationDesc = Value
        End Set
    End Property

    Public Property AverageTime() As Decimal
        Get
            Return _AverageTime
        End Get
        Set(ByVal Value As Decimal)
            _AverageTime = Value
        End Set
    End Property
End Class
End Namespace

' Pairs a service location ID with its description as a serializable data object. Nothing here
' checks that the two belong together or that the ID is positive.
Namespace CVPS_Objects
<Serializable()> _
Public Class ServiceLocation
    Dim _ServiceLocationID As Integer
    Dim _ServiceLocationDesc As String

    Public Property ServiceLocationID() As Integer
        Get
            Return _ServiceLocationID
        End Get
        Set(ByVal Value As Integer)
            _ServiceLocationID = Value
        End Set
    End Property

    Public Property ServiceLocationDesc() As String
        Get
            Return _ServiceLocationDesc
        End Get
        Set(ByVal Value As String)
            _ServiceLocationDesc = Value
        End Set
    End Property

End Class
End Namespace

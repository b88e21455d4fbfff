' Serializable pair of an airport code and name. There is no constructor, so both strings stay
' Nothing until they are set.
Namespace CVPS_Objects
<Serializable()> _
Public Class Airport
    Private _AirportCode As String
    Private _AirportName As String

    Public Property AirportCode() As String
        Get
            Return Me._AirportCode
        End Get
        Set(ByVal value As String)
            Me._AirportCode = value
        End Set
    End Property
    Public Property AirportName() As String
        Get
            Return Me._AirportName
        End Get
        Set(ByVal value As String)
            Me._AirportName = value
        End Set
    End Property
End Class
End Namespace

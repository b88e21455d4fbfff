' Serializable pair of an airline code and name. There is no constructor, so both strings stay
' Nothing until they are set.
Namespace CVPS_Objects
<Serializable()> _
Public Class Airline
    Private _AirlineCode As String
    Private _AirlineName As String

    Public Property AirlineCode() As String
        Get
            Return Me._AirlineCode
        End Get
        Set(ByVal value As String)
            Me._AirlineCode = value
        End Set
    End Property
    Public Property AirlineName() As String
        Get
            Return Me._AirlineName
        End Get
        Set(ByVal value As String)
            Me._AirlineName = value
        End Set
    End Property

End Class
End Namespace

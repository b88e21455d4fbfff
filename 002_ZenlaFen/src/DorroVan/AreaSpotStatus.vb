' Serializable pair of a numeric status and its description, the same two fields AreaSpot carries
' as Status and StatusDesc.
Namespace CVPS_Objects
<Serializable()> _
Public Class AreaSpotStatus
    Private _Status As Integer
    Private _StatusDesc As String
    Public Property Status() As Integer
        Get
            Return Me._Status
        End Get
        Set(ByVal value As Integer)
            Me._Status = value
        End Set
    End Property
    Public Property StatusDesc() As String
        Get
            Return Me._StatusDesc
        End Get
        Set(ByVal value As String)
            Me._StatusDesc = value
        End Set
    End Property
End Class
End Namespace

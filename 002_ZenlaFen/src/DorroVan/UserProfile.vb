' Serializable pair of a user profile ID and its description, with plain get/set properties.
Namespace CVPS_Objects
<Serializable()> Public Class UserProfile


#Region " Class Member Declarations "

    ''' <summary>
    ''' The ID starts at 0 and the description starts as Nothing.
    ''' </summary>
    Private _UserProfileId As Integer
    Private _UserProfileDesc As String

#End Region

#Region " Class Property Declarations "

    Public Property UserProfileID() As Integer
        Get
            Return _UserProfileId
        End Get
        Set(ByVal value As Integer)
            _UserProfileId = value
        End Set
    End Property

    Public Property UserProfileDesc() As String
        Get
            Return _UserProfileDesc
        End Get
        Set(ByVal value As String)
            _UserProfileDesc = value
        End Set
    End Property

#End Region

End Class
End Namespace

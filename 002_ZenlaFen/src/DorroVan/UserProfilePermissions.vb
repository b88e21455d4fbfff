' Serializable row that grants one permission to one user profile at an integer access level. All
' three values are plain integers that start at 0.
Namespace CVPS_Objects
<Serializable()> Public Class UserProfilePermissions


#Region " Class Member Declarations "

    Private _UserProfileId As Integer
    Private _PermissionId As Integer
    ''' <summary>
    ''' The access level is a bare Integer. Its range is not checked, so any value, including a
    ''' negative one, is stored.
    ''' </summary>
    Private _AccessLevel As Integer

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

    Public Property PermissionID() As Integer
        Get
            Return _PermissionId
        End Get
        Set(ByVal value As Integer)
            _PermissionId = value
        End Set
    End Property

    Public Property AccessLevel() As Integer
        Get
            Return _AccessLevel
        End Get
        Set(ByVal value As Integer)
            _AccessLevel = value
        End Set
    End Property

#End Region

End Class
End Namespace

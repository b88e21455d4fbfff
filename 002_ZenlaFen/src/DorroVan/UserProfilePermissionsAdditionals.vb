' Serializable row that grants one permission at an integer access level to a single user within
' one application, instead of to a profile as UserProfilePermissions does.
Namespace CVPS_Objects
<Serializable()> Public Class UserProfilePermissionsAdditionals


#Region " Class Member Declarations "

    ''' <summary>
    ''' The row is identified by user, permission and application together. Nothing here prevents
    ''' two rows with the same combination.
    ''' </summary>
    Private _UserId As Integer
    Private _PermissionId As Integer
    Private _AccessLevel As Integer
    ''' <summary>
    ''' Has the same Integer type as Alert.ApplicationID and starts at 0 until set.
    ''' </summary>
    Private _ApplicationID As Integer

#End Region

#Region " Class Property Declarations "

    Public Property UserID() As Integer
        Get
            Return _UserId
        End Get
        Set(ByVal value As Integer)
            _UserId = value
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

    Public Property ApplicationID() As Integer
        Get
            Return _ApplicationID
        End Get
        Set(ByVal value As Integer)
            _ApplicationID = value
        End Set
    End Property


#End Region

End Class
End Namespace

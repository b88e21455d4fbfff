Namespace CVPS_Objects
Public Class UserProfileData

    Private m_UserProfile As UserProfile
    Private m_UserProfilePermissions As List(Of UserProfilePermissions)

    Public Sub New()
        m_UserProfile = New UserProfile
        m_UserProfilePermissions = New List(Of UserProfilePermissions)
    End Sub

    Public Sub New(userProfile As UserProfile)
        m_UserProfile = userProfile
    End Sub

    Public Property UserProfile As UserProfile
        Get
            Return m_UserProfile
        End Get
        Set(value As UserProfile)
            m_UserProfile = value
        End Set
    End Property

    Public Property UserProfilePermissions As List(Of UserProfilePermissions)
        Get
            Return m_UserProfilePermissions
        End Get
        Set(value As List(Of UserProfilePermissions))
            m_UserProfilePermissions = value
        End Set
    End Property

End Class
End Namespace

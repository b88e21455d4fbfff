Namespace CVPS_Objects
''' <summary>
''' Grants one user an access level on a property and location. There is no constructor, so the IDs
''' and AccessLevel start at 0, not at the Int32.MinValue marker that RENVIRELLocation uses.
''' </summary>
<Serializable()> _
Public Class RENVIRELPermission

    ''' <summary>
    ''' This ID is held as a Long, wider than the other IDs in this class.
    ''' </summary>
    Private _PermissionID As Long
    Private _UserID As Integer
    Private _PropertyID As Integer
    Private _LocationID As Integer
    Private _AccessLevel As Byte

    Public Property PermissionID() As Long
        Get
            Return Me._PermissionID
        End Get
        Set(ByVal value As Long)
            Me._PermissionID = value
        End Set
    End Property
    Public Property UserID() As Integer
        Get
            Return Me._UserID
        End Get
        Set(ByVal value As Integer)
            Me._UserID = value
        End Set
    End Property
    Public Property PropertyID() As Integer
        Get
            Return Me._PropertyID
        End Get
        Set(ByVal value As Integer)
            Me._PropertyID = value
        End Set
    End Property
    Public Property LocationID() As Integer
        Get
            Return Me._LocationID
        End Get
        Set(ByVal value As Integer)
            Me._LocationID = value
        End Set
    End Property
    Public Property AccessLevel() As Byte
        Get
            Return Me._AccessLevel
        End Get
        Set(ByVal value As Byte)
            Me._AccessLevel = value
        End Set
    End Property

End Class
End Namespace

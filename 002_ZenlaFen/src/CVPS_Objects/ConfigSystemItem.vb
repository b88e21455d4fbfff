' Serializable configuration setting with its key, value, name, description, owning device and
' system type. Each property reads and writes a private field that starts initialized, so a new
' item never returns Nothing. IDs start at -1 and strings start empty.
Namespace CVPS_Objects

<Serializable()> _
Public Class ConfigSystemItem
    ''' <summary>
    ''' -1 is the unset marker for the integer IDs, so callers can test for -1 to find an item that
    ''' has not been assigned an ID. Empty strings keep string properties from returning Nothing.
    ''' </summary>
    Private _ConfigID As Integer = -1
    Private _ConfigKey As String = String.Empty
    Private _ConfigValue As String = String.Empty
    Private _ConfigName As String = String.Empty
    Private _ConfigDescription As String = String.Empty
    Private _DeviceID As Integer = -1
    Private _ConfigSystemTypeID As Integer = -1
    Private _ConfigSystemTypeDesc As String = String.Empty
    Private _ValueType As String = String.Empty

    Public Property ConfigID As Integer
        Get
            Return _ConfigID
        End Get
        Set(ByVal value As Integer)
            _ConfigID = value
        End Set
    End Property
    Public Property ConfigKey As String
        Get
            Return _ConfigKey
        End Get
        Set(ByVal value As String)
            _ConfigKey = value
        End Set
    End Property
    ''' <summary>
    ''' The value is stored as text whatever kind of setting it is. Nothing in this class converts
    ''' it using ValueType.
    ''' </summary>
    Public Property ConfigValue As String
        Get
            Return _ConfigValue
        End Get
        Set(ByVal value As String)
            _ConfigValue = value
        End Set
    End Property
    Public Property ConfigName As String
        Get
            Return _ConfigName
        End Get
        Set(ByVal value As String)
            _ConfigName = value
        End Set
    End Property

    Public Property DeviceID As Integer
        Get
            Return _DeviceID
        End Get
        Set(ByVal value As Integer)
            _DeviceID = value
        End Set
    End Property
    ''' <summary>
    ''' VB ignores case, but reflection and name-based binding see this property spelled exactly as
    ''' declared. It reads and writes _ConfigSystemTypeID.
    ''' </summary>
    Public Property ConfigSystemtypeID As Integer
        Get
            Return _ConfigSystemTypeID
        End Get
        Set(ByVal value As Integer)
            _ConfigSystemTypeID = value
        End Set
    End Property

    Public Property ConfigDescription As String
        Get
            Return _ConfigDescription
        End Get
        Set(ByVal value As String)
            _ConfigDescription = value
        End Set
    End Property

    Public Property ConfigSystemTypeDesc As String
        Get
            Return _ConfigSystemTypeDesc
        End Get
        Set(ByVal value As String)
            _ConfigSystemTypeDesc = value
        End Set
    End Property
    Public Property ValueType As String
        Get
            Return _ValueType
        End Get
        Set(ByVal value As String)
            _ValueType = value
        End Set
    End Property

End Class
End Namespace

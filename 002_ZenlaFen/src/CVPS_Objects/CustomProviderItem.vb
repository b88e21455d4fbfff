' Serializable provider entry holding an ID, a name and a default flag. Each field is initialized,
' so a new instance reads -1, an empty string and False.
Namespace CVPS_Objects

<Serializable()> _
Public Class CustomProviderItem
    Private _CustomProviderID As Integer = -1
    ' Custom Provider ID
    Private _CustomName As String = String.Empty
    ' Custom Provider Name
    Private _IsDefault As Boolean = False
    ' Defined if this entry is the default value for this value type
    Public Property CustomProviderID As Integer
        Get
            Return _CustomProviderID
        End Get
        Set(ByVal value As Integer)
            _CustomProviderID = value
        End Set
    End Property
    '====================================
    Public Property CustomName As String
        Get
            Return _CustomName
        End Get
        Set(ByVal value As String)
            _CustomName = value
        End Set
    End Property
    '====================================
    Public Property IsDefault As Boolean
        Get
            Return _IsDefault
        End Get
        Set(ByVal value As Boolean)
            _IsDefault = value
        End Set
    End Property
    '====================================
End Class
End Namespace

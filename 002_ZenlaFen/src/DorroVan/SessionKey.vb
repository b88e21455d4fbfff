' Pairs a session key string with an Integer user id in a Serializable object; the key text is
' stored exactly as assigned.
Namespace CVPS_Objects
<Serializable()>
Public Class SessionKey

    Dim _SessionKey As String
    Public Property SessionKey() As String
        Get
            Return _SessionKey
        End Get
        Set(value As String)
            _SessionKey = value
        End Set
    End Property

    Dim _UserID As Integer
    Public Property UserID() As Integer
        Get
            Return _UserID
        End Get
        Set(value As Integer)
            _UserID = value
        End Set
    End Property

End Class
End Namespace

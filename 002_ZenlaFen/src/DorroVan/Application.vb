' Pairs an Integer id with a description for an application record, each exposed through a plain
' get/set property; the class is Serializable and has no other logic.
Namespace CVPS_Objects
<Serializable()>
Public Class Application

    Dim _ApplicationId As Integer
    Dim _ApplicationDesc As String

    Public Property ApplicationID As Integer
        Get
            Return _ApplicationId
        End Get
        Set(value As Integer)
            _ApplicationId = value
        End Set
    End Property

    Public Property ApplicationDesc As String
        Get
            Return _ApplicationDesc
        End Get
        Set(value As String)
            _ApplicationDesc = value
        End Set
    End Property

End Class
End Namespace

' Serializable record of one cash type: ID, description, abbreviation and image string.
Namespace CVPS_Objects

<Serializable()> _
Public Class CashType

    Public Property CashTypeID As Integer

    Public Property CashTypeDesc As String


    Public Property CashTypeAbbrev As String

    Public Property CashTypeImage As String

End Class
End Namespace

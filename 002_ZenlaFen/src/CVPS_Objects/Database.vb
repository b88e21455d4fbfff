' Serializable record of a database's ID, name and reports URL, adding these to whatever Base from
' CommonUtilities supplies.
Imports CommonUtilities

Namespace CVPS_Objects

<Serializable()> _
Public Class Database
    Inherits Base 'Namespace CommonUtilities
    Public Property DatabaseID As Integer
    Public Property DatabaseName As String
    Public Property ReportsURL As String

End Class
End Namespace

' Serializable property (site) record: integer ID plus name, URL, ticket begin and end values,
' database name and reports URL, all stored as strings.
Namespace CVPS_Objects

<Serializable()> _
Public Class Properties
    Public Property PropertyID As Integer
    Public Property PropertyName As String
    Public Property URL As String
    Public Property TicketBegin As String
    Public Property TicketEnd As String
    Public Property DatabaseName As String
    Public Property ReportsURL As String
End Class
End Namespace

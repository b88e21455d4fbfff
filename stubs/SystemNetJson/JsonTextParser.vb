' Stand-in for the outside System.Net.Json library (its JsonTextParser), which no package registry serves. It holds
' only what the product calls: WebServicesV1.TicketRequest makes a parser and calls nothing on it.

''' <summary>
''' A JSON text parser.
''' </summary>
Public Class JsonTextParser

    Public Sub New()
    End Sub

End Class

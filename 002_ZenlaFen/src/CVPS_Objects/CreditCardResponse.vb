' Serializable record pairing a response ID and a transaction ID with raw response XML text, which
' starts as an empty string rather than Nothing.
Namespace CVPS_Objects

    <System.Serializable> _
    Public Class CreditCardResponse

        Public Property ResponseID As Integer
        Public Property TransactionID As Integer
        Public Property ResponseXML As String

        Public Sub New()
            ResponseID = 0
            TransactionID = 0
            ResponseXML = String.Empty
        End Sub

    End Class

End Namespace

' Holds card-holder details and balances as auto-implemented properties. Unlike its neighbors it
' lacks the Serializable attribute, so binary runtime serialization of it, or of a serializable
' object that holds it, throws.
Namespace CVPS_Objects
    Public Class PlayerCardInformation
        Public Property CardNumber As String
        Public Property FirstName As String
        Public Property LastName As String
        Public Property TierLevel As String
        Public Property PointBalance As Decimal
        Public Property CompBalance As Decimal
        Public Property PointsPerDollar As Decimal
        Public Property RateID As Integer
        Public Property DiscountID As Integer
        Public Property ReferenceNumber As String
    End Class

End Namespace

' Serializable lookup record pairing a claim type ID with its description.
Namespace CVPS_Objects

<Serializable()> _
Public Class TypeClaim

    Public Property TypeClaimID As Integer

    Public Property TypeClaimDesc As String


End Class
End Namespace

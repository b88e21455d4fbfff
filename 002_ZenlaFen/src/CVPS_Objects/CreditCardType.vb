' Serializable credit card type record. Properties with no modifier in a class are Public by
' default.
Namespace CVPS_Objects

<Serializable()> _
Public Class CreditCardType

    Property CardTypeID As Integer

    Property CardTypeDesc As String


    Property CardTypeAbbrev As String

    Property CardTypeImage As String


End Class
End Namespace

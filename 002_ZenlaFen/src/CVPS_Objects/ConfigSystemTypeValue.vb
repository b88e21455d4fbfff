' Serializable option entry for a configuration system type: a text/value pair with a display
' order, keyed by a Long ID.
Namespace CVPS_Objects

<Serializable()> _
Public Class ConfigSystemTypeValue
    Public Property ConfigSystemTypeValueID As Long
    Public Property ConfigSystemTypeID As Integer
    Public Property Text As String
    Public Property Value As String
    Public Property DisplayOrder As Integer
End Class
End Namespace

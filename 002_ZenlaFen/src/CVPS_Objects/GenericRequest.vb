Namespace CVPS_Objects

''' <summary>
''' The result of recording a request for a car without payment. No member of it is read yet.
''' </summary>
<Serializable()> _
Public Class GenericRequest
End Class

End Namespace

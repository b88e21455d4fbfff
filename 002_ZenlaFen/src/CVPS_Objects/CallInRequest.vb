Namespace CVPS_Objects

''' <summary>
''' The result of recording a call-in request for a car. No member of it is read yet.
''' </summary>
<Serializable()> _
Public Class CallInRequest
End Class

End Namespace

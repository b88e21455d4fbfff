Namespace CVPS_Objects

''' <summary>
''' Site-specific part of a Service. No member of it is used yet.
''' </summary>
<Serializable()> _
Public Class ServiceCustom
End Class

End Namespace

Namespace CVPS_Objects

''' <summary>
''' Site-specific part of a ServiceGroup. No member of it is used yet.
''' </summary>
<Serializable()> _
Public Class ServiceGroupCustom
End Class

End Namespace

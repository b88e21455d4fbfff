Namespace CVPS_Objects

''' <summary>
''' Audit fields shared by the stored objects that inherit from it.
''' </summary>
<Serializable()> _
Public MustInherit Class Base
    Public Property CreatedBy As String
    Public Property CreateDate As Date
    Public Property LastUpdateBy As String
    Public Property LastUpdateDate As Date
End Class

End Namespace

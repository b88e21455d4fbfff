Namespace CVPS_Objects

''' <summary>
''' One damage mark recorded on a ticket's vehicle, with its position on the vehicle picture.
''' </summary>
<Serializable()> _
Public Class ParkingDamage
    Inherits Base
    Public Property DamageTypeID As Integer
    Public Property DamageNotes As String
    Public Property Top As Integer
    Public Property Left As Integer
End Class

End Namespace

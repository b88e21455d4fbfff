' Records one damage entry as an XML message type derived from Base, holding a damage type ID,
' free-text notes, and Top and Left integers.
Namespace WebServiceV1
<Serializable()>
<System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.7.3221.0")>
<System.Diagnostics.DebuggerStepThrough()>
<System.ComponentModel.DesignerCategory("code")>
<System.Xml.Serialization.XmlType([Namespace]:="http://tempuri.org/")>
Public Class ParkingDamage
	
#Region "Auto-generated"
    Inherits Base
    Public Property DamageTypeID As Integer
    Public Property DamageNotes As String
    Public Property Top As Integer
    Public Property Left As Integer
#End Region
	
End Class
End Namespace

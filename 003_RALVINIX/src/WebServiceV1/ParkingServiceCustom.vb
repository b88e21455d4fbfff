' Holds the custom fields of one parking service record as an XML message type that inherits
' Base's audit stamps. The record is keyed by a Long ParkingServiceID.
Namespace WebServiceV1
<Serializable()>
<System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.7.3221.0")>
<System.Diagnostics.DebuggerStepThrough()>
<System.ComponentModel.DesignerCategory("code")>
<System.Xml.Serialization.XmlType([Namespace]:="http://tempuri.org/")>
Public Class ParkingServiceCustom
#Region "Auto-generated"
    Inherits Base
    Public Property ParkingServiceID As Long
    ''' <summary>
    ''' The ten custom values are plain strings with no length or format check here, and a Nothing
    ''' value is left out of the XML.
    ''' </summary>
    Public Property CustomFieldPS1 As String
    Public Property CustomFieldPS2 As String
    Public Property CustomFieldPS3 As String
    Public Property CustomFieldPS4 As String
    Public Property CustomFieldPS5 As String
    Public Property CustomFieldPS6 As String
    Public Property CustomFieldPS7 As String
    Public Property CustomFieldPS8 As String
    Public Property CustomFieldPS9 As String
    Public Property CustomFieldPS10 As String
#End Region

End Class
End Namespace

Imports System.Runtime.Serialization

Namespace CVPS_Objects

''' <summary>
''' A DataSet as text for the sync service: its schema (DataSet.GetXmlSchema) and its data
''' (DataSet.GetXml), read back with ReadXmlSchema and ReadXml.
''' </summary>
<DataContract()> _
Public Class DataSetXML
    <DataMember()> _
    Public Property XMLSchema As String
    <DataMember()> _
    Public Property XML As String
End Class

End Namespace

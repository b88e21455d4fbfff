Namespace WebServiceV1
<Serializable()>
<System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.7.3221.0")>
<System.Diagnostics.DebuggerStepThrough()>
<System.ComponentModel.DesignerCategory("code")>
<System.Xml.Serialization.XmlType([Namespace]:="http://tempuri.org/")>
Public Class ParkingCustom
#Region "Auto-generated"
    Inherits Base
    Public Property ParkingTransID As Long
    Public Property CustomField0 As String
    Public Property CustomField1 As String
    Public Property CustomField2 As String
    Public Property CustomField3 As String
    Public Property CustomField4 As String
    Public Property CustomField5 As String
    Public Property CustomField6 As String
    Public Property CustomField7 As String
    Public Property CustomField8 As String
    Public Property CustomField9 As String
    Public Property CustomField10 As String
    Public Property CustomField11 As String
    ''' <summary>
    ''' The byte array is written as a single base64 text element, and a Nothing array writes no
    ''' element at all.
    ''' </summary>
    <System.Xml.Serialization.XmlElement(DataType:="base64Binary")>
    Public Property CustomBinaryField0 As Byte()
    Public Property CashCardNumber As String
    Public Property PatronID As String
    Public Property CheckNumber As String
    ''' <summary>
    ''' Date is a value type, so a pickup time that was never set is still written, as
    ''' Date.MinValue.
    ''' </summary>
    Public Property PickupAssignmentDateTime As Date
    Public Property PickupDateTime As Date
    Public Property PickupBy_EmployeeID As Integer
    Public Property PickupCreateDateTime As Date
    Public Property IsTicketlessRequest As String
#End Region

End Class
End Namespace

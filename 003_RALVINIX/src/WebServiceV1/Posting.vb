' Describes one posting as an XML message type derived from Base. It records the amount, tip,
' guest, room and who posted it, and it links to its transaction through ParkingTransID.
Namespace WebServiceV1
<Serializable()>
<System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.7.3221.0")>
<System.Diagnostics.DebuggerStepThrough()>
<System.ComponentModel.DesignerCategory("code")>
<System.Xml.Serialization.XmlType([Namespace]:="http://tempuri.org/")>
Public Class Posting

#Region "Auto-generated"
    Inherits Base
    Public Property PostingID As Long
    Public Property TicketNumber As String
    ''' <summary>
    ''' Posted is an Integer rather than a Boolean, so it serializes as a number and reads as 0 when
    ''' it was never set.
    ''' </summary>
    Public Property Posted As Integer
    Public Property PostedDateTime As Date
    Public Property RegistrationNumber As String
    Public Property PostedMethod As String
    Public Property FailedPostReason As String
    Public Property GuestName As String
    Public Property PostedBy As String
    Public Property PostingAmount As Decimal
    Public Property RoomNumber As String
    Public Property ParkingTransID As Long
    Public Property OriginalTicketNumber As String
    Public Property PostedEmployeeID As Integer
    Public Property LocationID As Integer
    Public Property TipAmount As Decimal
    Public Property ReferenceNumber As String
    Public Property RateID As Integer
#End Region
End Class
End Namespace

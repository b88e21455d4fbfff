' Stand-in for the DESIGNA car-park gateway (ASMX binding DESIGNAWSSoap, http://tempuri.org/): ProcessPayment only.
' The product checks a valet payment (Commit False) and then commits it (Commit True). The answer's CPMSErrorCode is
' 10101 (ticket not found) for a parking transaction id below 1, 10102 (no entry terminal) without a device,
' 10107 (converted before) once the transaction was committed, else 0 with the gateway's transaction id.
<WebService(Namespace:="http://tempuri.org/")>
<WebServiceBinding(Name:="DESIGNAWSSoap", [Namespace]:="http://tempuri.org/")>
Public Class DESIGNAWS
    Inherits WebService

    Private Shared ReadOnly Committed As New ConcurrentDictionary(Of Long, String)

    <WebMethod>
    Public Function ProcessPayment(ParkingTransID As Long, DeviceID As String, LocationID As String, Commit As Boolean) As ValetPaymentNotificationReturnValue
        Dim result As New ValetPaymentNotificationReturnValue With {.CPMSTimeStamp = Now}
        If ParkingTransID < 1 Then
            result.CPMSErrorCode = 10101
        ElseIf String.IsNullOrEmpty(DeviceID) OrElse DeviceID = "0" Then
            result.CPMSErrorCode = 10102
        ElseIf Committed.ContainsKey(ParkingTransID) Then
            result.CPMSErrorCode = 10107
            result.ValetTransactionID = Committed(ParkingTransID)
        Else
            result.ValetTransactionID = "V" & ParkingTransID & "-" & DeviceID
            If Commit Then Committed(ParkingTransID) = result.ValetTransactionID
        End If
        Record("DESIGNAWS", "ProcessPayment", ParkingTransID, DeviceID, LocationID, Commit, result.CPMSErrorCode)
        Return result
    End Function
End Class

<XmlType([Namespace]:="http://tempuri.org/")>
Public Class ValetPaymentNotificationReturnValue
    Public Property ValetTransactionID As String
    Public Property CPMSErrorCode As Integer
    Public Property CPMSTimeStamp As Date
End Class

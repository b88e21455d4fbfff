' Stand-in for the Smarking / IntegraPark revenue publishing service (ASMX view of a WCF service, binding
' BasicHttpBinding_IRevenuePublishingService, http://tempuri.org/): SaveTicket and VoidTicket only.
' The lot signs in with its service id and password (Smarking in App_Data/accounts.txt). SaveTicket keeps a paid ticket
' of the lot with its amount (again after a void); VoidTicket voids a kept ticket once. Otherwise IsSuccess is False and
' ErrorMessage says why.
<WebService(Namespace:="http://tempuri.org/")>
<WebServiceBinding(Name:="BasicHttpBinding_IRevenuePublishingService", [Namespace]:="http://tempuri.org/")>
Public Class RevenuePublishingService
    Inherits WebService

    ' Lot and ticket number -> voided.
    Private Shared ReadOnly Tickets As New ConcurrentDictionary(Of String, Boolean)

    <WebMethod, SoapDocumentMethod("http://tempuri.org/IRevenuePublishingService/SaveTicket")>
    Public Function SaveTicket(<XmlElement(IsNullable:=True)> request As SaveTicketRequest) As <XmlElement(IsNullable:=True)> SaveTicketResponse
        Dim response As New SaveTicketResponse
        If Not Accepts("Smarking", request.LotServiceId, request.LotPassword) Then
            response.ErrorMessage = "Invalid lot credentials"
        ElseIf String.IsNullOrEmpty(request.TicketNumber) OrElse request.ParkingAmount < 0 Then
            response.ErrorMessage = "A ticket number and an amount of 0 or more are required"
        Else
            Tickets(request.LotServiceId & "|" & request.TicketNumber) = False
            response.IsSuccess = True
        End If
        Record("RevenuePublishingService", "SaveTicket", request.LotServiceId, request.TicketNumber, request.ArrivalTime.ToString("s"), request.ParkingAmount, request.PaymentMethod, response.IsSuccess, response.ErrorMessage)
        Return response
    End Function

    <WebMethod, SoapDocumentMethod("http://tempuri.org/IRevenuePublishingService/VoidTicket")>
    Public Function VoidTicket(<XmlElement(IsNullable:=True)> request As VoidTicketRequest) As <XmlElement(IsNullable:=True)> VoidTicketResponse
        Dim response As New VoidTicketResponse
        Dim key As String = request.LotServiceId & "|" & request.TicketNumber
        If Not Accepts("Smarking", request.LotServiceId, request.LotPassword) Then
            response.ErrorMessage = "Invalid lot credentials"
        ElseIf Not Tickets.ContainsKey(key) Then
            response.ErrorMessage = "Ticket " & request.TicketNumber & " not found"
        ElseIf Not Tickets.TryUpdate(key, True, False) Then
            response.ErrorMessage = "Ticket " & request.TicketNumber & " is already void"
        Else
            response.IsSuccess = True
        End If
        Record("RevenuePublishingService", "VoidTicket", request.LotServiceId, request.TicketNumber, request.ArrivalTime.ToString("s"), response.IsSuccess, response.ErrorMessage)
        Return response
    End Function
End Class

<XmlType([Namespace]:=SaveTicketRequest.Contracts)>
Public Class SaveTicketRequest
    Public Const Contracts As String = "http://schemas.datacontract.org/2004/07/BRAMEVEX.Interfaces.ThirdPartyGateway.Contracts.RevenuePublishing"
    Public Property ArrivalTime As Date
    <XmlElement(IsNullable:=True)> Public Property LotPassword As String
    <XmlElement(IsNullable:=True)> Public Property LotServiceId As String
    Public Property ParkingAmount As Decimal
    <XmlElement(IsNullable:=True)> Public Property PaymentMethod As String
    <XmlElement(IsNullable:=True)> Public Property TicketNumber As String
End Class

<XmlType([Namespace]:=SaveTicketRequest.Contracts)>
Public Class VoidTicketRequest
    Public Property ArrivalTime As Date
    <XmlElement(IsNullable:=True)> Public Property LotPassword As String
    <XmlElement(IsNullable:=True)> Public Property LotServiceId As String
    <XmlElement(IsNullable:=True)> Public Property TicketNumber As String
End Class

<XmlType("BaseResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Interfaces.ThirdPartyGateway.Contracts")>
Public Class RevenueResponse
    <XmlElement(IsNullable:=True)> Public Property ErrorMessage As String
    Public Property IsException As Boolean
    Public Property IsSuccess As Boolean
End Class

<XmlType([Namespace]:=SaveTicketRequest.Contracts)>
Public Class SaveTicketResponse
    Inherits RevenueResponse
End Class

<XmlType([Namespace]:=SaveTicketRequest.Contracts)>
Public Class VoidTicketResponse
    Inherits RevenueResponse
End Class

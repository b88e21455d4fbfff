' Stand-in for the RENVIREL transaction publishing service (ASMX view of a WCF service, binding
' BasicHttpBinding_ITransactionPublishingService, http://tempuri.org/): PublishTransaction and VoidTransaction only.
' PublishTransaction keeps a cashier transaction of a property (ticket, external id, the TotalFee detail) and answers
' the id it keeps it under, the same id when the same external transaction comes again; VoidTransaction voids a kept
' transaction once. Otherwise IsSuccess is False and ErrorMessage says why.
<WebService(Namespace:="http://tempuri.org/")>
<WebServiceBinding(Name:="BasicHttpBinding_ITransactionPublishingService", [Namespace]:="http://tempuri.org/")>
Public Class TransactionPublishingService
    Inherits WebService

    ' Property and external transaction id -> id kept under; id kept under -> voided.
    Private Shared ReadOnly Ids As New ConcurrentDictionary(Of String, Long)
    Private Shared ReadOnly Voided As New ConcurrentDictionary(Of Long, Boolean)

    <WebMethod, SoapDocumentMethod("http://tempuri.org/ITransactionPublishingService/PublishTransaction")>
    Public Function PublishTransaction(<XmlElement(IsNullable:=True)> request As PublishTransactionRequest) As <XmlElement(IsNullable:=True)> PublishTransactionResponse
        Dim response As New PublishTransactionResponse
        Dim transaction As TransactionContract = request.Transaction
        Dim total As Decimal = 0
        If request.PropertyId < 1 Then
            response.ErrorMessage = "Unknown property " & request.PropertyId
        ElseIf transaction Is Nothing OrElse String.IsNullOrEmpty(transaction.TicketNumber) OrElse transaction.Details Is Nothing Then
            response.ErrorMessage = "A transaction with a ticket number and details is required"
        Else
            total = transaction.Details.Where(Function(d) d.DetailType = "TotalFee").Sum(Function(d) d.Amount)
            response.TransactionId = Ids.GetOrAdd(request.PropertyId & "|" & transaction.ExternalTransactionId, Function(k) NextId())
            Voided.TryAdd(response.TransactionId, False)
            response.IsSuccess = True
        End If
        Record("TransactionPublishingService", "PublishTransaction", request.PropertyId, transaction?.TicketNumber, transaction?.ExternalTransactionId, transaction?.ParkingTransId, total, response.TransactionId, response.IsSuccess, response.ErrorMessage)
        Return response
    End Function

    <WebMethod, SoapDocumentMethod("http://tempuri.org/ITransactionPublishingService/VoidTransaction")>
    Public Function VoidTransaction(<XmlElement(IsNullable:=True)> request As VoidTransactionRequest) As <XmlElement(IsNullable:=True)> VoidTransactionResponse
        Dim response As New VoidTransactionResponse
        If Not Voided.ContainsKey(request.TransactionId) Then
            response.ErrorMessage = "Transaction " & request.TransactionId & " not found"
        ElseIf Not Voided.TryUpdate(request.TransactionId, True, False) Then
            response.ErrorMessage = "Transaction " & request.TransactionId & " is already void"
        Else
            response.IsSuccess = True
        End If
        Record("TransactionPublishingService", "VoidTransaction", request.PropertyId, request.TransactionId, response.IsSuccess, response.ErrorMessage)
        Return response
    End Function
End Class

<XmlType([Namespace]:=PublishTransactionRequest.Contracts)>
Public Class PublishTransactionRequest
    Public Const Contracts As String = "http://schemas.datacontract.org/2004/07/RENVIREL.EnterpriseReports.Web.Services.Contracts.TransactionPublishing"
    Public Property PropertyId As Integer
    <XmlElement(IsNullable:=True)> Public Property Transaction As TransactionContract
End Class

<XmlType([Namespace]:=PublishTransactionRequest.Contracts)>
Public Class TransactionContract
    <XmlArray(IsNullable:=True)> Public Property Details As TransactionDetailContract()
    Public Property ExternalTransactionId As Long
    Public Property ParkingTransId As Long
    <XmlElement(IsNullable:=True)> Public Property TicketNumber As String
End Class

<XmlType([Namespace]:=PublishTransactionRequest.Contracts)>
Public Class TransactionDetailContract
    Public Property Amount As Decimal
    Public Property DetailType As String
End Class

<XmlType([Namespace]:=PublishTransactionRequest.Contracts)>
Public Class VoidTransactionRequest
    Public Property PropertyId As Integer
    Public Property TransactionId As Long
End Class

<XmlType("BaseResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/RENVIREL.EnterpriseReports.Web.Services.Contracts")>
Public Class TransactionResponse
    <XmlElement(IsNullable:=True)> Public Property ErrorMessage As String
    Public Property IsSuccess As Boolean
End Class

<XmlType([Namespace]:=PublishTransactionRequest.Contracts)>
Public Class PublishTransactionResponse
    Inherits TransactionResponse
    Public Property TransactionId As Long
End Class

<XmlType([Namespace]:=PublishTransactionRequest.Contracts)>
Public Class VoidTransactionResponse
    Inherits TransactionResponse
End Class

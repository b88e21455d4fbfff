' Stand-in for the SMS service (WCF ISmsService, basicHttpBinding): SendSmsMessage only. It keeps each message sent with
' a token of the user directory from a virtual number to a phone number (10 to 15 digits) with a text, and answers its
' number in MessageCode; otherwise IsSuccess is False and ErrorMessage says why.
<ServiceContract(Name:="ISmsService", [Namespace]:="http://tempuri.org/")>
Public Interface ISmsService
    <OperationContract(Action:="http://tempuri.org/ISmsService/SendSmsMessage", ReplyAction:="http://tempuri.org/ISmsService/SendSmsMessageResponse")>
    Function SendSmsMessage(request As Sms.SendSmsMessageRequest) As Sms.SendSmsMessageResponse
End Interface

Public Class SmsService
    Implements ISmsService

    Private Shared ReadOnly Sent As New ConcurrentQueue(Of Sms.SendSmsMessageRequest)

    Public Function SendSmsMessage(request As Sms.SendSmsMessageRequest) As Sms.SendSmsMessageResponse Implements ISmsService.SendSmsMessage
        Dim response As New Sms.SendSmsMessageResponse
        Dim digits As String = If(request.To, "").TrimStart("+"c)
        If Not IsToken(request.AuthenticationToken) Then
            response.ErrorMessage = "Invalid authentication token"
        ElseIf String.IsNullOrEmpty(request.VirtualNumber) Then
            response.ErrorMessage = "No virtual number to send from"
        ElseIf digits.Length < 10 OrElse digits.Length > 15 OrElse Not digits.All(AddressOf Char.IsDigit) Then
            response.ErrorMessage = "Invalid phone number " & request.To
        ElseIf String.IsNullOrEmpty(request.Body) Then
            response.ErrorMessage = "The message is empty"
        Else
            Sent.Enqueue(request)
            response.MessageCode = Sent.Count
            response.IsSuccess = True
        End If
        Record("SmsService", "SendSmsMessage", request.VirtualNumber, request.To, request.PropertyId, request.Body, response.IsSuccess, response.ErrorMessage)
        Return response
    End Function
End Class

Namespace Sms
    <DataContract([Namespace]:=SendSmsMessageRequest.Contracts)>
    Public Class SendSmsMessageRequest
        Inherits Sts.SecuredRequest
        Public Const Contracts As String = "http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.SmsSvc"
        <DataMember> Public Property Body As String
        <DataMember> Public Property PropertyId As Integer?
        <DataMember> Public Property [To] As String
        <DataMember> Public Property VirtualNumber As String
    End Class

    <DataContract([Namespace]:=SendSmsMessageRequest.Contracts)>
    Public Class SendSmsMessageResponse
        Inherits Sts.BaseResponse
    End Class
End Namespace

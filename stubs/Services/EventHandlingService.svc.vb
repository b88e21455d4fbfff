' Stand-in for the event hub (WCF IEventHandlingService, basicHttpBinding): Publish only. It keeps each event published
' with a token of the user directory (name, module, property, data) and answers its sequence number in MessageCode;
' IsSuccess is False for a bad token or an event without a name.
<ServiceContract(Name:="IEventHandlingService", [Namespace]:="http://tempuri.org/")>
Public Interface IEventHandlingService
    <OperationContract(Action:="http://tempuri.org/IEventHandlingService/Publish", ReplyAction:="http://tempuri.org/IEventHandlingService/PublishResponse")>
    Function Publish(request As Events.PublishRequest) As Events.PublishResponse
End Interface

Public Class EventHandlingService
    Implements IEventHandlingService

    Private Shared ReadOnly Published As New ConcurrentQueue(Of Events.PublishRequest)

    Public Function Publish(request As Events.PublishRequest) As Events.PublishResponse Implements IEventHandlingService.Publish
        Dim response As New Events.PublishResponse
        If Not IsToken(request.AuthenticationToken) Then
            response.ErrorMessage = "Invalid authentication token"
        ElseIf request.Event Is Nothing OrElse String.IsNullOrEmpty(request.Event.Name) Then
            response.ErrorMessage = "An event name is required"
        Else
            Published.Enqueue(request)
            response.MessageCode = Published.Count
            response.IsSuccess = True
        End If
        Record("EventHandlingService", "Publish", request.Event?.Name, request.Event?.ModuleId, request.PropertyId, request.ServiceCallerId,
               String.Join(";", If(request.EventData, New Events.EventData() {}).Select(Function(d) d.Name & "=" & d.Value)), response.IsSuccess, response.ErrorMessage)
        Return response
    End Function
End Class

Namespace Events
    <DataContract([Namespace]:=PublishRequest.Contracts)>
    Public Class PublishRequest
        Inherits Sts.SecuredRequest
        Public Const Contracts As String = "http://schemas.datacontract.org/2004/07/RALRANOR.Directory.Web.Services.Contracts.EventHandlingSvc"
        <DataMember> Public Property [Event] As EventDefinition
        <DataMember> Public Property EventData As EventData()
        <DataMember> Public Property PropertyId As Integer
        <DataMember> Public Property ServiceCallerId As Integer
    End Class

    <DataContract([Namespace]:=PublishRequest.Contracts)>
    Public Class EventDefinition
        <DataMember> Public Property ModuleId As Integer
        <DataMember> Public Property Name As String
    End Class

    <DataContract([Namespace]:=PublishRequest.Contracts)>
    Public Class EventData
        <DataMember> Public Property Name As String
        <DataMember> Public Property Value As String
    End Class

    <DataContract([Namespace]:=PublishRequest.Contracts)>
    Public Class PublishResponse
        Inherits Sts.BaseResponse
    End Class
End Namespace

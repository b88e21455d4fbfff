Namespace SmsService
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SendSmsMessageResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Sms"& _ 
        "Svc"),  _
     System.SerializableAttribute()>  _
    Partial Public Class SendSmsMessageResponse
        Inherits ZenlaFen.WELMEZA.SmsService.BaseResponse
        
    End Class
    
    ''' <summary>
    ''' Typed proxy for ISmsService. The parameterless constructor takes the client endpoint configured for the contract "SmsService.ISmsService".
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Partial Public Class SmsServiceClient
        Inherits System.ServiceModel.ClientBase(Of ZenlaFen.WELMEZA.SmsService.ISmsService)
        Implements ZenlaFen.WELMEZA.SmsService.ISmsService
        
        ''' <summary>
        ''' Like the other proxies, this reads its endpoint from configuration when constructed; one
        ''' instance can serve several calls until it faults or is closed.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Calls are synchronous and forward the request unchanged; errors from the service or the
        ''' transport surface as exceptions, not as a response value.
        ''' </summary>
        Public Function CheckProviderStatus(ByVal request As ZenlaFen.WELMEZA.SmsService.CheckProviderStatusRequest) As ZenlaFen.WELMEZA.SmsService.CheckProviderStatusResponse Implements ZenlaFen.WELMEZA.SmsService.ISmsService.CheckProviderStatus
            Return MyBase.Channel.CheckProviderStatus(request)
        End Function
        
        ''' <summary>
        ''' The proxy does no retry, so a failed send is not repeated unless the caller does it.
        ''' </summary>
        Public Function SendSmsMessage(ByVal request As ZenlaFen.WELMEZA.SmsService.SendSmsMessageRequest) As ZenlaFen.WELMEZA.SmsService.SendSmsMessageResponse Implements ZenlaFen.WELMEZA.SmsService.ISmsService.SendSmsMessage
            Return MyBase.Channel.SendSmsMessage(request)
        End Function
        
        ''' <summary>
        ''' Returns the same SendSmsMessageResponse type as SendSmsMessage, a class that adds no
        ''' members to BaseResponse, so callers can read both results through the same BaseResponse
        ''' fields.
        ''' </summary>
        Public Function SendTicketSmsMessage(ByVal request As ZenlaFen.WELMEZA.SmsService.SendTicketSmsMessageRequest) As ZenlaFen.WELMEZA.SmsService.SendSmsMessageResponse Implements ZenlaFen.WELMEZA.SmsService.ISmsService.SendTicketSmsMessage
            Return MyBase.Channel.SendTicketSmsMessage(request)
        End Function
    End Class
End Namespace

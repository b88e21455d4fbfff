' Declares the contract for calling a remote text-message service through three request-reply
' operations: checking provider status, sending a general message and sending a ticket message.
Option Strict Off
Option Explicit On

Imports System.ServiceModel

Namespace SmsService
    
    ''' <summary>
    ''' Endpoints in configuration refer to this contract by its ConfigurationName.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="SmsService.ISmsService")>  _
    Public Interface ISmsService
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISmsService/CheckProviderStatus", ReplyAction:="http://tempuri.org/ISmsService/CheckProviderStatusResponse")>  _
        Function CheckProviderStatus(ByVal request As CheckProviderStatusRequest) As CheckProviderStatusResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISmsService/SendSmsMessage", ReplyAction:="http://tempuri.org/ISmsService/SendSmsMessageResponse")>  _
        Function SendSmsMessage(ByVal request As SendSmsMessageRequest) As SendSmsMessageResponse
        
        ''' <summary>
        ''' Returns the same response type as SendSmsMessage, so callers can handle both results
        ''' alike, although its ReplyAction differs.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISmsService/SendTicketSmsMessage", ReplyAction:="http://tempuri.org/ISmsService/SendTicketSmsMessageResponse")>  _
        Function SendTicketSmsMessage(ByVal request As SendTicketSmsMessageRequest) As SendSmsMessageResponse
    End Interface
End Namespace

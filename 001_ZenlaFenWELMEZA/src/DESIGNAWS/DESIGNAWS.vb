' Declares the handler signatures for the completion events of six asynchronous web-service
' operations, each taking the sender and an arguments object that reports how that call ended.
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Web.Services.Protocols

Namespace DESIGNAWS

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")> _
    Public Delegate Sub SendToCashBookCompletedEventHandler(ByVal sender As Object, ByVal e As SendToCashBookCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")> _
    Public Delegate Sub TestConvertValetTicketCompletedEventHandler(ByVal sender As Object, ByVal e As TestConvertValetTicketCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")> _
    Public Delegate Sub ProcessPaymentCompletedEventHandler(ByVal sender As Object, ByVal e As ProcessPaymentCompletedEventArgs)

    ''' <summary>
    ''' InsertRecord's handler receives the plain AsyncCompletedEventArgs, which exposes Error,
    ''' Cancelled and UserState but no result value, unlike the other five handlers here.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")> _
    Public Delegate Sub InsertRecordCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")> _
    Public Delegate Sub RetrieveProviderCodeCompletedEventHandler(ByVal sender As Object, ByVal e As RetrieveProviderCodeCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")> _
    Public Delegate Sub ConvertValetTicketCompletedEventHandler(ByVal sender As Object, ByVal e As ConvertValetTicketCompletedEventArgs)

End Namespace

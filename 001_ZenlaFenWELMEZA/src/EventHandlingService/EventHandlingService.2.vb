' Declares the WCF contract a client uses to publish events to, and subscribe at, an
' event-handling service, along with the enums that travel in those messages. The enums are data
' contracts whose members are each marked EnumMember, so they cross the wire by member name rather
' than by number. The interface offers Publish and Subscribe, each in a blocking form and a
' Task-returning form bound to the same SOAP action. A client proxy or channel factory is tied to
' this interface through the configuration name on the service contract.
Imports System.Runtime.Serialization
Imports System.ServiceModel



Namespace EventHandlingService

    ''' <summary>
    ''' Values jump from 3 to 100 for Unknown. Because members are serialized by name, a name from
    ''' the other side that matches no member fails to deserialize rather than landing on Unknown.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <System.Runtime.Serialization.DataContractAttribute(Name:="EventCallbackType", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Co" &
        "ntracts.EventHandlingSvc")>
    Public Enum EventCallbackType As Integer

        <System.Runtime.Serialization.EnumMemberAttribute()>
        WebService = 1

        <System.Runtime.Serialization.EnumMemberAttribute()>
        WebPost = 2

        <System.Runtime.Serialization.EnumMemberAttribute()>
        SignalR = 3

        <System.Runtime.Serialization.EnumMemberAttribute()>
        Unknown = 100
    End Enum


    ''' <summary>
    ''' Each percentage operator sits at its plain operator's value plus 100: LessThan is 1 and
    ''' LessThanPercentage is 101, GreaterThanOrEqualTo is 4 and GreaterThanOrEqualToPercentage is
    ''' 104. Between (5) and Equal (6) have no percentage form.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <System.Runtime.Serialization.DataContractAttribute(Name:="EventConditionOperator", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Co" &
        "ntracts.EventHandlingSvc")>
    Public Enum EventConditionOperator As Integer

        <System.Runtime.Serialization.EnumMemberAttribute()>
        LessThan = 1

        <System.Runtime.Serialization.EnumMemberAttribute()>
        LessThanOrEqualTo = 2

        <System.Runtime.Serialization.EnumMemberAttribute()>
        GreaterThan = 3

        <System.Runtime.Serialization.EnumMemberAttribute()>
        GreaterThanOrEqualTo = 4

        <System.Runtime.Serialization.EnumMemberAttribute()>
        Between = 5

        <System.Runtime.Serialization.EnumMemberAttribute()>
        Equal = 6

        <System.Runtime.Serialization.EnumMemberAttribute()>
        LessThanPercentage = 101

        <System.Runtime.Serialization.EnumMemberAttribute()>
        LessThanOrEqualToPercentage = 102

        <System.Runtime.Serialization.EnumMemberAttribute()>
        GreaterThanPercentage = 103

        <System.Runtime.Serialization.EnumMemberAttribute()>
        GreaterThanOrEqualToPercentage = 104
    End Enum


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <System.Runtime.Serialization.DataContractAttribute(Name:="EventConditionType", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Co" &
        "ntracts.EventHandlingSvc")>
    Public Enum EventConditionType As Integer

        <System.Runtime.Serialization.EnumMemberAttribute()>
        PropertyId = 1

        <System.Runtime.Serialization.EnumMemberAttribute()>
        ModuleId = 2

        <System.Runtime.Serialization.EnumMemberAttribute()>
        Custom = 100
    End Enum


    ''' <summary>
    ''' ConfigurationName must equal the contract named on the client endpoint in configuration, or
    ''' the proxy cannot find its endpoint.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>
    <System.ServiceModel.ServiceContractAttribute(ConfigurationName:="EventHandlingService.IEventHandlingService")>
    Public Interface IEventHandlingService

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IEventHandlingService/Publish", ReplyAction:="http://tempuri.org/IEventHandlingService/PublishResponse")>
        Function Publish(ByVal request As PublishRequest) As PublishResponse

        ''' <summary>
        ''' Shares Publish's Action and ReplyAction, so WCF treats both as one operation. Callers
        ''' can await this form or block on Publish, and the message is the same either way.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IEventHandlingService/Publish", ReplyAction:="http://tempuri.org/IEventHandlingService/PublishResponse")>
        Function PublishAsync(ByVal request As PublishRequest) As System.Threading.Tasks.Task(Of PublishResponse)

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IEventHandlingService/Subscribe", ReplyAction:="http://tempuri.org/IEventHandlingService/SubscribeResponse")>
        Function Subscribe(ByVal request As SubscribeRequest) As SubscribeResponse

        ''' <summary>
        ''' Task form of Subscribe, bound to the same actions in the same way.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IEventHandlingService/Subscribe", ReplyAction:="http://tempuri.org/IEventHandlingService/SubscribeResponse")>
        Function SubscribeAsync(ByVal request As SubscribeRequest) As System.Threading.Tasks.Task(Of SubscribeResponse)
    End Interface
End Namespace

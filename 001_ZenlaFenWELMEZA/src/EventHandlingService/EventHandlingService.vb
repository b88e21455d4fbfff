' Defines the message types and the client proxy for a remote event service that has two
' operations: publishing an event and subscribing to one. A caller builds a PublishRequest from an
' EventDefinition, optional EventCondition filters and EventData name/value pairs, or builds a
' SubscribeRequest that carries an EventCallback in place of the data. The caller then passes it
' to EventHandlingServiceClient. Its Publish, Subscribe and Async methods hand the request to the
' WCF channel and return a PublishResponse or SubscribeResponse, which add no members to
' BaseResponse. The request classes only store values. The nested value classes keep unknown
' incoming members and raise PropertyChanged when a setter stores a new value.
Imports System.ComponentModel

Imports ZenlaFen.WELMEZA.UserService

Namespace EventHandlingService


    ''' <summary>
    ''' A SERIALIZABLE class that is used in the request to Publish an event.
    ''' </summary>
    <Serializable()>
    <DebuggerStepThrough()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <Runtime.Serialization.DataContractAttribute(Name:="PublishRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/RALRANOR.Directory.Web.Services.Contracts.EventHandlingSvc")>
    Public Class PublishRequest
        Inherits SecuredRequest

        ''' <summary>
        ''' OptionalField lets the [Serializable] field-based formatters read a payload that lacks
        ''' this field. The field is then left at its default: Nothing for references, 0 for
        ''' Integer.
        ''' </summary>
        <Runtime.Serialization.OptionalFieldAttribute()>
        Private EventField As EventDefinition

        <Runtime.Serialization.OptionalFieldAttribute()>
        Private EventConditionsField As EventCondition()

        <Runtime.Serialization.OptionalFieldAttribute()>
        Private EventDataField As EventData()

        <Runtime.Serialization.OptionalFieldAttribute()>
        Private PropertyIdField As Integer

        <Runtime.Serialization.OptionalFieldAttribute()>
        Private ServiceCallerIdField As Integer

        ''' <summary>
        ''' DataMember sets no Name or Order, so the element is named after the property ("Event";
        ''' the brackets only escape the keyword). Members are written after the SecuredRequest
        ''' members, in alphabetical order. Renaming a property therefore changes the wire format,
        ''' but moving its declaration does not.
        ''' </summary>
        <Runtime.Serialization.DataMemberAttribute()>
        Public Property [Event] As EventDefinition
            Get
                Return Me.EventField
            End Get
            Set(value As EventDefinition)
                Me.EventField = value
            End Set
        End Property

        ''' <summary>
        ''' DataContractSerializer writes Nothing as a nil element and an empty array as an empty
        ''' element, so the receiver can tell the two apart.
        ''' </summary>
        <Runtime.Serialization.DataMemberAttribute()>
        Public Property EventConditions As EventCondition()
            Get
                Return Me.EventConditionsField
            End Get
            Set(value As EventCondition())
                Me.EventConditionsField = value
            End Set
        End Property

        ''' <summary>
        ''' Name/Value pairs sent along with the event. This class does not check for duplicate or
        ''' Nothing names.
        ''' </summary>
        <Runtime.Serialization.DataMemberAttribute()>
        Public Property EventData As EventData()
            Get
                Return Me.EventDataField
            End Get
            Set(value As EventData())
                Me.EventDataField = value
            End Set
        End Property

        ''' <summary>
        ''' No IsRequired or EmitDefaultValue setting is given, so an unset Integer is still sent,
        ''' as 0, and cannot be told apart from an explicit 0.
        ''' </summary>
        <Runtime.Serialization.DataMemberAttribute()>
        Public Property PropertyId As Integer
            Get
                Return Me.PropertyIdField
            End Get
            Set(value As Integer)
                Me.PropertyIdField = value
            End Set
        End Property

        ''' <summary>
        ''' Like PropertyId, this is 0 unless the caller sets it.
        ''' </summary>
        <Runtime.Serialization.DataMemberAttribute()>
        Public Property ServiceCallerId As Integer
            Get
                Return Me.ServiceCallerIdField
            End Get
            Set(value As Integer)
                Me.ServiceCallerIdField = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' A SERIALIZABLE class that is used in the request to Subscribe for an event.
    ''' </summary>
    <Serializable()>
    <DebuggerStepThrough()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <Runtime.Serialization.DataContractAttribute(Name:="SubscribeRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/RALRANOR.Directory.Web.Services.Contracts.EventHandlingSvc")>
    Public Class SubscribeRequest
        Inherits SecuredRequest

        <Runtime.Serialization.OptionalFieldAttribute()>
        Private EventField As EventDefinition

        ''' <summary>
        ''' Carries an Address string and an EventCallbackType. Both are stored exactly as given,
        ''' with no checks here.
        ''' </summary>
        <Runtime.Serialization.OptionalFieldAttribute()>
        Private EventCallbackInfoField As EventCallback

        <Runtime.Serialization.OptionalFieldAttribute()>
        Private EventConditionsField As EventCondition()

        <Runtime.Serialization.OptionalFieldAttribute()>
        Private PropertyIdField As Integer

        <Runtime.Serialization.OptionalFieldAttribute()>
        Private ServiceCallerIdField As Integer

        ''' <summary>
        ''' This is the only String member of the request. When unset it is sent as a nil element.
        ''' </summary>
        <Runtime.Serialization.OptionalFieldAttribute()>
        Private SubscriptionIdField As String

        ''' <summary>
        ''' Uses the same wire naming and ordering rules as PublishRequest. This type has both
        ''' EventCallbackInfo and SubscriptionId, but no EventData.
        ''' </summary>
        <Runtime.Serialization.DataMemberAttribute()>
        Public Property [Event] As EventDefinition
            Get
                Return Me.EventField
            End Get
            Set(value As EventDefinition)
                Me.EventField = value
            End Set
        End Property

        <Runtime.Serialization.DataMemberAttribute()>
        Public Property EventCallbackInfo As EventCallback
            Get
                Return Me.EventCallbackInfoField
            End Get
            Set(value As EventCallback)
                Me.EventCallbackInfoField = value
            End Set
        End Property

        <Runtime.Serialization.DataMemberAttribute()>
        Public Property EventConditions As EventCondition()
            Get
                Return Me.EventConditionsField
            End Get
            Set(value As EventCondition())
                Me.EventConditionsField = value
            End Set
        End Property

        <Runtime.Serialization.DataMemberAttribute()>
        Public Property PropertyId As Integer
            Get
                Return Me.PropertyIdField
            End Get
            Set(value As Integer)
                Me.PropertyIdField = value
            End Set
        End Property

        <Runtime.Serialization.DataMemberAttribute()>
        Public Property ServiceCallerId As Integer
            Get
                Return Me.ServiceCallerIdField
            End Get
            Set(value As Integer)
                Me.ServiceCallerIdField = value
            End Set
        End Property

        <Runtime.Serialization.DataMemberAttribute()>
        Public Property SubscriptionId As String
            Get
                Return Me.SubscriptionIdField
            End Get
            Set(value As String)
                Me.SubscriptionIdField = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' A class that contains publish event information
    ''' </summary>
    <Serializable()>
    <DebuggerStepThrough()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <Runtime.Serialization.DataContractAttribute(Name:="EventDefinition", [Namespace]:="http://schemas.datacontract.org/2004/07/RALRANOR.Directory.Web.Services.Contracts.EventHandlingSvc")>
    Public Class EventDefinition
        Implements Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' NonSerialized keeps the extension data out of [Serializable] field serialization.
        ''' DataContractSerializer reads and writes it through the ExtensionData property instead.
        ''' </summary>
        <NonSerialized()>
        Private extensionDataField As Runtime.Serialization.ExtensionDataObject
        <Runtime.Serialization.OptionalFieldAttribute()>
        Private ModuleIdField As Integer
        <Runtime.Serialization.OptionalFieldAttribute()>
        Private NameField As String
        ''' <summary>
        ''' When no handler is attached, RaiseEvent does nothing, so setters may raise this event
        ''' freely.
        ''' </summary>
        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged


        ''' <summary>
        ''' During deserialization the serializer puts members it does not recognise here and writes
        ''' them out again when the object is serialized again. This keeps fields sent by a newer
        ''' contract through a round trip.
        ''' </summary>
        Public Property ExtensionData As Runtime.Serialization.ExtensionDataObject Implements Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As Runtime.Serialization.ExtensionDataObject)

                Me.extensionDataField = value
            End Set
        End Property
        <Runtime.Serialization.DataMemberAttribute()>
        Public Property ModuleId As Integer
            Get
                Return Me.ModuleIdField
            End Get
            Set(value As Integer)
                ' Value types are compared with Equals. Setting ModuleId to 5 twice raises
                ' PropertyChanged only the first time.
                If (Me.ModuleIdField.Equals(value) <> True) Then
                    Me.ModuleIdField = value
                    Me.RaisePropertyChanged("ModuleId")
                End If
            End Set
        End Property
        <Runtime.Serialization.DataMemberAttribute()>
        Public Property Name As String
            Get
                Return Me.NameField
            End Get
            Set(value As String)
                ' Strings are compared by reference, not by text. A different String instance with
                ' the same characters still counts as a change and raises the event. Assigning the
                ' same instance, or Nothing over Nothing, raises nothing.
                If (Object.ReferenceEquals(Me.NameField, value) <> True) Then
                    Me.NameField = value
                    Me.RaisePropertyChanged("Name")
                End If
            End Set
        End Property


        ''' <summary>
        ''' The argument must be the exact property name so listeners can tell which value changed.
        ''' </summary>
        Protected Sub RaisePropertyChanged(propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    ''' <summary>
    ''' A class that contains a condition for an event
    ''' </summary>
    <Serializable()>
    <DebuggerStepThrough()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <Runtime.Serialization.DataContractAttribute(Name:="EventCondition", [Namespace]:="http://schemas.datacontract.org/2004/07/RALRANOR.Directory.Web.Services.Contracts.EventHandlingSvc")>
    Public Class EventCondition
        Implements Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        <NonSerialized()>
        Private extensionDataField As Runtime.Serialization.ExtensionDataObject
        ''' <summary>
        ''' An unset operator or type field holds its enum's default value. This class does not
        ''' check the pair against Value or ValueTwo.
        ''' </summary>
        <Runtime.Serialization.OptionalFieldAttribute()>
        Private ConditionOperatorField As EventConditionOperator
        <Runtime.Serialization.OptionalFieldAttribute()>
        Private ConditionTypeField As EventConditionType
        ''' <summary>
        ''' Operands are kept as strings. Nothing in this class parses or converts them for the
        ''' chosen ConditionType.
        ''' </summary>
        <Runtime.Serialization.OptionalFieldAttribute()>
        Private ValueField As String
        <Runtime.Serialization.OptionalFieldAttribute()>
        Private ValueTwoField As String

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Same round-trip store for unknown members as in EventDefinition.
        ''' </summary>
        Public Property ExtensionData As Runtime.Serialization.ExtensionDataObject Implements Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As Runtime.Serialization.ExtensionDataObject)

                Me.extensionDataField = value
            End Set
        End Property
        <Runtime.Serialization.DataMemberAttribute()>
        Public Property ConditionOperator As EventConditionOperator
            Get
                Return Me.ConditionOperatorField
            End Get
            Set(value As EventConditionOperator)
                ' Enum values are compared with Equals, so assigning the current member again
                ' raises nothing.
                If (Me.ConditionOperatorField.Equals(value) <> True) Then
                    Me.ConditionOperatorField = value
                    Me.RaisePropertyChanged("ConditionOperator")
                End If
            End Set
        End Property
        <Runtime.Serialization.DataMemberAttribute()>
        Public Property ConditionType As EventConditionType
            Get
                Return Me.ConditionTypeField
            End Get
            Set(value As EventConditionType)
                If (Me.ConditionTypeField.Equals(value) <> True) Then
                    Me.ConditionTypeField = value
                    Me.RaisePropertyChanged("ConditionType")
                End If
            End Set
        End Property
        <Runtime.Serialization.DataMemberAttribute()>
        Public Property Value As String
            Get
                Return Me.ValueField
            End Get
            Set(value As String)
                ' Uses the reference comparison described for EventDefinition.Name, so an equal
                ' but separate string still raises Value.
                If (Object.ReferenceEquals(Me.ValueField, value) <> True) Then
                    Me.ValueField = value
                    Me.RaisePropertyChanged("Value")
                End If
            End Set
        End Property
        <Runtime.Serialization.DataMemberAttribute()>
        Public Property ValueTwo As String
            Get
                Return Me.ValueTwoField
            End Get
            Set(value As String)
                ' Same reference rule as Value. It is changed on its own, so setting both operands
                ' raises two separate events.
                If (Object.ReferenceEquals(Me.ValueTwoField, value) <> True) Then
                    Me.ValueTwoField = value
                    Me.RaisePropertyChanged("ValueTwo")
                End If
            End Set
        End Property
        Protected Sub RaisePropertyChanged(propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    ''' <summary>
    ''' A Class that contains a named value of event data
    ''' </summary>
    <Serializable()>
    <DebuggerStepThrough()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <Runtime.Serialization.DataContractAttribute(Name:="EventData", [Namespace]:="http://schemas.datacontract.org/2004/07/RALRANOR.Directory.Web.Services.Contracts.EventHandlingSvc")>
    Public Class EventData
        Implements Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Excluded from field serialization. The data contract path fills it through
        ''' ExtensionData.
        ''' </summary>
        <NonSerialized()>
        Private extensionDataField As Runtime.Serialization.ExtensionDataObject
        <Runtime.Serialization.OptionalFieldAttribute()>
        Private NameField As String
        <Runtime.Serialization.OptionalFieldAttribute()>
        Private ValueField As String

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Public Property ExtensionData As Runtime.Serialization.ExtensionDataObject Implements Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As Runtime.Serialization.ExtensionDataObject)

                Me.extensionDataField = value
            End Set
        End Property
        <Runtime.Serialization.DataMemberAttribute()>
        Public Property Name As String
            Get
                Return Me.NameField
            End Get
            Set(value As String)
                ' A reference check: a new string with the same text raises Name again.
                If (Object.ReferenceEquals(Me.NameField, value) <> True) Then
                    Me.NameField = value
                    Me.RaisePropertyChanged("Name")
                End If
            End Set
        End Property
        <Runtime.Serialization.DataMemberAttribute()>
        Public Property Value As String
            Get
                Return Me.ValueField
            End Get
            Set(value As String)
                ' A reference check: a new string with the same text raises Value again.
                If (Object.ReferenceEquals(Me.ValueField, value) <> True) Then
                    Me.ValueField = value
                    Me.RaisePropertyChanged("Value")
                End If
            End Set
        End Property
        Protected Sub RaisePropertyChanged(propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    ''' <summary>
    ''' A callback class that contains callback information
    ''' </summary>
    <Serializable()>
    <DebuggerStepThrough()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <Runtime.Serialization.DataContractAttribute(Name:="EventCallback", [Namespace]:="http://schemas.datacontract.org/2004/07/RALRANOR.Directory.Web.Services.Contracts.EventHandlingSvc")>
    Public Class EventCallback
        Implements Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        <NonSerialized()>
        Private extensionDataField As Runtime.Serialization.ExtensionDataObject
        ''' <summary>
        ''' Stored exactly as given. No format is checked in this class.
        ''' </summary>
        <Runtime.Serialization.OptionalFieldAttribute()>
        Private AddressField As String
        <Runtime.Serialization.OptionalFieldAttribute()>
        Private CallbackTypeField As EventCallbackType

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Public Property ExtensionData As Runtime.Serialization.ExtensionDataObject Implements Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As Runtime.Serialization.ExtensionDataObject)

                Me.extensionDataField = value
            End Set
        End Property
        <Runtime.Serialization.DataMemberAttribute()>
        Public Property Address As String
            Get
                Return Me.AddressField
            End Get
            Set(value As String)
                ' A reference check, as in the other string setters.
                If (Object.ReferenceEquals(Me.AddressField, value) <> True) Then
                    Me.AddressField = value
                    Me.RaisePropertyChanged("Address")
                End If
            End Set
        End Property
        <Runtime.Serialization.DataMemberAttribute()>
        Public Property CallbackType As EventCallbackType
            Get
                Return Me.CallbackTypeField
            End Get
            Set(value As EventCallbackType)
                ' An enum comparison; an unchanged member raises no event.
                If (Me.CallbackTypeField.Equals(value) <> True) Then
                    Me.CallbackTypeField = value
                    Me.RaisePropertyChanged("CallbackType")
                End If
            End Set
        End Property
        Protected Sub RaisePropertyChanged(propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' A SERIALIZABLE class to use to return the result of a Publish request.
    '''   Contains BaseResponse result through System.Runtime.Serialization.DataMemberAttribute
    ''' </summary>
    <Serializable()>
    <DebuggerStepThrough()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <Runtime.Serialization.DataContractAttribute(Name:="PublishResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/RALRANOR.Directory.Web.Services.Contracts.EventHandlingSvc")>
    Public Class PublishResponse
        Inherits BaseResponse

    End Class
    ''' <summary>
    ''' A SERIALIZABLE class to use to return the result of a Subscribe request.
    '''   Contains BaseResponse result through System.Runtime.Serialization.DataMemberAttribute
    ''' </summary>
    <Serializable()>
    <DebuggerStepThrough()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <Runtime.Serialization.DataContractAttribute(Name:="SubscribeResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/RALRANOR.Directory.Web.Services.Contracts.EventHandlingSvc")>
    Public Class SubscribeResponse
        Inherits BaseResponse

    End Class

    ''' <summary>
    ''' A WCF proxy. ClientBase creates and opens the channel the first time Channel is used and
    ''' then reuses it. The instance is a communication object, so it should be closed after use, or
    ''' aborted if it faults.
    ''' </summary>
    <DebuggerStepThrough()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>
    Public Class EventHandlingServiceClient
        Inherits System.ServiceModel.ClientBase(Of EventHandlingService.IEventHandlingService)
        Implements EventHandlingService.IEventHandlingService

        ''' <summary>
        ''' Uses the configured endpoint for IEventHandlingService. ClientBase throws if
        ''' configuration has no matching endpoint or has more than one.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Selects an endpoint element by name, which resolves the ambiguity when several are
        ''' configured.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub

        ''' <summary>
        ''' Uses the named endpoint's binding and settings, but replaces its address with the given
        ''' URI string.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        ''' <summary>
        ''' Needs no configuration: the binding and address supplied here fully define the endpoint.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub

        ''' <summary>
        ''' Blocks until the reply arrives or the binding's send timeout expires. Faults and
        ''' communication errors surface as exceptions thrown from this call.
        ''' </summary>
        Public Function Publish(ByVal request As EventHandlingService.PublishRequest) As EventHandlingService.PublishResponse Implements EventHandlingService.IEventHandlingService.Publish
            Return MyBase.Channel.Publish(request)
        End Function

        ''' <summary>
        ''' Returns the channel's Task without awaiting it, so failures are observed on the task
        ''' rather than thrown here.
        ''' </summary>
        Public Function PublishAsync(ByVal request As EventHandlingService.PublishRequest) As System.Threading.Tasks.Task(Of EventHandlingService.PublishResponse) Implements EventHandlingService.IEventHandlingService.PublishAsync
            Return MyBase.Channel.PublishAsync(request)
        End Function

        ''' <summary>
        ''' The synchronous form of Subscribe. It blocks, and reports errors the same way as
        ''' Publish.
        ''' </summary>
        Public Function Subscribe(ByVal request As EventHandlingService.SubscribeRequest) As EventHandlingService.SubscribeResponse Implements EventHandlingService.IEventHandlingService.Subscribe
            Return MyBase.Channel.Subscribe(request)
        End Function

        ''' <summary>
        ''' Returns the channel's Task directly. Errors appear when the task is awaited.
        ''' </summary>
        Public Function SubscribeAsync(ByVal request As EventHandlingService.SubscribeRequest) As System.Threading.Tasks.Task(Of EventHandlingService.SubscribeResponse) Implements EventHandlingService.IEventHandlingService.SubscribeAsync
            Return MyBase.Channel.SubscribeAsync(request)
        End Function

    End Class

End Namespace

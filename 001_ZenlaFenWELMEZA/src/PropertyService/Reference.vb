' Defines the message shapes and the client proxy for calling a remote property service through
' WCF. Each call on PropertyServiceClient hands its request to the channel that ClientBase manages
' and returns the reply, which the DataContractSerializer maps onto the response classes;
' GetPropertiesResponse and GetPropertyResponse nest PropertyContract objects, which in turn nest
' LocationContract arrays. The entity classes raise PropertyChanged from their setters only when
' the new value differs under that setter's comparison, so they can be bound directly to views.
' ExtensionData on each entity holds XML members the client does not know, so they survive a
' read-modify-send round trip.
Namespace PropertyService
    
    ''' <summary>
    ''' The Name and Namespace in this DataContract must match the service's contract exactly; if
    ''' either differs, incoming elements are not recognised and every member comes back at its
    ''' default value or as Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="TenantContract", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Se"& _ 
        "rvices.Contracts.PropertiesSvc"),  _
     System.SerializableAttribute()>  _
    Public Class TenantContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Marked NonSerialized so that binary or [Serializable] formatting skips it; only the
        ''' DataContractSerializer fills and writes it, through ExtensionData.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets a binary stream that lacks this field still deserialize, leaving Id
        ''' at 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NameField As String
        
        ''' <summary>
        ''' The DataContractSerializer stores here any elements it cannot map to a DataMember, and
        ''' writes them back out when the object is serialized again. Browsable(false) keeps it out
        ''' of property grids.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' DataMember on the property, not the field, means the serializer reads and writes through
        ''' these accessors, so the setter, and any PropertyChanged notification, also runs during
        ''' deserialization.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Id() As Integer
            Get
                Return Me.IdField
            End Get
            Set
                ' Integer.Equals compares values, so assigning the current Id again (for example 7
                ' to 7) raises nothing and only a real change notifies listeners.
                If (Me.IdField.Equals(value) <> true) Then
                    Me.IdField = value
                    Me.RaisePropertyChanged("Id")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' When the element is absent from the message, the setter is never called and Name stays
        ''' Nothing, so callers must allow for Nothing as well as an empty string.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Name() As String
            Get
                Return Me.NameField
            End Get
            Set
                ' ReferenceEquals compares instances, not text. A name built at run time with the
                ' same characters as the current one is a different object and still raises
                ' PropertyChanged, while assigning Nothing over Nothing raises nothing.
                If (Object.ReferenceEquals(Me.NameField, value) <> true) Then
                    Me.NameField = value
                    Me.RaisePropertyChanged("Name")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Listeners attach here. VB backs this event with the hidden PropertyChangedEvent field
        ''' that RaisePropertyChanged reads.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Shared by every setter in this class, and called only after the field has been updated,
        ''' so handlers that read the property see the new value.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Copying the delegate to a local first means a handler removed on another thread
            ' between the test and the call cannot turn the invocation into a null reference.
            Dim handler As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            ' With no listeners attached the field is Nothing, and the change is stored silently.
            If (Not (handler) Is Nothing) Then
                handler(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' A reply to GetProperties. It adds only the property list to whatever
    ''' UserService.BaseResponse carries.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetPropertiesResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Se"& _ 
        "rvices.Contracts.PropertiesSvc"),  _
     System.SerializableAttribute()>  _
    Public Class GetPropertiesResponse
        Inherits UserService.BaseResponse
        
        ''' <summary>
        ''' Stays Nothing when the reply has no Properties element, which is different from an empty
        ''' array, so callers should test for Nothing before looping over it.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertiesField() As PropertyContract
        
        ''' <summary>
        ''' Unlike the entity classes, this setter raises no change notification and does no
        ''' comparison; it just stores the array reference it is given.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Properties() As PropertyContract()
            Get
                Return Me.PropertiesField
            End Get
            Set
                Me.PropertiesField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One property record as the service describes it, including its own list of locations.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="PropertyContract", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Se"& _ 
        "rvices.Contracts.PropertiesSvc"),  _
     System.SerializableAttribute()>  _
    Public Class PropertyContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Plays the same role as the ExtensionData store in TenantContract, holding unknown
        ''' elements for the round trip.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Address1Field As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Address2Field As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CodeNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LatitudeField As Double
        
        ''' <summary>
        ''' Holds the array reference only; changing an element in place neither replaces the array
        ''' nor raises any notification.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LocationsField() As LocationContract
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LongitudeField As Double
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PhoneField As String
        
        ''' <summary>
        ''' TimeZoneEnum is serialized by member name under data contracts, so a value sent by the
        ''' service that this enum does not define makes deserialization fail.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TimeZoneField As TimeZoneEnum
        
        ''' <summary>
        ''' Lets unrecognised elements of a property record pass through a read and a later write
        ''' unchanged.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Address1() As String
            Get
                Return Me.Address1Field
            End Get
            Set
                If (Object.ReferenceEquals(Me.Address1Field, value) <> true) Then
                    Me.Address1Field = value
                    Me.RaisePropertyChanged("Address1")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Address2() As String
            Get
                Return Me.Address2Field
            End Get
            Set
                If (Object.ReferenceEquals(Me.Address2Field, value) <> true) Then
                    Me.Address2Field = value
                    Me.RaisePropertyChanged("Address2")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CodeName() As String
            Get
                Return Me.CodeNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CodeNameField, value) <> true) Then
                    Me.CodeNameField = value
                    Me.RaisePropertyChanged("CodeName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Id() As Integer
            Get
                Return Me.IdField
            End Get
            Set
                If (Me.IdField.Equals(value) <> true) Then
                    Me.IdField = value
                    Me.RaisePropertyChanged("Id")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Latitude() As Double
            Get
                Return Me.LatitudeField
            End Get
            Set
                ' Double.Equals treats NaN as equal to NaN, unlike the = operator, so assigning
                ' Double.NaN over an existing NaN raises nothing. The setter stores any value it
                ' is given without checking its range.
                If (Me.LatitudeField.Equals(value) <> true) Then
                    Me.LatitudeField = value
                    Me.RaisePropertyChanged("Latitude")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Locations() As LocationContract()
            Get
                Return Me.LocationsField
            End Get
            Set
                ' Change detection is by reference: assigning the same array object again raises
                ' nothing, while a new array with identical contents raises "Locations".
                If (Object.ReferenceEquals(Me.LocationsField, value) <> true) Then
                    Me.LocationsField = value
                    Me.RaisePropertyChanged("Locations")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Longitude() As Double
            Get
                Return Me.LongitudeField
            End Get
            Set
                ' Longitude follows the same rule as Latitude: NaN over NaN is no change, and no
                ' range check is applied.
                If (Me.LongitudeField.Equals(value) <> true) Then
                    Me.LongitudeField = value
                    Me.RaisePropertyChanged("Longitude")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Name() As String
            Get
                Return Me.NameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.NameField, value) <> true) Then
                    Me.NameField = value
                    Me.RaisePropertyChanged("Name")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Phone() As String
            Get
                Return Me.PhoneField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PhoneField, value) <> true) Then
                    Me.PhoneField = value
                    Me.RaisePropertyChanged("Phone")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Defaults to the enum member whose value is 0 when the message omits TimeZone.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TimeZone() As TimeZoneEnum
            Get
                Return Me.TimeZoneField
            End Get
            Set
                ' Equals on the enum compares the underlying values, so only a different member
                ' raises "TimeZone".
                If (Me.TimeZoneField.Equals(value) <> true) Then
                    Me.TimeZoneField = value
                    Me.RaisePropertyChanged("TimeZone")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Same pattern as in TenantContract. Listeners receive this PropertyContract as the sender
        ''' and the property's name as it is spelled in each setter, so renaming a property without
        ''' updating its string breaks bindings that rely on the event.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim handler As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (handler) Is Nothing) Then
                handler(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' One location inside a property. It carries both its own Id and the PropertyId of its owner,
    ''' plus the External ids alongside them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="LocationContract", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Se"& _ 
        "rvices.Contracts.PropertiesSvc"),  _
     System.SerializableAttribute()>  _
    Public Class LocationContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' All the integer ids default to 0 when the element is missing, so 0 cannot be told apart
        ''' from an id that is actually 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ExternalLocationIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ExternalPropertyIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LocationCodeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As Integer
        
        ''' <summary>
        ''' Keeps elements this class does not know, so that a LocationContract read and sent back
        ''' loses none of them.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ExternalLocationId() As Integer
            Get
                Return Me.ExternalLocationIdField
            End Get
            Set
                ' Like every value-type setter here, it compares with Equals and raises
                ' PropertyChanged only when the stored integer actually changes.
                If (Me.ExternalLocationIdField.Equals(value) <> true) Then
                    Me.ExternalLocationIdField = value
                    Me.RaisePropertyChanged("ExternalLocationId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ExternalPropertyId() As Integer
            Get
                Return Me.ExternalPropertyIdField
            End Get
            Set
                If (Me.ExternalPropertyIdField.Equals(value) <> true) Then
                    Me.ExternalPropertyIdField = value
                    Me.RaisePropertyChanged("ExternalPropertyId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Id() As Integer
            Get
                Return Me.IdField
            End Get
            Set
                If (Me.IdField.Equals(value) <> true) Then
                    Me.IdField = value
                    Me.RaisePropertyChanged("Id")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property LocationCode() As String
            Get
                Return Me.LocationCodeField
            End Get
            Set
                ' A reference comparison, as for the other string properties: equal text held in a
                ' different instance still counts as a change.
                If (Object.ReferenceEquals(Me.LocationCodeField, value) <> true) Then
                    Me.LocationCodeField = value
                    Me.RaisePropertyChanged("LocationCode")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Name() As String
            Get
                Return Me.NameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.NameField, value) <> true) Then
                    Me.NameField = value
                    Me.RaisePropertyChanged("Name")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PropertyId() As Integer
            Get
                Return Me.PropertyIdField
            End Get
            Set
                ' Nothing checks that this PropertyId matches the Id of the PropertyContract whose
                ' Locations array holds this object.
                If (Me.PropertyIdField.Equals(value) <> true) Then
                    Me.PropertyIdField = value
                    Me.RaisePropertyChanged("PropertyId")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Same as the other entity classes: the handler is copied to a local, tested for Nothing,
        ''' then called with this object as the sender.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim handler As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (handler) Is Nothing) Then
                handler(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' A reply to GetProperty, carrying a single property record.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetPropertyResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Se"& _ 
        "rvices.Contracts.PropertiesSvc"),  _
     System.SerializableAttribute()>  _
    Public Class GetPropertyResponse
        Inherits UserService.BaseResponse
        
        ''' <summary>
        ''' Nothing when the reply has no Property element, so callers should check it before
        ''' reading members of the result.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyField As PropertyContract
        
        ''' <summary>
        ''' Brackets are needed because Property is a VB keyword; the member's name on the wire is
        ''' still Property.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property [Property]() As PropertyContract
            Get
                Return Me.PropertyField
            End Get
            Set
                Me.PropertyField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' A reply to ResolveTicketToProperty, carrying one integer id.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ResolveTicketToPropertyResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Se"& _ 
        "rvices.Contracts.PropertiesSvc"),  _
     System.SerializableAttribute()>  _
    Public Class ResolveTicketToPropertyResponse
        Inherits UserService.BaseResponse
        
        ''' <summary>
        ''' Left at 0 when the reply omits the element, which makes a missing id look the same as an
        ''' id of 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private OwningPropertyIdField As Integer
        
        ''' <summary>
        ''' A plain store with no notification, like the other response members.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property OwningPropertyId() As Integer
            Get
                Return Me.OwningPropertyIdField
            End Get
            Set
                Me.OwningPropertyIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Every operation forwards to MyBase.Channel, which ClientBase creates and opens on first use.
    ''' After a communication failure the channel is faulted and this instance cannot be reused;
    ''' Abort it and build a new client, and Close it when finished.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class PropertyServiceClient
        Inherits System.ServiceModel.ClientBase(Of ZenlaFen.WELMEZA.PropertyService.IPropertyService)
        Implements ZenlaFen.WELMEZA.PropertyService.IPropertyService
        
        ''' <summary>
        ''' Uses the single client endpoint configured for IPropertyService; ClientBase throws if
        ''' none is configured, or if more than one is configured and no name is given.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Picks the named endpoint from configuration, with its binding and address.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Takes the binding and behaviours from the named endpoint but sends to remoteAddress
        ''' instead of the configured address.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Same as the string overload, but takes an EndpointAddress object, which can also carry
        ''' an identity and headers.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Bypasses configuration entirely; the caller supplies both the binding and the address.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Blocks until the reply arrives or the binding's send timeout expires. Faults and
        ''' timeouts surface as exceptions from this call.
        ''' </summary>
        Public Function GetTenants(ByVal request As GetTenantsRequest) As GetTenantsResponse Implements IPropertyService.GetTenants
            Return MyBase.Channel.GetTenants(request)
        End Function
        
        ''' <summary>
        ''' Returns a Task that completes with the reply; a failure is raised when the Task is
        ''' awaited, not when this method returns.
        ''' </summary>
        Public Function GetTenantsAsync(ByVal request As GetTenantsRequest) As System.Threading.Tasks.Task(Of GetTenantsResponse) Implements IPropertyService.GetTenantsAsync
            Return MyBase.Channel.GetTenantsAsync(request)
        End Function
        
        ''' <summary>
        ''' A synchronous call. The Properties array of the returned response may be Nothing.
        ''' </summary>
        Public Function GetProperties(ByVal request As GetPropertiesRequest) As GetPropertiesResponse Implements IPropertyService.GetProperties
            Return MyBase.Channel.GetProperties(request)
        End Function
        
        ''' <summary>
        ''' The Task form of GetProperties; it shares this client's channel with the synchronous
        ''' calls.
        ''' </summary>
        Public Function GetPropertiesAsync(ByVal request As GetPropertiesRequest) As System.Threading.Tasks.Task(Of GetPropertiesResponse) Implements IPropertyService.GetPropertiesAsync
            Return MyBase.Channel.GetPropertiesAsync(request)
        End Function
        
        ''' <summary>
        ''' Returns a single record whose [Property] member may be Nothing.
        ''' </summary>
        Public Function GetProperty(ByVal request As GetPropertyRequest) As GetPropertyResponse Implements IPropertyService.GetProperty
            Return MyBase.Channel.GetProperty(request)
        End Function
        
        ''' <summary>
        ''' Asynchronous GetProperty; it fails on await if the channel faults.
        ''' </summary>
        Public Function GetPropertyAsync(ByVal request As GetPropertyRequest) As System.Threading.Tasks.Task(Of GetPropertyResponse) Implements IPropertyService.GetPropertyAsync
            Return MyBase.Channel.GetPropertyAsync(request)
        End Function
        
        ''' <summary>
        ''' Returns a response whose OwningPropertyId is 0 when the service leaves it out.
        ''' </summary>
        Public Function ResolveTicketToProperty(ByVal request As ResolveTicketToPropertyRequest) As ResolveTicketToPropertyResponse Implements IPropertyService.ResolveTicketToProperty
            Return MyBase.Channel.ResolveTicketToProperty(request)
        End Function
        
        ''' <summary>
        ''' The Task form of ResolveTicketToProperty, using the same channel and the same rules
        ''' about faults.
        ''' </summary>
        Public Function ResolveTicketToPropertyAsync(ByVal request As ResolveTicketToPropertyRequest) As System.Threading.Tasks.Task(Of ResolveTicketToPropertyResponse) Implements IPropertyService.ResolveTicketToPropertyAsync
            Return MyBase.Channel.ResolveTicketToPropertyAsync(request)
        End Function
    End Class
End Namespace

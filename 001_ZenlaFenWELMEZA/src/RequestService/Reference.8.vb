Namespace RequestService
    
    ''' <summary>
    ''' This class implements IExtensibleDataObject, so members the service sends that this class
    ''' does not know are kept in ExtensionData. They are written back when the object is serialized
    ''' again, and replacing or clearing ExtensionData drops them on the next send.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ReportDefinitionContract", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Contracts.Common"),  _
     System.SerializableAttribute()>  _
    Public Class ReportDefinitionContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Because of NonSerialized, the Serializable formatter path does not carry extension data,
        ''' so a copy made that way loses unknown members. Only the data contract path round-trips
        ''' them.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField only affects the Serializable formatter path, where a stream that lacks
        ''' this field still loads and leaves Id at 0. On the data contract path Id is also 0 when
        ''' the element is absent, so 0 cannot be told apart from "not sent".
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IdField As Integer
        
        ''' <summary>
        ''' Stays Nothing when the incoming message or stream has no Name. Nothing and an empty
        ''' string are different values, both for the setter check and on the wire.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NameField As String
        
        ''' <summary>
        ''' Holds the array reference that Parameters hands out and receives. Nothing here means no
        ''' array at all, which is not the same as a zero-length array.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ParametersField() As ReportParameterContract
        
        ''' <summary>
        ''' The ? suffix makes this Nullable(Of ReportTypeEnum), matching the ReportType property.
        ''' Nothing is sent as a nil element, not omitted.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ReportTypeField? As ReportTypeEnum
        
        ''' <summary>
        ''' Like NameField, this stays Nothing unless a caller sets it or a message supplies it.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SourceNameField As String
        
        ''' <summary>
        ''' Browsable(false) hides this member from property grids and designers. It is not a
        ''' DataMember, so it is never written as an element of its own, only through the unknown
        ''' members it holds.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                ' Returns Nothing until a deserializer or a caller stores an object here.
                Return Me.extensionDataField
            End Get
            Set
                ' Unlike the data properties, this setter raises no PropertyChanged, so bound
                ' views are never told that unknown members were replaced or cleared.
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' No DataMember here sets Name or Order, so the serializer uses each property name as the
        ''' element name and writes the members in alphabetical order. Renaming a property changes
        ''' both its element and its position, and the service would no longer match it.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Id() As Integer
            Get
                Return Me.IdField
            End Get
            Set
                ' Equals compares values, so assigning the current Id again raises no
                ' PropertyChanged.
                If (Me.IdField.Equals(value) <> true) Then
                    ' Example: with Id at 5, setting 7 stores 7 and then raises "Id" once, while
                    ' setting 5 again stops at the check above.
                    Me.IdField = value
                    ' The literal must stay in step with the property name, because a renamed
                    ' property that keeps an old literal notifies a name no view listens for.
                    Me.RaisePropertyChanged("Id")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' No length or content check is made here, so any string, including an empty one or
        ''' Nothing, is stored and sent as given.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Name() As String
            Get
                Return Me.NameField
            End Get
            Set
                ' ReferenceEquals compares instances, not text. An equal string from another
                ' instance still replaces the field and raises PropertyChanged, while the same
                ' instance or Nothing over Nothing raises nothing.
                If (Object.ReferenceEquals(Me.NameField, value) <> true) Then
                    ' Stores the caller's string reference. Strings are immutable, so sharing the
                    ' reference cannot change this object later.
                    Me.NameField = value
                    Me.RaisePropertyChanged("Name")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Each element is written as a full ReportParameterContract, including that element's own
        ''' ExtensionData, so unknown members also survive per parameter.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Parameters() As ReportParameterContract()
            Get
                ' Hands out the stored array itself, not a copy, so a caller who writes to an
                ' element changes this object's content without any event.
                Return Me.ParametersField
            End Get
            Set
                ' The array is compared by reference, so editing elements of the current array in
                ' place, or assigning the same array back, raises no PropertyChanged. Assign a new
                ' array to notify. Nothing goes out as a nil element and an empty array as an
                ' empty one.
                If (Object.ReferenceEquals(Me.ParametersField, value) <> true) Then
                    ' Only the reference is stored. The caller still holds the same array, and
                    ' element changes it makes later show up here and on the next send.
                    Me.ParametersField = value
                    Me.RaisePropertyChanged("Parameters")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Callers must check HasValue before reading Value, because reading Value of an empty
        ''' Nullable throws InvalidOperationException.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ReportType() As System.Nullable(Of ReportTypeEnum)
            Get
                ' Returns the Nullable as stored, so an unset or nil-received ReportType comes
                ' back without a value rather than as the enum's zero.
                Return Me.ReportTypeField
            End Get
            Set
                ' Nullable Equals treats two Nothing values as equal, so clearing an already empty
                ' ReportType raises no event. Going from Nothing to a value, or between two
                ' values, does raise one.
                If (Me.ReportTypeField.Equals(value) <> true) Then
                    Me.ReportTypeField = value
                    ' The field is assigned before the event, so handlers read the new value
                    ' through the property.
                    Me.RaisePropertyChanged("ReportType")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The same rules as Name apply: content is not checked, and the setter compares by
        ''' reference.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SourceName() As String
            Get
                Return Me.SourceNameField
            End Get
            Set
                ' Example: if SourceNameField holds a string "abc" and a separately built string
                ' "abc" is assigned, ReferenceEquals is False, so the field is replaced and
                ' "SourceName" is raised although the text is unchanged.
                If (Object.ReferenceEquals(Me.SourceNameField, value) <> true) Then
                    Me.SourceNameField = value
                    ' Raised after the store, so a handler that reads SourceName sees the new
                    ' reference.
                    Me.RaisePropertyChanged("SourceName")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Handlers run synchronously on the setter's thread, before the setter returns.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' RaiseEvent does nothing when no handler is attached, so no Nothing check is needed. The
        ''' name passed must match a property name for bound views to refresh.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' A new PropertyChangedEventArgs is built for each raise, with Me as sender. If a
            ' handler throws, the exception leaves through the calling setter after the field has
            ' already changed, so the object keeps the new value even though the assignment
            ' appeared to fail.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' These objects sit in ReportDefinitionContract.Parameters. A change raised here is not
    ''' forwarded to the owning definition, which only notifies when its array reference changes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ReportParameterContract", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Contracts.Common"),  _
     System.SerializableAttribute()>  _
    Public Class ReportParameterContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' As in ReportDefinitionContract, NonSerialized keeps unknown members out of the
        ''' Serializable formatter path, so only the data contract path round-trips them.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Stays 0 when the element or stream field is absent, so 0 reads the same as "not sent".
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IdField As Integer
        
        ''' <summary>
        ''' Stays Nothing unless it is set or received.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NameField As String
        
        ''' <summary>
        ''' ParameterType is not nullable, so an unset value holds the enum's zero value and is
        ''' still sent; it cannot express "no type".
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ParameterTypeField As ZenlaFen.WELMEZA.RequestService.ParameterType
        
        ''' <summary>
        ''' Holds the parameter's content as text, and is Nothing when unset or absent.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ValueField As String
        
        ''' <summary>
        ''' Hidden from designers, and not written as an element itself.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                ' Raises no PropertyChanged, unlike the other setters of this class.
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Elements here also follow the property names in alphabetical order: Id, Name,
        ''' ParameterType, Value. Renaming one changes the element the service reads.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Id() As Integer
            Get
                Return Me.IdField
            End Get
            Set
                ' Integer Equals compares values, so only a different number stores and notifies.
                If (Me.IdField.Equals(value) <> true) Then
                    Me.IdField = value
                    ' The owning ReportDefinitionContract does not hear this event, so a listener
                    ' has to attach to each element of the array itself.
                    Me.RaisePropertyChanged("Id")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Name() As String
            Get
                Return Me.NameField
            End Get
            Set
                ' The comparison is by reference, as in ReportDefinitionContract.Name, so an equal
                ' string from another instance still notifies.
                If (Object.ReferenceEquals(Me.NameField, value) <> true) Then
                    Me.NameField = value
                    Me.RaisePropertyChanged("Name")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Nothing here checks that the assigned value names a member of the enum. Any value of the
        ''' enum type is stored and sent as given.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ParameterType() As ZenlaFen.WELMEZA.RequestService.ParameterType
            Get
                Return Me.ParameterTypeField
            End Get
            Set
                ' Equals on the enum compares type and underlying value. Example: assigning the
                ' value already held stops here, while any other member stores and raises
                ' "ParameterType".
                If (Me.ParameterTypeField.Equals(value) <> true) Then
                    Me.ParameterTypeField = value
                    ' Raised after the store, like the other setters, so handlers read the new
                    ' value.
                    Me.RaisePropertyChanged("ParameterType")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Value() As String
            Get
                ' Returns the text exactly as stored or received, with no parsing on read.
                Return Me.ValueField
            End Get
            Set
                ' Value is plain text whatever ParameterType says, and nothing here converts it or
                ' checks it against that type.
                If (Object.ReferenceEquals(Me.ValueField, value) <> true) Then
                    ' Nothing and an empty string stay distinct: the reference check treats them
                    ' as different, and on the wire Nothing goes out as a nil element while an
                    ' empty string goes out as an empty one.
                    Me.ValueField = value
                    Me.RaisePropertyChanged("Value")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Attaching here reports changes to this one parameter only, not to its siblings in the
        ''' same array.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' An exception from a handler propagates out of the setter that raised it, after the
            ' field has already been updated.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Every operation is a synchronous pass-through that blocks until the reply arrives or the
    ''' binding's send timeout runs out. The channel opens on the first call. After a communication
    ''' failure the client is Faulted and every later call throws, so create a new client. Close it
    ''' when done, but Abort it once faulted, since Close and Dispose on a faulted client throw.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class RequestServiceGatewayClient
        Inherits System.ServiceModel.ClientBase(Of ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway)
        Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway
        
        ''' <summary>
        ''' This uses the single configured client endpoint for IRequestServiceGateway and fails if
        ''' there is none or more than one.
        ''' </summary>
        Public Sub New()
            ' Construction only reads configuration and sends nothing, so configuration errors
            ' show here, while network errors appear only on the first operation.
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' endpointConfigurationName must match the name of a client endpoint in configuration, or
        ''' construction fails.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            ' The named entry supplies the binding, the address and the behaviors together.
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' remoteAddress replaces only the address of that endpoint entry; binding and behaviors
        ''' still come from configuration. The string must be an absolute URI.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            ' The configured binding is kept, so the scheme of remoteAddress has to suit that
            ' binding, for example https when the binding uses transport security.
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' The EndpointAddress is used as built, so no string is parsed here, and any identity or
        ''' headers it carries go along with it.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' No configuration is read: binding and address come entirely from the caller.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            ' Because no configured endpoint fills any gap, the caller has to make the binding and
            ' the address fit each other.
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' A service fault surfaces as FaultException, a transport error as CommunicationException
        ''' and an expired timeout as TimeoutException. Nothing in this class retries.
        ''' </summary>
        Public Function SingleRequest(ByVal request As ZenlaFen.WELMEZA.RequestService.SingleRequestRequest) As ZenlaFen.WELMEZA.RequestService.SingleRequestResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.SingleRequest
            ' The request goes to the channel exactly as given. This class keeps no state between
            ' calls, so any ordering between operations is left to the caller and the service.
            Return MyBase.Channel.SingleRequest(request)
        End Function
        
        Public Function CreateOrUpdateMobileKey(ByVal request As ZenlaFen.WELMEZA.RequestService.CreateOrUpdateMobileKeyRequest) As ZenlaFen.WELMEZA.RequestService.CreateOrUpdateMobileKeyResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.CreateOrUpdateMobileKey
            ' A service fault is thrown, not returned, so reaching the Return means the service
            ' sent a reply.
            Return MyBase.Channel.CreateOrUpdateMobileKey(request)
        End Function
        
        Public Function FutureSingleRequest(ByVal request As ZenlaFen.WELMEZA.RequestService.FutureSingleRequestRequest) As ZenlaFen.WELMEZA.RequestService.FutureSingleRequestResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.FutureSingleRequest
            ' FutureSingleRequest uses its own request and response types, so a
            ' SingleRequestRequest cannot be passed here or the reverse.
            Return MyBase.Channel.FutureSingleRequest(request)
        End Function
        
        Public Function CancelRequest(ByVal request As ZenlaFen.WELMEZA.RequestService.CancelRequestRequest) As ZenlaFen.WELMEZA.RequestService.CancelRequestResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.CancelRequest
            ' Like every operation here, this blocks the calling thread, so a call made from a UI
            ' thread freezes it until the reply arrives or the timeout expires.
            Return MyBase.Channel.CancelRequest(request)
        End Function
        
        Public Function GetTicketFee(ByVal request As ZenlaFen.WELMEZA.RequestService.GetTicketFeeRequest) As ZenlaFen.WELMEZA.RequestService.GetTicketFeeResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetTicketFee
            ' The response is deserialized fresh for this call and shares nothing with earlier
            ' responses.
            Return MyBase.Channel.GetTicketFee(request)
        End Function
        
        Public Function PostTicketToHotel(ByVal request As ZenlaFen.WELMEZA.RequestService.PostTicketToHotelRequest) As ZenlaFen.WELMEZA.RequestService.PostTicketToHotelResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.PostTicketToHotel
            ' The request object is only read while the message is built, so the caller may reuse
            ' or change it once this returns.
            Return MyBase.Channel.PostTicketToHotel(request)
        End Function
        
        ''' <summary>
        ''' This takes RequestService.ReservationCheckinRequest, with a lowercase i. It is a
        ''' different type from ReservationService.ReservationCheckInRequest, and the two are not
        ''' interchangeable even where their members look alike.
        ''' </summary>
        Public Function ReservationCheckin(ByVal request As ZenlaFen.WELMEZA.RequestService.ReservationCheckinRequest) As ZenlaFen.WELMEZA.RequestService.ReservationCheckinResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.ReservationCheckin
            ' The channel sends the request as it stands, and this class adds no check of its
            ' members.
            Return MyBase.Channel.ReservationCheckin(request)
        End Function
        
        Public Function ValidateTicket(ByVal request As ZenlaFen.WELMEZA.RequestService.ValidateTicketRequest) As ZenlaFen.WELMEZA.RequestService.ValidateTicketResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.ValidateTicket
            ' ValidateTicket has its own message types, separate from those of GetValidations,
            ' AssignValidation and CreateExternalValidation.
            Return MyBase.Channel.ValidateTicket(request)
        End Function
        
        Public Function IsTicketInProperty(ByVal request As ZenlaFen.WELMEZA.RequestService.IsTicketInPropertyRequest) As ZenlaFen.WELMEZA.RequestService.IsTicketInPropertyResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.IsTicketInProperty
            ' A failure of any kind surfaces as an exception, so the caller can only read a result
            ' after a reply has arrived.
            Return MyBase.Channel.IsTicketInProperty(request)
        End Function
        
        ''' <summary>
        ''' A timeout or broken connection does not tell whether the service already acted on the
        ''' payment, so calling again after such a failure can submit it twice.
        ''' </summary>
        Public Function ProcessPayment(ByVal request As ZenlaFen.WELMEZA.RequestService.ProcessPaymentRequest) As ZenlaFen.WELMEZA.RequestService.ProcessPaymentResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.ProcessPayment
            ' The payment request passes through unchanged, and nothing here records whether an
            ' earlier attempt was made.
            Return MyBase.Channel.ProcessPayment(request)
        End Function
        
        ''' <summary>
        ''' The same uncertainty applies here: after a timeout, the payment, the request or both may
        ''' already have been applied by the service.
        ''' </summary>
        Public Function ProcessPaymentAndRequest(ByVal request As ZenlaFen.WELMEZA.RequestService.ProcessPaymentAndRequestRequest) As ZenlaFen.WELMEZA.RequestService.ProcessPaymentAndRequestResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.ProcessPaymentAndRequest
            ' Throws on faults and timeouts like the other calls, leaving the caller to decide
            ' whether to query the service before trying again.
            Return MyBase.Channel.ProcessPaymentAndRequest(request)
        End Function
        
        Public Function GarageAccess(ByVal request As ZenlaFen.WELMEZA.RequestService.GarageAccessRequest) As ZenlaFen.WELMEZA.RequestService.GarageAccessResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GarageAccess
            ' GarageAccess and SelfGarageAccess take different request types, so a request built
            ' for one cannot be passed to the other.
            Return MyBase.Channel.GarageAccess(request)
        End Function
        
        Public Function GetTicketPaymentDateTime(ByVal request As ZenlaFen.WELMEZA.RequestService.GetTicketPaymentDateTimeRequest) As ZenlaFen.WELMEZA.RequestService.GetTicketPaymentDateTimeResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetTicketPaymentDateTime
            ' The response is returned as deserialized, and nothing here converts its contents.
            Return MyBase.Channel.GetTicketPaymentDateTime(request)
        End Function
        
        Public Function PairTickets(ByVal request As ZenlaFen.WELMEZA.RequestService.PairTicketsRequest) As ZenlaFen.WELMEZA.RequestService.PairTicketsResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.PairTickets
            ' The pairing is carried entirely by the request, and this class holds no tickets of
            ' its own between calls.
            Return MyBase.Channel.PairTickets(request)
        End Function
        
        Public Function GetVehicleStatus(ByVal request As ZenlaFen.WELMEZA.RequestService.GetVehicleStatusRequest) As ZenlaFen.WELMEZA.RequestService.GetVehicleStatusResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetVehicleStatus
            ' GetVehicleStatus and GetVehicleInfo are separate operations with separate message
            ' types, and neither call feeds the other.
            Return MyBase.Channel.GetVehicleStatus(request)
        End Function
        
        Public Function GetVehicleInfo(ByVal request As ZenlaFen.WELMEZA.RequestService.GetVehicleInfoRequest) As ZenlaFen.WELMEZA.RequestService.GetVehicleInfoResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetVehicleInfo
            ' Each call opens no new channel of its own; it reuses the one the base class already
            ' holds.
            Return MyBase.Channel.GetVehicleInfo(request)
        End Function
        
        Public Function GetPropertyStatistics(ByVal request As ZenlaFen.WELMEZA.RequestService.GetPropertyStatisticsRequest) As ZenlaFen.WELMEZA.RequestService.GetPropertyStatisticsResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetPropertyStatistics
            Return MyBase.Channel.GetPropertyStatistics(request)
        End Function
        
        Public Function GetTicketInfo(ByVal request As ZenlaFen.WELMEZA.RequestService.GetTicketInfoRequest) As ZenlaFen.WELMEZA.RequestService.GetTicketInfoResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetTicketInfo
            ' A timeout on this read leaves no uncertain change behind from this class, which only
            ' forwards the call.
            Return MyBase.Channel.GetTicketInfo(request)
        End Function
        
        Public Function SelfGarageAccess(ByVal request As ZenlaFen.WELMEZA.RequestService.SelfGarageAccessRequest) As ZenlaFen.WELMEZA.RequestService.SelfGarageAccessResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.SelfGarageAccess
            ' Uses SelfGarageAccessRequest, which is distinct from the GarageAccessRequest used
            ' above.
            Return MyBase.Channel.SelfGarageAccess(request)
        End Function
        
        Public Function CreateExternalValidation(ByVal request As ZenlaFen.WELMEZA.RequestService.CreateExternalValidationRequest) As ZenlaFen.WELMEZA.RequestService.CreateExternalValidationResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.CreateExternalValidation
            ' The result comes back in CreateExternalValidationResponse, and nothing here stores
            ' it.
            Return MyBase.Channel.CreateExternalValidation(request)
        End Function
        
        Public Function GetTicketRating(ByVal request As ZenlaFen.WELMEZA.RequestService.GetTicketRatingRequest) As ZenlaFen.WELMEZA.RequestService.GetTicketRatingResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetTicketRating
            ' GetTicketRating and SetTicketRating are independent calls, so reading after setting
            ' sees only what the service returns.
            Return MyBase.Channel.GetTicketRating(request)
        End Function
        
        Public Function SetTicketRating(ByVal request As ZenlaFen.WELMEZA.RequestService.SetTicketRatingRequest) As ZenlaFen.WELMEZA.RequestService.SetTicketRatingResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.SetTicketRating
            ' The request is forwarded unchanged, and no local copy of the rating is kept.
            Return MyBase.Channel.SetTicketRating(request)
        End Function
        
        Public Function SaveExternalRequest(ByVal request As ZenlaFen.WELMEZA.RequestService.SaveExternalRequestRequest) As ZenlaFen.WELMEZA.RequestService.SaveExternalRequestResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.SaveExternalRequest
            ' The caller owns the request and may reuse it once this call returns.
            Return MyBase.Channel.SaveExternalRequest(request)
        End Function
        
        Public Function GetVehicleMakes(ByVal request As ZenlaFen.WELMEZA.RequestService.GetVehicleMakesRequest) As ZenlaFen.WELMEZA.RequestService.GetVehicleMakesResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetVehicleMakes
            ' Makes and models come from separate calls, so the caller carries any value from this
            ' response into a GetVehicleModelsRequest.
            Return MyBase.Channel.GetVehicleMakes(request)
        End Function
        
        Public Function GetPropertySetting(ByVal request As ZenlaFen.WELMEZA.RequestService.GetPropertySettingRequest) As ZenlaFen.WELMEZA.RequestService.GetPropertySettingResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetPropertySetting
            ' Paired by name only with SetPropertySetting. No value read here is cached for later
            ' calls.
            Return MyBase.Channel.GetPropertySetting(request)
        End Function
        
        Public Function GetRates(ByVal request As ZenlaFen.WELMEZA.RequestService.GetRatesRequest) As ZenlaFen.WELMEZA.RequestService.GetRatesResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetRates
            ' Rates are fetched on every call, since this class keeps no cache between calls.
            Return MyBase.Channel.GetRates(request)
        End Function
        
        Public Function GetDiscounts(ByVal request As ZenlaFen.WELMEZA.RequestService.GetDiscountsRequest) As ZenlaFen.WELMEZA.RequestService.GetDiscountsResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetDiscounts
            ' Each call makes a fresh round trip, and earlier results are not reused.
            Return MyBase.Channel.GetDiscounts(request)
        End Function
        
        Public Function GetRoomVehicles(ByVal request As ZenlaFen.WELMEZA.RequestService.GetRoomVehiclesRequest) As ZenlaFen.WELMEZA.RequestService.GetRoomVehiclesResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetRoomVehicles
            Return MyBase.Channel.GetRoomVehicles(request)
        End Function
        
        Public Function CreateRequestHash(ByVal request As ZenlaFen.WELMEZA.RequestService.CreateRequestHashRequest) As ZenlaFen.WELMEZA.RequestService.CreateRequestHashResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.CreateRequestHash
            ' This class passes nothing from this response into ResolveRequestHash, so the caller
            ' must carry whatever the response holds into that request.
            Return MyBase.Channel.CreateRequestHash(request)
        End Function
        
        Public Function ResolveRequestHash(ByVal request As ZenlaFen.WELMEZA.RequestService.ResolveRequestHashRequest) As ZenlaFen.WELMEZA.RequestService.ResolveRequestHashResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.ResolveRequestHash
            ' The request must carry what an earlier CreateRequestHash returned, because this
            ' class keeps no record of it.
            Return MyBase.Channel.ResolveRequestHash(request)
        End Function
        
        Public Function GetValidations(ByVal request As ZenlaFen.WELMEZA.RequestService.GetValidationsRequest) As ZenlaFen.WELMEZA.RequestService.GetValidationsResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetValidations
            ' The result is returned as deserialized, with no filtering here.
            Return MyBase.Channel.GetValidations(request)
        End Function
        
        Public Function AssignValidation(ByVal request As ZenlaFen.WELMEZA.RequestService.AssignValidationRequest) As ZenlaFen.WELMEZA.RequestService.AssignValidationResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.AssignValidation
            ' Forwarded unchanged, and nothing here checks the request against a prior
            ' GetValidations result.
            Return MyBase.Channel.AssignValidation(request)
        End Function
        
        Public Function SaveDriverInfo(ByVal request As ZenlaFen.WELMEZA.RequestService.SaveDriverInfoRequest) As ZenlaFen.WELMEZA.RequestService.SaveDriverInfoResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.SaveDriverInfo
            ' The request passes through without any check of its driver fields by this class.
            Return MyBase.Channel.SaveDriverInfo(request)
        End Function
        
        Public Function GetEmployees(ByVal request As ZenlaFen.WELMEZA.RequestService.GetEmployeesRequest) As ZenlaFen.WELMEZA.RequestService.GetEmployeesResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetEmployees
            ' GetEmployees and GetEmployeeTypes are separate operations with separate message
            ' types.
            Return MyBase.Channel.GetEmployees(request)
        End Function
        
        Public Function GetGuestTypes(ByVal request As ZenlaFen.WELMEZA.RequestService.GetGuestTypesRequest) As ZenlaFen.WELMEZA.RequestService.GetGuestTypesResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetGuestTypes
            Return MyBase.Channel.GetGuestTypes(request)
        End Function
        
        Public Function GetShiftNumbers(ByVal request As ZenlaFen.WELMEZA.RequestService.GetShiftNumbersRequest) As ZenlaFen.WELMEZA.RequestService.GetShiftNumbersResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetShiftNumbers
            Return MyBase.Channel.GetShiftNumbers(request)
        End Function
        
        Public Function GetAreas(ByVal request As ZenlaFen.WELMEZA.RequestService.GetAreasRequest) As ZenlaFen.WELMEZA.RequestService.GetAreasResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetAreas
            Return MyBase.Channel.GetAreas(request)
        End Function
        
        Public Function GetEventTypes(ByVal request As ZenlaFen.WELMEZA.RequestService.GetEventTypesRequest) As ZenlaFen.WELMEZA.RequestService.GetEventTypesResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetEventTypes
            Return MyBase.Channel.GetEventTypes(request)
        End Function
        
        Public Function GetCompanies(ByVal request As ZenlaFen.WELMEZA.RequestService.GetCompaniesRequest) As ZenlaFen.WELMEZA.RequestService.GetCompaniesResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetCompanies
            Return MyBase.Channel.GetCompanies(request)
        End Function
        
        Public Function ChangeRate(ByVal request As ZenlaFen.WELMEZA.RequestService.ChangeRateRequest) As ZenlaFen.WELMEZA.RequestService.ChangeRateResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.ChangeRate
            ' ChangeRate and SetDefaultRate use different message types and are not
            ' interchangeable.
            Return MyBase.Channel.ChangeRate(request)
        End Function
        
        Public Function ResetMonthlyStatus(ByVal request As ZenlaFen.WELMEZA.RequestService.ResetMonthlyStatusRequest) As ZenlaFen.WELMEZA.RequestService.ResetMonthlyStatusResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.ResetMonthlyStatus
            ' The call blocks until the service replies, like every other call here, and nothing
            ' is retried.
            Return MyBase.Channel.ResetMonthlyStatus(request)
        End Function
        
        Public Function GetLocations(ByVal request As ZenlaFen.WELMEZA.RequestService.GetLocationsRequest) As ZenlaFen.WELMEZA.RequestService.GetLocationsResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetLocations
            Return MyBase.Channel.GetLocations(request)
        End Function
        
        ''' <summary>
        ''' After a timeout the ticket may already exist on the service, so a repeat call can create
        ''' a second one.
        ''' </summary>
        Public Function CreateTicket(ByVal request As ZenlaFen.WELMEZA.RequestService.CreateTicketRequest) As ZenlaFen.WELMEZA.RequestService.CreateTicketResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.CreateTicket
            Return MyBase.Channel.CreateTicket(request)
        End Function
        
        Public Function AddMonthlyActivity(ByVal request As ZenlaFen.WELMEZA.RequestService.AddMonthlyActivityRequest) As ZenlaFen.WELMEZA.RequestService.AddMonthlyActivityResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.AddMonthlyActivity
            ' A repeated call after a timeout is sent again as a new message, because this class
            ' keeps no record of earlier sends.
            Return MyBase.Channel.AddMonthlyActivity(request)
        End Function
        
        Public Function GetMonthlyParkers(ByVal request As ZenlaFen.WELMEZA.RequestService.GetMonthlyParkersRequest) As ZenlaFen.WELMEZA.RequestService.GetMonthlyParkersResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetMonthlyParkers
            Return MyBase.Channel.GetMonthlyParkers(request)
        End Function
        
        Public Function SaveMonthlyParker(ByVal request As ZenlaFen.WELMEZA.RequestService.SaveMonthlyParkerRequest) As ZenlaFen.WELMEZA.RequestService.SaveMonthlyParkerResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.SaveMonthlyParker
            ' SaveMonthlyParker and RemoveMonthlyParker are separate calls, and nothing here
            ' orders or links them.
            Return MyBase.Channel.SaveMonthlyParker(request)
        End Function
        
        Public Function GetVehicleModels(ByVal request As ZenlaFen.WELMEZA.RequestService.GetVehicleModelsRequest) As ZenlaFen.WELMEZA.RequestService.GetVehicleModelsResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetVehicleModels
            ' The request must carry whatever make value it needs, because nothing from
            ' GetVehicleMakes is kept here.
            Return MyBase.Channel.GetVehicleModels(request)
        End Function
        
        Public Function GetMonthlyParker(ByVal request As ZenlaFen.WELMEZA.RequestService.GetMonthlyParkerRequest) As ZenlaFen.WELMEZA.RequestService.GetMonthlyParkerResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetMonthlyParker
            ' The singular form, taking GetMonthlyParkerRequest. The plural GetMonthlyParkers uses
            ' its own message types, so one request cannot be passed to the other.
            Return MyBase.Channel.GetMonthlyParker(request)
        End Function
        
        ''' <summary>
        ''' The method name is plural, but the message types are GetMonthlyParkerVisitRequest and
        ''' GetMonthlyParkerVisitResponse.
        ''' </summary>
        Public Function GetMonthlyParkerVisits(ByVal request As ZenlaFen.WELMEZA.RequestService.GetMonthlyParkerVisitRequest) As ZenlaFen.WELMEZA.RequestService.GetMonthlyParkerVisitResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetMonthlyParkerVisits
            Return MyBase.Channel.GetMonthlyParkerVisits(request)
        End Function
        
        Public Function GetPayments(ByVal request As ZenlaFen.WELMEZA.RequestService.GetPaymentsRequest) As ZenlaFen.WELMEZA.RequestService.GetPaymentsResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetPayments
            Return MyBase.Channel.GetPayments(request)
        End Function
        
        Public Function SetPropertySetting(ByVal request As ZenlaFen.WELMEZA.RequestService.SetPropertySettingRequest) As ZenlaFen.WELMEZA.RequestService.SetPropertySettingResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.SetPropertySetting
            ' Nothing read earlier through GetPropertySetting is updated locally, so a later read
            ' goes back to the service.
            Return MyBase.Channel.SetPropertySetting(request)
        End Function
        
        Public Function GetAccessTimeZones(ByVal request As ZenlaFen.WELMEZA.RequestService.GetAccessTimeZonesRequest) As ZenlaFen.WELMEZA.RequestService.GetAccessTimeZonesResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetAccessTimeZones
            Return MyBase.Channel.GetAccessTimeZones(request)
        End Function
        
        Public Function GetVehicleColors(ByVal request As ZenlaFen.WELMEZA.RequestService.GetVehicleColorsRequest) As ZenlaFen.WELMEZA.RequestService.GetVehicleColorsResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetVehicleColors
            Return MyBase.Channel.GetVehicleColors(request)
        End Function
        
        Public Function GetStates(ByVal request As ZenlaFen.WELMEZA.RequestService.GetStatesRequest) As ZenlaFen.WELMEZA.RequestService.GetStatesResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetStates
            Return MyBase.Channel.GetStates(request)
        End Function
        
        Public Function SetDefaultRate(ByVal request As ZenlaFen.WELMEZA.RequestService.SetDefaultRateRequest) As ZenlaFen.WELMEZA.RequestService.SetDefaultRateResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.SetDefaultRate
            ' SetDefaultRate is separate from ChangeRate, and the two use different message types.
            Return MyBase.Channel.SetDefaultRate(request)
        End Function
        
        Public Function GetEmployeeTypes(ByVal request As ZenlaFen.WELMEZA.RequestService.GetEmployeeTypesRequest) As ZenlaFen.WELMEZA.RequestService.GetEmployeeTypesResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetEmployeeTypes
            Return MyBase.Channel.GetEmployeeTypes(request)
        End Function
        
        Public Function RemoveMonthlyParker(ByVal request As ZenlaFen.WELMEZA.RequestService.RemoveMonthlyParkerRequest) As ZenlaFen.WELMEZA.RequestService.RemoveMonthlyParkerResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.RemoveMonthlyParker
            ' The request passes through unchanged, with no local check that the parker exists.
            Return MyBase.Channel.RemoveMonthlyParker(request)
        End Function
        
        Public Function CreatePickupRequest(ByVal request As ZenlaFen.WELMEZA.RequestService.CreatePickupRequestRequest) As ZenlaFen.WELMEZA.RequestService.CreatePickupRequestResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.CreatePickupRequest
            ' Forwarded like the others, and the response is returned without inspection.
            Return MyBase.Channel.CreatePickupRequest(request)
        End Function
        
        Public Function GetGateVendTypes(ByVal request As ZenlaFen.WELMEZA.RequestService.GetGateVendTypesRequest) As ZenlaFen.WELMEZA.RequestService.GetGateVendTypesResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetGateVendTypes
            Return MyBase.Channel.GetGateVendTypes(request)
        End Function
        
        Public Function UpdateTicket(ByVal request As ZenlaFen.WELMEZA.RequestService.UpdateTicketRequest) As ZenlaFen.WELMEZA.RequestService.UpdateTicketResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.UpdateTicket
            ' UpdateTicket has its own message types, distinct from CreateTicket and from
            ' ReparkTicket.
            Return MyBase.Channel.UpdateTicket(request)
        End Function
        
        Public Function GetMonitor(ByVal request As ZenlaFen.WELMEZA.RequestService.GetMonitorRequest) As ZenlaFen.WELMEZA.RequestService.GetMonitorResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetMonitor
            Return MyBase.Channel.GetMonitor(request)
        End Function
        
        Public Function CleanupTicket(ByVal request As ZenlaFen.WELMEZA.RequestService.CleanupTicketRequest) As ZenlaFen.WELMEZA.RequestService.CleanupTicketResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.CleanupTicket
            ' Forwarded as given, and no ticket state is held in this class.
            Return MyBase.Channel.CleanupTicket(request)
        End Function
        
        Public Function ReparkTicket(ByVal request As ZenlaFen.WELMEZA.RequestService.ReparkTicketRequest) As ZenlaFen.WELMEZA.RequestService.ReparkTicketResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.ReparkTicket
            ' ReparkTicket is a separate operation from UpdateTicket, with its own request type.
            Return MyBase.Channel.ReparkTicket(request)
        End Function
        
        Public Function CreateUser(ByVal request As ZenlaFen.WELMEZA.RequestService.CreateUserRequest) As ZenlaFen.WELMEZA.RequestService.CreateUserResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.CreateUser
            ' The new user is only known through the response, since this class stores nothing.
            Return MyBase.Channel.CreateUser(request)
        End Function
        
        Public Function GetUsers(ByVal request As ZenlaFen.WELMEZA.RequestService.GetUsersRequest) As ZenlaFen.WELMEZA.RequestService.GetUsersResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetUsers
            ' GetUsers and GetUsersByTenant take different request types, so a request for one
            ' cannot be passed to the other.
            Return MyBase.Channel.GetUsers(request)
        End Function
        
        ''' <summary>
        ''' GetDevices takes DeviceRequest and returns DeviceResponse, without the Get prefix the
        ''' other message types use.
        ''' </summary>
        Public Function GetDevices(ByVal request As ZenlaFen.WELMEZA.RequestService.DeviceRequest) As ZenlaFen.WELMEZA.RequestService.DeviceResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetDevices
            Return MyBase.Channel.GetDevices(request)
        End Function
        
        Public Function GetUsersByTenant(ByVal request As ZenlaFen.WELMEZA.RequestService.GetUsersByTenantRequest) As ZenlaFen.WELMEZA.RequestService.GetUsersByTenantResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetUsersByTenant
            ' The tenant selection travels inside the request, and this class adds nothing to it.
            Return MyBase.Channel.GetUsersByTenant(request)
        End Function
        
        ''' <summary>
        ''' This returns SharedAccountsResponse, plural, for a SharedAccountRequest, singular.
        ''' </summary>
        Public Function GetSharedAccount(ByVal request As ZenlaFen.WELMEZA.RequestService.SharedAccountRequest) As ZenlaFen.WELMEZA.RequestService.SharedAccountsResponse Implements ZenlaFen.WELMEZA.RequestService.IRequestServiceGateway.GetSharedAccount
            ' The channel call is the only step, and no conversion happens between request and
            ' response.
            Return MyBase.Channel.GetSharedAccount(request)
        End Function
    End Class
    
End Namespace

Namespace RequestService
    
    ''' <summary>
    ''' Base of every request sent to the request service. Each KnownType lets the serializer accept
    ''' that derived request where a SecuredRequest is declared. A new request type that inherits
    ''' from this class must be listed here, or sending it fails with an unknown-type serialization
    ''' error.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.CreateOrUpdateMobileKeyRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.FutureSingleRequestRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.CancelRequestRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.GetTicketFeeRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.PostTicketToHotelRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.ReservationCheckinRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.ValidateTicketRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.IsTicketInPropertyRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.ProcessPaymentRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.ProcessPaymentAndRequestRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.GarageAccessRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.GetTicketPaymentDateTimeRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.PairTicketsRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.GetVehicleStatusRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.GetVehicleInfoRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.GetPropertyStatisticsRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.GetTicketInfoRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.SelfGarageAccessRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.CreateExternalValidationRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.GetTicketRatingRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.SetTicketRatingRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.SaveExternalRequestRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.GetVehicleMakesRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.GetPropertySettingRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.GetRatesRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.GetDiscountsRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.GetRoomVehiclesRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.CreateRequestHashRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.ResolveRequestHashRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.GetValidationsRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.AssignValidationRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.SaveDriverInfoRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.GetEmployeesRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.GetGuestTypesRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.GetShiftNumbersRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.GetAreasRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.GetEventTypesRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.GetCompaniesRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.ChangeRateRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.ResetMonthlyStatusRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.GetLocationsRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.CreateTicketRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.AddMonthlyActivityRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.GetMonthlyParkersRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.SaveMonthlyParkerRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.GetVehicleModelsRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.GetMonthlyParkerRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.GetMonthlyParkerVisitRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.GetPaymentsRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.SetPropertySettingRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.GetAccessTimeZonesRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.GetVehicleColorsRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.GetStatesRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.SetDefaultRateRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.GetEmployeeTypesRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.RemoveMonthlyParkerRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.CreatePickupRequestRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.GetGateVendTypesRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.UpdateTicketRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.GetMonitorRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.CleanupTicketRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.ReparkTicketRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.CreateUserRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.GetUsersRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.DeviceRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.GetUsersByTenantRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.SharedAccountRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.RequestService.SingleRequestRequest)),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SecuredRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Cont"& _ 
        "racts"),  _
     System.SerializableAttribute()>  _
    Public Class SecuredRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Keeps unknown members from replies for round trips. NonSerialized leaves them out of
        ''' binary serialization.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Per the service design, this is the token sent with every request. Each derived request
        ''' carries its own copy, so it must be set on every instance before sending.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AuthenticationTokenField As String
        
        ''' <summary>
        ''' Browsable(false) hides this property from property grids and designers, so users never
        ''' see or edit the round-trip data there. As the IExtensibleDataObject member,
        ''' DataContractSerializer fills it with unrecognised elements when it reads a reply. It
        ''' writes them back when the same object is serialized again. It carries no DataMember
        ''' attribute, so it is not itself part of the SecuredRequest contract.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                ' For a request built in code rather than deserialized, this returns Nothing until
                ' the serializer assigns it. Nothing means there are no extra members to write
                ' out.
                Return Me.extensionDataField
            End Get
            Set
                ' Unlike the AuthenticationToken setter, this raises no PropertyChanged, so
                ' listeners are not told when the serializer fills it. Assigning Nothing discards
                ' any preserved unknown members, and they will be missing from the next
                ' serialization of this object.
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Not marked required, so a request with the token left as Nothing is still sent. Whether
        ''' it is accepted is up to the service.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property AuthenticationToken() As String
            Get
                ' The getter returns the stored reference unchanged. Because the backing field is
                ' OptionalField, binary deserialization of data that lacks it leaves the value
                ' Nothing instead of failing.
                Return Me.AuthenticationTokenField
            End Get
            Set
                ' Reference comparison again: the same token text in a new string instance still
                ' raises PropertyChanged.
                If (Object.ReferenceEquals(Me.AuthenticationTokenField, value) <> true) Then
                    ' The field is written before the event is raised, so a handler that reads
                    ' AuthenticationToken already sees the new value. For example, assigning the
                    ' same string instance twice raises once. Changing from a token to Nothing
                    ' raises, because the references differ. Assigning Nothing when the field is
                    ' already Nothing raises nothing, because ReferenceEquals(Nothing, Nothing) is
                    ' True.
                    Me.AuthenticationTokenField = value
                    ' The property name is passed as literal text. If the property is renamed
                    ' without updating this string, listeners filtering on the new name never see
                    ' the change. Derived requests notify for their own properties the same way,
                    ' through the protected RaisePropertyChanged.
                    Me.RaisePropertyChanged("AuthenticationToken")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Backed by the compiler-generated PropertyChangedEvent field read below.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' This is the only place in this class that raises PropertyChanged, and it is Protected so
        ''' derived request types can reuse it. It runs synchronously on the caller's thread. An
        ''' exception thrown by a handler therefore propagates out of the setter that called it,
        ''' after the backing field has already been changed.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' The local copy keeps the check and the call on the same delegate, even if handlers
            ' change on another thread.
            Dim handler As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            ' With no subscribers the event's backing delegate is Nothing, and this check skips
            ' the call. Without it, setting the token on an instance nobody listens to would throw
            ' NullReferenceException. In VB the Is comparison binds tighter than Not, so the test
            ' reads as Not (handler Is Nothing).
            If (Not (handler) Is Nothing) Then
                ' Sender is Me, which is the concrete derived instance. A handler attached to a
                ' CancelRequestRequest therefore receives that object, not a plain SecuredRequest.
                ' Invoking the multicast delegate calls each subscribed handler in subscription
                ' order. If one throws, the handlers after it do not run. A new
                ' PropertyChangedEventArgs is allocated for every raise.
                handler(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
End Namespace

' Declares nine request message classes that DataContractSerializer writes to and reads from XML,
' each deriving from SecuredRequest and each carrying PropertyId and ServiceCallerId, with every
' class except ReservationCheckinRequest also carrying TicketNumber. Every class keeps its data in
' private backing fields and exposes them through DataMember properties, so serialization in both
' directions runs through the getters and setters. Each setter first compares the incoming value
' with the stored one and only on a difference assigns it and calls the inherited
' RaisePropertyChanged with the property's own name. Value-typed and Nullable members are compared
' with Equals, while strings and arrays are compared by reference identity, which decides when a
' change notification fires.
Option Strict On
Option Explicit On


Namespace RequestService
    
    ''' <summary>
    ''' The DataContract Name and Namespace, not the VB class name, fix the XML element name and
    ''' namespace on the wire; the namespace is written as two literals joined with &amp;, and the
    ''' joined text must match the other side exactly or the payload will not bind to this type.
    ''' With no Order on any DataMember, members are written in alphabetical order after those of
    ''' the base type. DebuggerStepThrough makes the debugger step over these accessors.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="CreateOrUpdateMobileKeyRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contrac"& _ 
        "ts.Requests"),  _
     System.SerializableAttribute()>  _
    Public Class CreateOrUpdateMobileKeyRequest
        Inherits ZenlaFen.WELMEZA.RequestService.SecuredRequest
        
        ''' <summary>
        ''' Date is a value type, so an unset check-out date stays at Date.MinValue and is still
        ''' serialized as that value; receivers cannot tell an omitted date from the minimum date.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CheckOutDateField As Date
        
        ''' <summary>
        ''' DeviceId is an Integer in this contract, whereas GetTicketFeeRequest and
        ''' ProcessPaymentRequest declare their DeviceId as String; the shared name does not imply a
        ''' shared type.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DeviceIdField As Integer
        
        ''' <summary>
        ''' OptionalField lets formatter-based deserialization accept a stream that lacks this
        ''' field, leaving it at its default of Nothing instead of failing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EmailAddressField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private GuestNameField As String
        
        ''' <summary>
        ''' An unset GuestTypeId stays 0 and is serialized as 0, since Integer has no absent state.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private GuestTypeIdField As Integer
        
        ''' <summary>
        ''' Boolean defaults to False, so a request that never sets this flag sends False rather
        ''' than omitting it.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IsTicketLostField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LicensePlateField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MobileNumberField As String
        
        ''' <summary>
        ''' PropertyId appears in every class of this file, always as a non-nullable Integer
        ''' defaulting to 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RoomNumberField As String
        
        ''' <summary>
        ''' ServiceCallerId is likewise present in all nine classes and sent as 0 when never
        ''' assigned.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServiceCallerIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TicketNumberField As String
        
        ''' <summary>
        ''' Because DataMember sits on the property, the serializer writes the getter's result and,
        ''' when reading, assigns through the setter, so deserialization can itself raise change
        ''' notifications for values that differ from the defaults.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CheckOutDate() As Date
            Get
                Return Me.CheckOutDateField
            End Get
            Set
                ' Date.Equals compares ticks only and ignores Kind, so assigning a Utc value with
                ' the same ticks as a stored Local value counts as no change: the field keeps its
                ' old Kind and no notification fires.
                If (Me.CheckOutDateField.Equals(value) <> True) Then
                    Me.CheckOutDateField = value
                    ' The literal passed here is the only link between the notification and the
                    ' property; renaming the property without updating this string makes listeners
                    ' receive the old name.
                    Me.RaisePropertyChanged("CheckOutDate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DeviceId() As Integer
            Get
                Return Me.DeviceIdField
            End Get
            Set
                ' Integer.Equals is value equality: with the field at 5, setting 5 does nothing,
                ' while setting 7 assigns it and raises "DeviceId".
                If (Me.DeviceIdField.Equals(value) <> True) Then
                    Me.DeviceIdField = value
                    Me.RaisePropertyChanged("DeviceId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EmailAddress() As String
            Get
                Return Me.EmailAddressField
            End Get
            Set
                ' ReferenceEquals tests identity, not text: a different string instance with the
                ' same characters, such as one built at runtime, counts as a change and raises a
                ' notification, while Nothing replaced by Nothing is skipped.
                If (Object.ReferenceEquals(Me.EmailAddressField, value) <> True) Then
                    Me.EmailAddressField = value
                    Me.RaisePropertyChanged("EmailAddress")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property GuestName() As String
            Get
                Return Me.GuestNameField
            End Get
            Set
                ' Same identity rule as EmailAddress: an equal-looking guest name held in a new
                ' string instance still triggers assignment and notification.
                If (Object.ReferenceEquals(Me.GuestNameField, value) <> True) Then
                    Me.GuestNameField = value
                    Me.RaisePropertyChanged("GuestName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property GuestTypeId() As Integer
            Get
                Return Me.GuestTypeIdField
            End Get
            Set
                ' Setting GuestTypeId to 0 on a fresh instance raises nothing, because 0 already
                ' equals the default.
                If (Me.GuestTypeIdField.Equals(value) <> True) Then
                    Me.GuestTypeIdField = value
                    Me.RaisePropertyChanged("GuestTypeId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IsTicketLost() As Boolean
            Get
                Return Me.IsTicketLostField
            End Get
            Set
                ' On a new instance, assigning False is a no-op and only True raises
                ' "IsTicketLost".
                If (Me.IsTicketLostField.Equals(value) <> True) Then
                    Me.IsTicketLostField = value
                    Me.RaisePropertyChanged("IsTicketLost")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property LicensePlate() As String
            Get
                Return Me.LicensePlateField
            End Get
            Set
                ' Comparison is by string reference, so normalising the plate text, for example
                ' trimming it, yields a new instance that is stored and announced.
                If (Object.ReferenceEquals(Me.LicensePlateField, value) <> True) Then
                    Me.LicensePlateField = value
                    Me.RaisePropertyChanged("LicensePlate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property MobileNumber() As String
            Get
                Return Me.MobileNumberField
            End Get
            Set
                ' Mobile number changes follow the reference-identity rule used for all string
                ' members here.
                If (Object.ReferenceEquals(Me.MobileNumberField, value) <> True) Then
                    Me.MobileNumberField = value
                    Me.RaisePropertyChanged("MobileNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PropertyId() As Integer
            Get
                Return Me.PropertyIdField
            End Get
            Set
                ' Assigning the current PropertyId again produces no notification; any other
                ' Integer value is stored and announced.
                If (Me.PropertyIdField.Equals(value) <> True) Then
                    Me.PropertyIdField = value
                    Me.RaisePropertyChanged("PropertyId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property RoomNumber() As String
            Get
                Return Me.RoomNumberField
            End Get
            Set
                ' RoomNumber is a string, so values such as leading zeros are kept exactly as
                ' assigned.
                If (Object.ReferenceEquals(Me.RoomNumberField, value) <> True) Then
                    Me.RoomNumberField = value
                    Me.RaisePropertyChanged("RoomNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ServiceCallerId() As Integer
            Get
                Return Me.ServiceCallerIdField
            End Get
            Set
                ' ServiceCallerId uses value comparison, so only a numerically different Integer
                ' updates the field.
                If (Me.ServiceCallerIdField.Equals(value) <> True) Then
                    Me.ServiceCallerIdField = value
                    Me.RaisePropertyChanged("ServiceCallerId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TicketNumber() As String
            Get
                Return Me.TicketNumberField
            End Get
            Set
                ' TicketNumber is compared by reference; callers needing change detection by
                ' content cannot rely on this notification alone.
                If (Object.ReferenceEquals(Me.TicketNumberField, value) <> True) Then
                    Me.TicketNumberField = value
                    Me.RaisePropertyChanged("TicketNumber")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Same contract namespace as the other classes, with its own element name. Unlike
    ''' CreateOrUpdateMobileKeyRequest, two members are Nullable, so this request can tell an unset
    ''' value apart from a real one for IsCheckingOut and RequestLocationId.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="FutureSingleRequestRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contrac"& _ 
        "ts.Requests"),  _
     System.SerializableAttribute()>  _
    Public Class FutureSingleRequestRequest
        Inherits ZenlaFen.WELMEZA.RequestService.SecuredRequest
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EmailField As String
        
        ''' <summary>
        ''' Nullable(Of Boolean) has three states, Nothing, True and False; DataContractSerializer
        ''' writes Nothing as a nil element rather than as False.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IsCheckingOutField As System.Nullable(Of Boolean)
        
        ''' <summary>
        ''' PhoneDeviceId is held as a string, unlike the Integer DeviceId of
        ''' CreateOrUpdateMobileKeyRequest.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PhoneDeviceIdField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PhoneNumberField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PhoneTypeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RequestCommentsField As String
        
        ''' <summary>
        ''' Nothing here means no location was given; a location of 0 is a distinct, present value.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RequestLocationIdField As System.Nullable(Of Integer)
        
        ''' <summary>
        ''' RequestSchedule is a non-nullable Date, so an unscheduled request is sent with
        ''' Date.MinValue.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RequestScheduleField As Date
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServiceCallerIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TicketNumberField As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Email() As String
            Get
                Return Me.EmailField
            End Get
            Set
                ' Email is compared by reference; assigning a fresh instance of identical text
                ' still raises "Email".
                If (Object.ReferenceEquals(Me.EmailField, value) <> True) Then
                    Me.EmailField = value
                    Me.RaisePropertyChanged("Email")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IsCheckingOut() As System.Nullable(Of Boolean)
            Get
                Return Me.IsCheckingOutField
            End Get
            Set
                ' Nullable Equals treats two Nothing values as equal and Nothing as unequal to any
                ' value: from Nothing, setting False stores it and raises "IsCheckingOut", and
                ' setting False again raises nothing.
                If (Me.IsCheckingOutField.Equals(value) <> True) Then
                    Me.IsCheckingOutField = value
                    Me.RaisePropertyChanged("IsCheckingOut")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PhoneDeviceId() As String
            Get
                Return Me.PhoneDeviceIdField
            End Get
            Set
                ' Device identifier strings follow the identity comparison used for every string
                ' member.
                If (Object.ReferenceEquals(Me.PhoneDeviceIdField, value) <> True) Then
                    Me.PhoneDeviceIdField = value
                    Me.RaisePropertyChanged("PhoneDeviceId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PhoneNumber() As String
            Get
                Return Me.PhoneNumberField
            End Get
            Set
                ' PhoneNumber is stored exactly as assigned; the setter does no formatting or
                ' validation.
                If (Object.ReferenceEquals(Me.PhoneNumberField, value) <> True) Then
                    Me.PhoneNumberField = value
                    Me.RaisePropertyChanged("PhoneNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PhoneType() As String
            Get
                Return Me.PhoneTypeField
            End Get
            Set
                ' PhoneType is free text here; nothing in this class restricts its values.
                If (Object.ReferenceEquals(Me.PhoneTypeField, value) <> True) Then
                    Me.PhoneTypeField = value
                    Me.RaisePropertyChanged("PhoneType")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PropertyId() As Integer
            Get
                Return Me.PropertyIdField
            End Get
            Set
                ' PropertyId behaves as in every class: value comparison with notification only on
                ' a real change.
                If (Me.PropertyIdField.Equals(value) <> True) Then
                    Me.PropertyIdField = value
                    Me.RaisePropertyChanged("PropertyId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property RequestComments() As String
            Get
                Return Me.RequestCommentsField
            End Get
            Set
                ' RequestComments is compared by reference, so re-setting edited text always
                ' counts as a change.
                If (Object.ReferenceEquals(Me.RequestCommentsField, value) <> True) Then
                    Me.RequestCommentsField = value
                    Me.RaisePropertyChanged("RequestComments")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property RequestLocationId() As System.Nullable(Of Integer)
            Get
                Return Me.RequestLocationIdField
            End Get
            Set
                ' Starting from Nothing, assigning 0 is a change and raises "RequestLocationId",
                ' whereas assigning Nothing again is ignored.
                If (Me.RequestLocationIdField.Equals(value) <> True) Then
                    Me.RequestLocationIdField = value
                    Me.RaisePropertyChanged("RequestLocationId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property RequestSchedule() As Date
            Get
                Return Me.RequestScheduleField
            End Get
            Set
                ' With the field still at Date.MinValue, assigning Date.MinValue raises nothing;
                ' any date with different ticks is stored.
                If (Me.RequestScheduleField.Equals(value) <> True) Then
                    Me.RequestScheduleField = value
                    Me.RaisePropertyChanged("RequestSchedule")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ServiceCallerId() As Integer
            Get
                Return Me.ServiceCallerIdField
            End Get
            Set
                ' Only a numerically different ServiceCallerId updates the field and raises a
                ' notification.
                If (Me.ServiceCallerIdField.Equals(value) <> True) Then
                    Me.ServiceCallerIdField = value
                    Me.RaisePropertyChanged("ServiceCallerId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TicketNumber() As String
            Get
                Return Me.TicketNumberField
            End Get
            Set
                ' TicketNumber follows the same identity rule as the other string members.
                If (Object.ReferenceEquals(Me.TicketNumberField, value) <> True) Then
                    Me.TicketNumberField = value
                    Me.RaisePropertyChanged("TicketNumber")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Holds only the three members shared by almost every request here. ValidateTicketRequest and
    ''' IsTicketInPropertyRequest have exactly the same members and types, so only the DataContract
    ''' Name distinguishes these three messages on the wire.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="CancelRequestRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contrac"& _ 
        "ts.Requests"),  _
     System.SerializableAttribute()>  _
    Public Class CancelRequestRequest
        Inherits ZenlaFen.WELMEZA.RequestService.SecuredRequest
        
        ''' <summary>
        ''' Unset PropertyId is sent as 0, the Integer default.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServiceCallerIdField As Integer
        
        ''' <summary>
        ''' TicketNumber defaults to Nothing and, when left unset, is serialized as a nil element.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TicketNumberField As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PropertyId() As Integer
            Get
                Return Me.PropertyIdField
            End Get
            Set
                ' Value comparison: reassigning the stored PropertyId is a no-op.
                If (Me.PropertyIdField.Equals(value) <> True) Then
                    Me.PropertyIdField = value
                    Me.RaisePropertyChanged("PropertyId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ServiceCallerId() As Integer
            Get
                Return Me.ServiceCallerIdField
            End Get
            Set
                ' A differing ServiceCallerId is stored and announced under the name
                ' "ServiceCallerId".
                If (Me.ServiceCallerIdField.Equals(value) <> True) Then
                    Me.ServiceCallerIdField = value
                    Me.RaisePropertyChanged("ServiceCallerId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TicketNumber() As String
            Get
                Return Me.TicketNumberField
            End Get
            Set
                ' Identity comparison, so an equal ticket number in a new string instance is still
                ' announced.
                If (Object.ReferenceEquals(Me.TicketNumberField, value) <> True) Then
                    Me.TicketNumberField = value
                    Me.RaisePropertyChanged("TicketNumber")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Carries the shared identifiers plus optional pricing inputs. Several members are Nullable or
    ''' arrays, so omitted values travel as nil instead of defaults. ProcessPaymentRequest shares
    ''' nine of these members with the same types.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetTicketFeeRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contrac"& _ 
        "ts.Requests"),  _
     System.SerializableAttribute()>  _
    Public Class GetTicketFeeRequest
        Inherits ZenlaFen.WELMEZA.RequestService.SecuredRequest
        
        ''' <summary>
        ''' Nullable Boolean: Nothing leaves the choice absent from the request rather than sending
        ''' False.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CalculateToPaidDateTimeField As System.Nullable(Of Boolean)
        
        ''' <summary>
        ''' Nullable Date, so unlike the plain Date members elsewhere, an unset stamp is sent as
        ''' nil, not Date.MinValue.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DateTimeStampField As System.Nullable(Of Date)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DeviceIdField As String
        
        ''' <summary>
        ''' A Nothing array and an empty array are different: the first is written as nil, the
        ''' second as an empty element.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ExternalValidationCodesField() As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ExternalValidationsField() As ExternalValidationContract
        
        ''' <summary>
        ''' Nullable over PaymentMethodEnum, so no payment method is expressed as Nothing rather
        ''' than as the enum's zero value.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PaymentMethodField As System.Nullable(Of PaymentMethodEnum)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PlayerCardNumberField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServiceCallerIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TicketNumberField As String
        
        ''' <summary>
        ''' ValidationCodes is a separate array from ExternalValidationCodes; each is stored and
        ''' compared independently.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ValidationCodesField() As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CalculateToPaidDateTime() As System.Nullable(Of Boolean)
            Get
                Return Me.CalculateToPaidDateTimeField
            End Get
            Set
                ' From Nothing, setting True or False is a change; setting Nothing again is not.
                If (Me.CalculateToPaidDateTimeField.Equals(value) <> True) Then
                    Me.CalculateToPaidDateTimeField = value
                    Me.RaisePropertyChanged("CalculateToPaidDateTime")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DateTimeStamp() As System.Nullable(Of Date)
            Get
                Return Me.DateTimeStampField
            End Get
            Set
                ' Nullable(Of Date).Equals compares the underlying dates when both are present, so
                ' the same ticks with another Kind are treated as unchanged.
                If (Me.DateTimeStampField.Equals(value) <> True) Then
                    Me.DateTimeStampField = value
                    Me.RaisePropertyChanged("DateTimeStamp")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DeviceId() As String
            Get
                Return Me.DeviceIdField
            End Get
            Set
                ' DeviceId here is a String, so reference identity decides whether the setter
                ' fires.
                If (Object.ReferenceEquals(Me.DeviceIdField, value) <> True) Then
                    Me.DeviceIdField = value
                    Me.RaisePropertyChanged("DeviceId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ExternalValidationCodes() As String()
            Get
                Return Me.ExternalValidationCodesField
            End Get
            Set
                ' Arrays are compared by reference: changing elements of the stored array and
                ' assigning the same instance back raises no notification; only a different array
                ' instance counts as a change.
                If (Object.ReferenceEquals(Me.ExternalValidationCodesField, value) <> True) Then
                    Me.ExternalValidationCodesField = value
                    Me.RaisePropertyChanged("ExternalValidationCodes")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ExternalValidations() As ExternalValidationContract()
            Get
                ' The getter hands out the stored array itself, so callers editing its elements
                ' alter this request's content without any notification.
                Return Me.ExternalValidationsField
            End Get
            Set
                ' Same array identity rule as ExternalValidationCodes applies to the
                ' ExternalValidationContract array.
                If (Object.ReferenceEquals(Me.ExternalValidationsField, value) <> True) Then
                    Me.ExternalValidationsField = value
                    Me.RaisePropertyChanged("ExternalValidations")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PaymentMethod() As System.Nullable(Of PaymentMethodEnum)
            Get
                Return Me.PaymentMethodField
            End Get
            Set
                ' Nullable enum comparison is by underlying value: switching between two distinct
                ' enum members, or between Nothing and any member, raises "PaymentMethod".
                If (Me.PaymentMethodField.Equals(value) <> True) Then
                    Me.PaymentMethodField = value
                    Me.RaisePropertyChanged("PaymentMethod")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PlayerCardNumber() As String
            Get
                Return Me.PlayerCardNumberField
            End Get
            Set
                ' PlayerCardNumber is optional text; leaving it Nothing sends a nil element.
                If (Object.ReferenceEquals(Me.PlayerCardNumberField, value) <> True) Then
                    Me.PlayerCardNumberField = value
                    Me.RaisePropertyChanged("PlayerCardNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PropertyId() As Integer
            Get
                Return Me.PropertyIdField
            End Get
            Set
                ' PropertyId follows the shared value-comparison pattern.
                If (Me.PropertyIdField.Equals(value) <> True) Then
                    Me.PropertyIdField = value
                    Me.RaisePropertyChanged("PropertyId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ServiceCallerId() As Integer
            Get
                Return Me.ServiceCallerIdField
            End Get
            Set
                ' ServiceCallerId follows the shared value-comparison pattern.
                If (Me.ServiceCallerIdField.Equals(value) <> True) Then
                    Me.ServiceCallerIdField = value
                    Me.RaisePropertyChanged("ServiceCallerId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TicketNumber() As String
            Get
                Return Me.TicketNumberField
            End Get
            Set
                ' TicketNumber uses reference identity like the other strings.
                If (Object.ReferenceEquals(Me.TicketNumberField, value) <> True) Then
                    Me.TicketNumberField = value
                    Me.RaisePropertyChanged("TicketNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ValidationCodes() As String()
            Get
                Return Me.ValidationCodesField
            End Get
            Set
                ' Replacing ValidationCodes with a new array always raises a notification, even if
                ' its contents match the old one.
                If (Object.ReferenceEquals(Me.ValidationCodesField, value) <> True) Then
                    Me.ValidationCodesField = value
                    Me.RaisePropertyChanged("ValidationCodes")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Minimal request of the shared identifiers plus one extra string for the room.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="PostTicketToHotelRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contrac"& _ 
        "ts.Requests"),  _
     System.SerializableAttribute()>  _
    Public Class PostTicketToHotelRequest
        Inherits ZenlaFen.WELMEZA.RequestService.SecuredRequest
        
        ''' <summary>
        ''' HotelRoomNumber is a string, so its text is sent exactly as assigned, including any
        ''' spaces or leading zeros.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private HotelRoomNumberField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServiceCallerIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TicketNumberField As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property HotelRoomNumber() As String
            Get
                Return Me.HotelRoomNumberField
            End Get
            Set
                ' A new string instance with the same room text still counts as a change under the
                ' identity comparison.
                If (Object.ReferenceEquals(Me.HotelRoomNumberField, value) <> True) Then
                    Me.HotelRoomNumberField = value
                    Me.RaisePropertyChanged("HotelRoomNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PropertyId() As Integer
            Get
                Return Me.PropertyIdField
            End Get
            Set
                ' Unchanged PropertyId values are ignored by the setter.
                If (Me.PropertyIdField.Equals(value) <> True) Then
                    Me.PropertyIdField = value
                    Me.RaisePropertyChanged("PropertyId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ServiceCallerId() As Integer
            Get
                Return Me.ServiceCallerIdField
            End Get
            Set
                ' Unchanged ServiceCallerId values are ignored by the setter.
                If (Me.ServiceCallerIdField.Equals(value) <> True) Then
                    Me.ServiceCallerIdField = value
                    Me.RaisePropertyChanged("ServiceCallerId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TicketNumber() As String
            Get
                Return Me.TicketNumberField
            End Get
            Set
                ' TicketNumber follows the same identity-based comparison.
                If (Object.ReferenceEquals(Me.TicketNumberField, value) <> True) Then
                    Me.TicketNumberField = value
                    Me.RaisePropertyChanged("TicketNumber")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The only class here without a TicketNumber; it carries ReservationNumber, Barcode and the
    ''' guest's first and last names instead, alongside the shared PropertyId and ServiceCallerId.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ReservationCheckinRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contrac"& _ 
        "ts.Requests"),  _
     System.SerializableAttribute()>  _
    Public Class ReservationCheckinRequest
        Inherits ZenlaFen.WELMEZA.RequestService.SecuredRequest
        
        ''' <summary>
        ''' Barcode defaults to Nothing and is sent as nil when unset.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private BarcodeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private GuestFirstNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private GuestLastNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ReservationNumberField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServiceCallerIdField As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Barcode() As String
            Get
                Return Me.BarcodeField
            End Get
            Set
                ' Barcode changes are detected by string reference, not by content.
                If (Object.ReferenceEquals(Me.BarcodeField, value) <> True) Then
                    Me.BarcodeField = value
                    Me.RaisePropertyChanged("Barcode")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property GuestFirstName() As String
            Get
                Return Me.GuestFirstNameField
            End Get
            Set
                ' First and last name are separate members, each compared and announced on its
                ' own.
                If (Object.ReferenceEquals(Me.GuestFirstNameField, value) <> True) Then
                    Me.GuestFirstNameField = value
                    Me.RaisePropertyChanged("GuestFirstName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property GuestLastName() As String
            Get
                Return Me.GuestLastNameField
            End Get
            Set
                ' GuestLastName follows the same identity comparison as GuestFirstName.
                If (Object.ReferenceEquals(Me.GuestLastNameField, value) <> True) Then
                    Me.GuestLastNameField = value
                    Me.RaisePropertyChanged("GuestLastName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PropertyId() As Integer
            Get
                Return Me.PropertyIdField
            End Get
            Set
                ' PropertyId uses value comparison, as in every class.
                If (Me.PropertyIdField.Equals(value) <> True) Then
                    Me.PropertyIdField = value
                    Me.RaisePropertyChanged("PropertyId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ReservationNumber() As String
            Get
                Return Me.ReservationNumberField
            End Get
            Set
                ' ReservationNumber is a string, so any formatting in it is kept exactly as
                ' assigned.
                If (Object.ReferenceEquals(Me.ReservationNumberField, value) <> True) Then
                    Me.ReservationNumberField = value
                    Me.RaisePropertyChanged("ReservationNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ServiceCallerId() As Integer
            Get
                Return Me.ServiceCallerIdField
            End Get
            Set
                ' ServiceCallerId uses value comparison, as in every class.
                If (Me.ServiceCallerIdField.Equals(value) <> True) Then
                    Me.ServiceCallerIdField = value
                    Me.RaisePropertyChanged("ServiceCallerId")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Same three members and types as CancelRequestRequest; only the DataContract Name differs,
    ''' which sets the root element written for this message.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ValidateTicketRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contrac"& _ 
        "ts.Requests"),  _
     System.SerializableAttribute()>  _
    Public Class ValidateTicketRequest
        Inherits ZenlaFen.WELMEZA.RequestService.SecuredRequest
        
        ''' <summary>
        ''' Defaults to 0 when unset, like every PropertyId here.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServiceCallerIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TicketNumberField As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PropertyId() As Integer
            Get
                Return Me.PropertyIdField
            End Get
            Set
                ' Reassigning the current PropertyId is a no-op.
                If (Me.PropertyIdField.Equals(value) <> True) Then
                    Me.PropertyIdField = value
                    Me.RaisePropertyChanged("PropertyId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ServiceCallerId() As Integer
            Get
                Return Me.ServiceCallerIdField
            End Get
            Set
                ' A different ServiceCallerId is stored and announced.
                If (Me.ServiceCallerIdField.Equals(value) <> True) Then
                    Me.ServiceCallerIdField = value
                    Me.RaisePropertyChanged("ServiceCallerId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TicketNumber() As String
            Get
                Return Me.TicketNumberField
            End Get
            Set
                ' TicketNumber is compared by reference before it is stored.
                If (Object.ReferenceEquals(Me.TicketNumberField, value) <> True) Then
                    Me.TicketNumberField = value
                    Me.RaisePropertyChanged("TicketNumber")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Same three members and types as CancelRequestRequest and ValidateTicketRequest, told apart
    ''' on the wire only by its DataContract Name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="IsTicketInPropertyRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contrac"& _ 
        "ts.Requests"),  _
     System.SerializableAttribute()>  _
    Public Class IsTicketInPropertyRequest
        Inherits ZenlaFen.WELMEZA.RequestService.SecuredRequest
        
        ''' <summary>
        ''' PropertyId defaults to 0, so it should be set explicitly before sending.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServiceCallerIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TicketNumberField As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PropertyId() As Integer
            Get
                Return Me.PropertyIdField
            End Get
            Set
                ' Value comparison; only a different Integer raises "PropertyId".
                If (Me.PropertyIdField.Equals(value) <> True) Then
                    Me.PropertyIdField = value
                    Me.RaisePropertyChanged("PropertyId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ServiceCallerId() As Integer
            Get
                Return Me.ServiceCallerIdField
            End Get
            Set
                ' Value comparison; only a different Integer raises "ServiceCallerId".
                If (Me.ServiceCallerIdField.Equals(value) <> True) Then
                    Me.ServiceCallerIdField = value
                    Me.RaisePropertyChanged("ServiceCallerId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TicketNumber() As String
            Get
                Return Me.TicketNumberField
            End Get
            Set
                ' Identity comparison; a new string instance with the same ticket text still
                ' raises "TicketNumber".
                If (Object.ReferenceEquals(Me.TicketNumberField, value) <> True) Then
                    Me.TicketNumberField = value
                    Me.RaisePropertyChanged("TicketNumber")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Shares nine members with GetTicketFeeRequest, with matching types. It has no
    ''' CalculateToPaidDateTime or DateTimeStamp, and adds PaymentDateTimeStamp and a Payments
    ''' array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ProcessPaymentRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contrac"& _ 
        "ts.Requests"),  _
     System.SerializableAttribute()>  _
    Public Class ProcessPaymentRequest
        Inherits ZenlaFen.WELMEZA.RequestService.SecuredRequest
        
        ''' <summary>
        ''' DeviceId is a String here, as in GetTicketFeeRequest.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DeviceIdField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ExternalValidationCodesField() As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ExternalValidationsField() As ExternalValidationContract
        
        ''' <summary>
        ''' Nullable Date: an unset payment time is sent as nil rather than Date.MinValue.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PaymentDateTimeStampField As System.Nullable(Of Date)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PaymentMethodField As System.Nullable(Of PaymentMethodEnum)
        
        ''' <summary>
        ''' Array of PaymentContract items; Nothing and an empty array serialize differently.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PaymentsField() As PaymentContract
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PlayerCardNumberField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServiceCallerIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TicketNumberField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ValidationCodesField() As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DeviceId() As String
            Get
                Return Me.DeviceIdField
            End Get
            Set
                ' String identity decides whether DeviceId is treated as changed.
                If (Object.ReferenceEquals(Me.DeviceIdField, value) <> True) Then
                    Me.DeviceIdField = value
                    Me.RaisePropertyChanged("DeviceId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ExternalValidationCodes() As String()
            Get
                Return Me.ExternalValidationCodesField
            End Get
            Set
                ' Editing the stored array in place and assigning it back raises nothing, because
                ' the reference is unchanged.
                If (Object.ReferenceEquals(Me.ExternalValidationCodesField, value) <> True) Then
                    Me.ExternalValidationCodesField = value
                    Me.RaisePropertyChanged("ExternalValidationCodes")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ExternalValidations() As ExternalValidationContract()
            Get
                Return Me.ExternalValidationsField
            End Get
            Set
                ' Same array identity rule as ExternalValidationCodes applies here.
                If (Object.ReferenceEquals(Me.ExternalValidationsField, value) <> True) Then
                    Me.ExternalValidationsField = value
                    Me.RaisePropertyChanged("ExternalValidations")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PaymentDateTimeStamp() As System.Nullable(Of Date)
            Get
                Return Me.PaymentDateTimeStampField
            End Get
            Set
                ' From Nothing, any date is a change; between two dates, only different ticks
                ' count.
                If (Me.PaymentDateTimeStampField.Equals(value) <> True) Then
                    Me.PaymentDateTimeStampField = value
                    Me.RaisePropertyChanged("PaymentDateTimeStamp")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PaymentMethod() As System.Nullable(Of PaymentMethodEnum)
            Get
                Return Me.PaymentMethodField
            End Get
            Set
                ' Nullable enum comparison by underlying value, as in GetTicketFeeRequest.
                If (Me.PaymentMethodField.Equals(value) <> True) Then
                    Me.PaymentMethodField = value
                    Me.RaisePropertyChanged("PaymentMethod")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Payments() As PaymentContract()
            Get
                ' The getter returns the stored Payments array itself, so edits to its elements by
                ' callers reach this request directly and raise no notification.
                Return Me.PaymentsField
            End Get
            Set
                ' Only a different array instance, including Nothing, counts as a change to
                ' Payments.
                If (Object.ReferenceEquals(Me.PaymentsField, value) <> True) Then
                    Me.PaymentsField = value
                    Me.RaisePropertyChanged("Payments")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PlayerCardNumber() As String
            Get
                Return Me.PlayerCardNumberField
            End Get
            Set
                ' PlayerCardNumber follows the identity comparison for strings.
                If (Object.ReferenceEquals(Me.PlayerCardNumberField, value) <> True) Then
                    Me.PlayerCardNumberField = value
                    Me.RaisePropertyChanged("PlayerCardNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PropertyId() As Integer
            Get
                Return Me.PropertyIdField
            End Get
            Set
                ' PropertyId follows the shared value-comparison pattern.
                If (Me.PropertyIdField.Equals(value) <> True) Then
                    Me.PropertyIdField = value
                    Me.RaisePropertyChanged("PropertyId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ServiceCallerId() As Integer
            Get
                Return Me.ServiceCallerIdField
            End Get
            Set
                ' ServiceCallerId follows the shared value-comparison pattern.
                If (Me.ServiceCallerIdField.Equals(value) <> True) Then
                    Me.ServiceCallerIdField = value
                    Me.RaisePropertyChanged("ServiceCallerId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TicketNumber() As String
            Get
                Return Me.TicketNumberField
            End Get
            Set
                ' TicketNumber is compared by reference before it is stored.
                If (Object.ReferenceEquals(Me.TicketNumberField, value) <> True) Then
                    Me.TicketNumberField = value
                    Me.RaisePropertyChanged("TicketNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ValidationCodes() As String()
            Get
                Return Me.ValidationCodesField
            End Get
            Set
                ' Reassigning the same ValidationCodes array does nothing; a new array, even one
                ' with the same codes, is stored and announced.
                If (Object.ReferenceEquals(Me.ValidationCodesField, value) <> True) Then
                    Me.ValidationCodesField = value
                    Me.RaisePropertyChanged("ValidationCodes")
                End If
            End Set
        End Property
    End Class
    
End Namespace

' Defines the request messages a client sends to a remote service, each one a data-contract class
' that adds its own members to those it inherits from SecuredRequest. Every property pairs a
' private backing field with a public DataMember accessor. Values come in through the setters,
' which store the value and call RaisePropertyChanged only when it differs from the stored one.
' The serializer reads them back out through the getters. Reference-typed members are compared by
' identity and value-typed members by Equals, so the two kinds differ in when a notification
' fires. The classes share no state and need no call order; all twelve carry PropertyId and
' ServiceCallerId, and most also carry TicketNumber.
Imports System
Imports System.Diagnostics
Imports System.Runtime.Serialization
Imports System.ServiceModel

Namespace RequestService
    
    ''' <summary>
    ''' The DataContract Name and Namespace fix the XML element name and namespace on the wire,
    ''' independent of the VB class name. Renaming the class is therefore invisible to the receiver,
    ''' but editing Name or Namespace changes which contract the message matches.
    ''' DebuggerStepThrough makes the debugger step over these accessors. Serializable opens a
    ''' second path: runtime formatters that copy the private fields directly, bypassing the setters
    ''' and so raising no notifications.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ProcessPaymentAndRequestRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Public Class ProcessPaymentAndRequestRequest
        Inherits SecuredRequest
        
        ''' <summary>
        ''' OptionalField matters on the field-copying formatter path: a stream that lacks this
        ''' field still deserializes without error, and the field keeps its default (Nothing here).
        ''' The same holds for every field marked this way in this document.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DeviceIdField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EmailField As String
        
        ''' <summary>
        ''' ExternalValidationCodes (plain strings) and ExternalValidations (contract objects)
        ''' travel as separate members. Nothing in this class keeps them consistent with each other,
        ''' so a request may carry one, both or neither.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ExternalValidationCodesField() As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ExternalValidationsField() As ExternalValidationContract
        
        ''' <summary>
        ''' Being Nullable, this field can tell "not supplied" (Nothing) apart from an explicit
        ''' False. A plain Boolean would read False in both cases.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IsCheckingOutField As System.Nullable(Of Boolean)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PaymentDateTimeStampField As System.Nullable(Of Date)
        
        ''' <summary>
        ''' Nullable enum, so a request can omit the payment method entirely instead of sending the
        ''' enum's zero member.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PaymentMethodField As System.Nullable(Of PaymentMethodEnum)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PaymentsField() As PaymentContract
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PhoneDeviceIdField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PhoneNumberField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PhoneTypeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PlayerCardNumberField As String
        
        ''' <summary>
        ''' A plain Integer, unlike RequestLocationIdField, so an absent value and an explicit 0
        ''' both read as 0 and cannot be told apart here.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RequestCommentsField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RequestLocationIdField As System.Nullable(Of Integer)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServiceCallerIdField As Integer
        
        ''' <summary>
        ''' Holds a response-type object inside a request. The setter stores the reference it is
        ''' given, so later edits to that same object show up when this request is serialized.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TicketFeeField As GetTicketFeeResponse
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TicketNumberField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ValidationCodesField() As String
        
        ''' <summary>
        ''' DataMember sits on the property, not the field, so DataContractSerializer reads through
        ''' the getter and writes through the setter. The setter, and with it RaisePropertyChanged,
        ''' also runs while a message is being deserialized. With no Order given, the serializer
        ''' emits base-class members first and then these in ordinal alphabetical order. The
        ''' properties are declared in that same order, so a new member lands on the wire by its
        ''' name, not by where it is written.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DeviceId() As String
            Get
                Return Me.DeviceIdField
            End Get
            Set
                ' ReferenceEquals checks identity, not content. Two separately built strings that
                ' both read "A1" are different objects, so assigning the second one still stores
                ' it and raises "DeviceId". Assigning Nothing while the field is already Nothing
                ' raises nothing.
                If (Object.ReferenceEquals(Me.DeviceIdField, value) <> true) Then
                    Me.DeviceIdField = value
                    Me.RaisePropertyChanged("DeviceId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Email() As String
            Get
                Return Me.EmailField
            End Get
            Set
                If (Object.ReferenceEquals(Me.EmailField, value) <> true) Then
                    Me.EmailField = value
                    ' The string passed to RaisePropertyChanged must match the property name
                    ' exactly; a mismatch reports the change under a different name.
                    Me.RaisePropertyChanged("Email")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ExternalValidationCodes() As String()
            Get
                ' Returns the stored array itself, not a copy. A caller that changes elements in
                ' place alters what will be serialized, without any notification.
                Return Me.ExternalValidationCodesField
            End Get
            Set
                ' After mutating the array in place, assigning the same instance back compares as
                ' identical and raises nothing. Only a new array instance triggers
                ' "ExternalValidationCodes".
                If (Object.ReferenceEquals(Me.ExternalValidationCodesField, value) <> true) Then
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
                ' Same identity rule for an array of contract objects: replacing one element
                ' inside the existing array is not detected, but assigning a fresh array is.
                If (Object.ReferenceEquals(Me.ExternalValidationsField, value) <> true) Then
                    Me.ExternalValidationsField = value
                    Me.RaisePropertyChanged("ExternalValidations")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IsCheckingOut() As System.Nullable(Of Boolean)
            Get
                Return Me.IsCheckingOutField
            End Get
            Set
                ' Nullable.Equals boxes value. An empty Nullable boxes to Nothing, and an empty
                ' field returns True only when the other side is Nothing. Traces: field Nothing,
                ' value Nothing gives equal, so no event. Field True, value Nothing gives not
                ' equal, so the field is cleared and "IsCheckingOut" is raised. Field True, value
                ' True gives equal, so no event.
                If (Me.IsCheckingOutField.Equals(value) <> true) Then
                    Me.IsCheckingOutField = value
                    Me.RaisePropertyChanged("IsCheckingOut")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PaymentDateTimeStamp() As System.Nullable(Of Date)
            Get
                Return Me.PaymentDateTimeStampField
            End Get
            Set
                ' Date equality compares ticks only and ignores DateTimeKind. Suppose the field
                ' holds a Local date and a Utc date with the same ticks is assigned. Equals
                ' returns True, so the field keeps the old value with its Local kind and no event
                ' fires.
                If (Me.PaymentDateTimeStampField.Equals(value) <> true) Then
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
                ' Enum values compare by their underlying number, so assigning the same member
                ' again, or a cast of the same number, is treated as no change.
                If (Me.PaymentMethodField.Equals(value) <> true) Then
                    Me.PaymentMethodField = value
                    Me.RaisePropertyChanged("PaymentMethod")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Payments() As PaymentContract()
            Get
                Return Me.PaymentsField
            End Get
            Set
                ' An empty array and Nothing are different references, so switching between them
                ' raises "Payments". The serializer then writes an empty element for the empty
                ' array and a nil element for Nothing.
                If (Object.ReferenceEquals(Me.PaymentsField, value) <> true) Then
                    Me.PaymentsField = value
                    Me.RaisePropertyChanged("Payments")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PhoneDeviceId() As String
            Get
                Return Me.PhoneDeviceIdField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PhoneDeviceIdField, value) <> true) Then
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
                ' Content is not checked here; any string, including an empty one, is stored as
                ' given.
                If (Object.ReferenceEquals(Me.PhoneNumberField, value) <> true) Then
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
                If (Object.ReferenceEquals(Me.PhoneTypeField, value) <> true) Then
                    Me.PhoneTypeField = value
                    Me.RaisePropertyChanged("PhoneType")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PlayerCardNumber() As String
            Get
                Return Me.PlayerCardNumberField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PlayerCardNumberField, value) <> true) Then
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
                ' Integer.Equals compares values. On a fresh object the field starts at 0, so
                ' assigning 0 raises nothing; assigning 5 and then 5 again raises "PropertyId"
                ' only once.
                If (Me.PropertyIdField.Equals(value) <> true) Then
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
                If (Object.ReferenceEquals(Me.RequestCommentsField, value) <> true) Then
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
                ' Both sides box to Integer or Nothing. Field 7, value 7: equal, no event. Field
                ' 7, value Nothing: not equal, so the field is cleared and "RequestLocationId" is
                ' raised.
                If (Me.RequestLocationIdField.Equals(value) <> true) Then
                    Me.RequestLocationIdField = value
                    Me.RaisePropertyChanged("RequestLocationId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ServiceCallerId() As Integer
            Get
                Return Me.ServiceCallerIdField
            End Get
            Set
                ' ServiceCallerId follows the same value comparison as PropertyId. Every class in
                ' this document has its own copy of this pair.
                If (Me.ServiceCallerIdField.Equals(value) <> true) Then
                    Me.ServiceCallerIdField = value
                    Me.RaisePropertyChanged("ServiceCallerId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TicketFee() As GetTicketFeeResponse
            Get
                Return Me.TicketFeeField
            End Get
            Set
                ' Only replacing the TicketFee object raises "TicketFee". Changing properties on
                ' the object it already holds does not notify this request.
                If (Object.ReferenceEquals(Me.TicketFeeField, value) <> true) Then
                    Me.TicketFeeField = value
                    Me.RaisePropertyChanged("TicketFee")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TicketNumber() As String
            Get
                Return Me.TicketNumberField
            End Get
            Set
                ' TicketNumber is a plain string slot. No format, length or empty-string rule is
                ' applied before it is stored.
                If (Object.ReferenceEquals(Me.TicketNumberField, value) <> true) Then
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
                ' ValidationCodes is distinct from ExternalValidationCodes; alphabetical ordering
                ' puts it last among this class's members on the wire.
                If (Object.ReferenceEquals(Me.ValidationCodesField, value) <> true) Then
                    Me.ValidationCodesField = value
                    Me.RaisePropertyChanged("ValidationCodes")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Carries a commit flag, a direction flag and an employee number alongside the usual property,
    ''' caller, device and ticket members. The fields are plain Booleans, so a message that omits
    ''' them yields False for both, the same as an explicit False.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GarageAccessRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Public Class GarageAccessRequest
        Inherits SecuredRequest
        
        ''' <summary>
        ''' Without OptionalField a missing Boolean would be an error on the field-copying path;
        ''' with it the field stays False.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CommitField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DeviceIdField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DirectionInField As Boolean
        
        ''' <summary>
        ''' EmployeeNumber is the one member that separates this class from SelfGarageAccessRequest,
        ''' whose other members have the same names and types.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EmployeeNumberField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServiceCallerIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TicketNumberField As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Commit() As Boolean
            Get
                Return Me.CommitField
            End Get
            Set
                ' Boolean.Equals compares values: setting Commit to True when it is already True
                ' raises nothing, while False to True raises "Commit".
                If (Me.CommitField.Equals(value) <> true) Then
                    Me.CommitField = value
                    Me.RaisePropertyChanged("Commit")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DeviceId() As String
            Get
                Return Me.DeviceIdField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DeviceIdField, value) <> true) Then
                    Me.DeviceIdField = value
                    Me.RaisePropertyChanged("DeviceId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DirectionIn() As Boolean
            Get
                Return Me.DirectionInField
            End Get
            Set
                ' DirectionIn follows the same rule; each of the two Booleans notifies
                ' independently of the other.
                If (Me.DirectionInField.Equals(value) <> true) Then
                    Me.DirectionInField = value
                    Me.RaisePropertyChanged("DirectionIn")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EmployeeNumber() As String
            Get
                Return Me.EmployeeNumberField
            End Get
            Set
                ' Identity comparison again: an equal but separately built employee-number string
                ' still counts as a change.
                If (Object.ReferenceEquals(Me.EmployeeNumberField, value) <> true) Then
                    Me.EmployeeNumberField = value
                    Me.RaisePropertyChanged("EmployeeNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PropertyId() As Integer
            Get
                Return Me.PropertyIdField
            End Get
            Set
                If (Me.PropertyIdField.Equals(value) <> true) Then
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
                If (Me.ServiceCallerIdField.Equals(value) <> true) Then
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
                If (Object.ReferenceEquals(Me.TicketNumberField, value) <> true) Then
                    Me.TicketNumberField = value
                    Me.RaisePropertyChanged("TicketNumber")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' A three-member request: after the inherited members, the wire carries PropertyId,
    ''' ServiceCallerId and TicketNumber in that order.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetTicketPaymentDateTimeRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Public Class GetTicketPaymentDateTimeRequest
        Inherits SecuredRequest
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServiceCallerIdField As Integer
        
        ''' <summary>
        ''' As in the other classes, the ticket number is an optional field, so an absent value
        ''' deserializes as Nothing rather than failing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TicketNumberField As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PropertyId() As Integer
            Get
                Return Me.PropertyIdField
            End Get
            Set
                If (Me.PropertyIdField.Equals(value) <> true) Then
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
                If (Me.ServiceCallerIdField.Equals(value) <> true) Then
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
                If (Object.ReferenceEquals(Me.TicketNumberField, value) <> true) Then
                    Me.TicketNumberField = value
                    Me.RaisePropertyChanged("TicketNumber")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Carries two ticket-number strings, TicketNumber and SelfTicketNumber. The class does not
    ''' check that they differ or that either is non-empty, so the same string in both is stored as
    ''' is.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="PairTicketsRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Public Class PairTicketsRequest
        Inherits SecuredRequest
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As Integer
        
        ''' <summary>
        ''' SelfTicketNumber and TicketNumber have separate backing fields; setting one never
        ''' changes or notifies the other.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SelfTicketNumberField As String
        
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
                If (Me.PropertyIdField.Equals(value) <> true) Then
                    Me.PropertyIdField = value
                    Me.RaisePropertyChanged("PropertyId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SelfTicketNumber() As String
            Get
                Return Me.SelfTicketNumberField
            End Get
            Set
                ' Assigning the very same string instance already stored here raises nothing, even
                ' if TicketNumber holds that instance too.
                If (Object.ReferenceEquals(Me.SelfTicketNumberField, value) <> true) Then
                    Me.SelfTicketNumberField = value
                    Me.RaisePropertyChanged("SelfTicketNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ServiceCallerId() As Integer
            Get
                Return Me.ServiceCallerIdField
            End Get
            Set
                If (Me.ServiceCallerIdField.Equals(value) <> true) Then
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
                If (Object.ReferenceEquals(Me.TicketNumberField, value) <> true) Then
                    Me.TicketNumberField = value
                    Me.RaisePropertyChanged("TicketNumber")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Has the same three members, types and comparison rules as GetTicketInfoRequest,
    ''' GetTicketRatingRequest and GetTicketPaymentDateTimeRequest. These classes differ only in
    ''' class name and DataContract Name, so that Name is what separates their messages on the wire.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetVehicleStatusRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Public Class GetVehicleStatusRequest
        Inherits SecuredRequest
        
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
                If (Me.PropertyIdField.Equals(value) <> true) Then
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
                If (Me.ServiceCallerIdField.Equals(value) <> true) Then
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
                If (Object.ReferenceEquals(Me.TicketNumberField, value) <> true) Then
                    Me.TicketNumberField = value
                    Me.RaisePropertyChanged("TicketNumber")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Identifies the vehicle by ContractParkerNumber instead of TicketNumber; this class has no
    ''' TicketNumber member at all.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetVehicleInfoRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Public Class GetVehicleInfoRequest
        Inherits SecuredRequest
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ContractParkerNumberField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServiceCallerIdField As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ContractParkerNumber() As String
            Get
                Return Me.ContractParkerNumberField
            End Get
            Set
                ' Identity comparison: reassigning the identical string instance is a no-op, while
                ' an equal-content copy raises "ContractParkerNumber".
                If (Object.ReferenceEquals(Me.ContractParkerNumberField, value) <> true) Then
                    Me.ContractParkerNumberField = value
                    Me.RaisePropertyChanged("ContractParkerNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PropertyId() As Integer
            Get
                Return Me.PropertyIdField
            End Get
            Set
                If (Me.PropertyIdField.Equals(value) <> true) Then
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
                If (Me.ServiceCallerIdField.Equals(value) <> true) Then
                    Me.ServiceCallerIdField = value
                    Me.RaisePropertyChanged("ServiceCallerId")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Carries only the PropertyId and ServiceCallerId pair that all these requests share, plus
    ''' whatever SecuredRequest contributes.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetPropertyStatisticsRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Public Class GetPropertyStatisticsRequest
        Inherits SecuredRequest
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServiceCallerIdField As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PropertyId() As Integer
            Get
                Return Me.PropertyIdField
            End Get
            Set
                ' An unset PropertyId serializes as 0, since the Integer field defaults to 0 and
                ' the DataMember does not suppress default values.
                If (Me.PropertyIdField.Equals(value) <> true) Then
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
                If (Me.ServiceCallerIdField.Equals(value) <> true) Then
                    Me.ServiceCallerIdField = value
                    Me.RaisePropertyChanged("ServiceCallerId")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Same shape as GetVehicleStatusRequest; only the contract name tells the two apart.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetTicketInfoRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Public Class GetTicketInfoRequest
        Inherits SecuredRequest
        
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
                If (Me.PropertyIdField.Equals(value) <> true) Then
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
                If (Me.ServiceCallerIdField.Equals(value) <> true) Then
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
                If (Object.ReferenceEquals(Me.TicketNumberField, value) <> true) Then
                    Me.TicketNumberField = value
                    Me.RaisePropertyChanged("TicketNumber")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Mirrors GarageAccessRequest member for member except EmployeeNumber. Commit and DirectionIn
    ''' are again plain Booleans that read False when absent.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SelfGarageAccessRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Public Class SelfGarageAccessRequest
        Inherits SecuredRequest
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CommitField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DeviceIdField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DirectionInField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServiceCallerIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TicketNumberField As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Commit() As Boolean
            Get
                Return Me.CommitField
            End Get
            Set
                ' Same value comparison as GarageAccessRequest.Commit; the two classes keep
                ' separate fields, so setting one never affects the other.
                If (Me.CommitField.Equals(value) <> true) Then
                    Me.CommitField = value
                    Me.RaisePropertyChanged("Commit")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DeviceId() As String
            Get
                Return Me.DeviceIdField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DeviceIdField, value) <> true) Then
                    Me.DeviceIdField = value
                    Me.RaisePropertyChanged("DeviceId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DirectionIn() As Boolean
            Get
                Return Me.DirectionInField
            End Get
            Set
                If (Me.DirectionInField.Equals(value) <> true) Then
                    Me.DirectionInField = value
                    Me.RaisePropertyChanged("DirectionIn")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PropertyId() As Integer
            Get
                Return Me.PropertyIdField
            End Get
            Set
                If (Me.PropertyIdField.Equals(value) <> true) Then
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
                If (Me.ServiceCallerIdField.Equals(value) <> true) Then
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
                If (Object.ReferenceEquals(Me.TicketNumberField, value) <> true) Then
                    Me.TicketNumberField = value
                    Me.RaisePropertyChanged("TicketNumber")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Sends a single ExternalValidationCode string tied to one TicketNumber. This differs from
    ''' ProcessPaymentAndRequestRequest, which sends arrays of codes.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="CreateExternalValidationRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Public Class CreateExternalValidationRequest
        Inherits SecuredRequest
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ExternalValidationCodeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServiceCallerIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TicketNumberField As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ExternalValidationCode() As String
            Get
                Return Me.ExternalValidationCodeField
            End Get
            Set
                ' A Nothing code and an empty string are different references, so moving between
                ' them raises "ExternalValidationCode".
                If (Object.ReferenceEquals(Me.ExternalValidationCodeField, value) <> true) Then
                    Me.ExternalValidationCodeField = value
                    Me.RaisePropertyChanged("ExternalValidationCode")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PropertyId() As Integer
            Get
                Return Me.PropertyIdField
            End Get
            Set
                If (Me.PropertyIdField.Equals(value) <> true) Then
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
                If (Me.ServiceCallerIdField.Equals(value) <> true) Then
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
                If (Object.ReferenceEquals(Me.TicketNumberField, value) <> true) Then
                    Me.TicketNumberField = value
                    Me.RaisePropertyChanged("TicketNumber")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Reads by ticket number. Its counterpart SetTicketRatingRequest has no TicketNumber member,
    ''' so any ticket reference for a write travels inside the RatingContract object.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetTicketRatingRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Public Class GetTicketRatingRequest
        Inherits SecuredRequest
        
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
                If (Me.PropertyIdField.Equals(value) <> true) Then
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
                If (Me.ServiceCallerIdField.Equals(value) <> true) Then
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
                If (Object.ReferenceEquals(Me.TicketNumberField, value) <> true) Then
                    Me.TicketNumberField = value
                    Me.RaisePropertyChanged("TicketNumber")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Wraps one RatingContract object next to the shared PropertyId and ServiceCallerId pair; the
    ''' rating's own contents are serialized by its own contract.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SetTicketRatingRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Public Class SetTicketRatingRequest
        Inherits SecuredRequest
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServiceCallerIdField As Integer
        
        ''' <summary>
        ''' Holds the rating object by reference; edits made to it after assignment are what gets
        ''' serialized.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TicketRatingField As RatingContract
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PropertyId() As Integer
            Get
                Return Me.PropertyIdField
            End Get
            Set
                If (Me.PropertyIdField.Equals(value) <> true) Then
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
                If (Me.ServiceCallerIdField.Equals(value) <> true) Then
                    Me.ServiceCallerIdField = value
                    Me.RaisePropertyChanged("ServiceCallerId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TicketRating() As RatingContract
            Get
                Return Me.TicketRatingField
            End Get
            Set
                ' Only a different RatingContract instance raises "TicketRating"; changing fields
                ' on the held instance does not.
                If (Object.ReferenceEquals(Me.TicketRatingField, value) <> true) Then
                    Me.TicketRatingField = value
                    Me.RaisePropertyChanged("TicketRating")
                End If
            End Set
        End Property
    End Class
    
End Namespace

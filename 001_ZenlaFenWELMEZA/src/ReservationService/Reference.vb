' Defines five serializable request messages for a reservation service: look up a customer's
' reservations, fetch one reservation's details, check in, check out, and check in and out in one
' call. Each class inherits UserService.SecuredRequest, so whatever that base contributes travels
' with every request. Each value sits in a private backing field exposed through a property that
' only reads or writes that field, with no validation or defaults. The XML name and namespace in
' each DataContractAttribute must match the service's contract, because the serializer matches
' elements by those strings.
Namespace ReservationService
    
    ''' <summary>
    ''' When a type carries both DataContractAttribute and SerializableAttribute, the data contract
    ''' serializer uses the DataContract rules. Only the properties marked DataMember are sent, and
    ''' they take the property names as element names.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetReservationsForCustomerRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Reservations"),  _
     System.SerializableAttribute()>  _
    Public Class GetReservationsForCustomerRequest
        Inherits UserService.SecuredRequest
        
        ''' <summary>
        ''' OptionalFieldAttribute lets formatter-based deserialization succeed when a stream lacks
        ''' this field, leaving it Nothing instead of failing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CustomerMobileNumberField As String
        
        ''' <summary>
        ''' Nullable so a request can leave the property unset; Nothing is distinct from 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As System.Nullable(Of Integer)
        
        ''' <summary>
        ''' DataMember without IsRequired means a missing element deserializes to Nothing rather
        ''' than raising an error.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CustomerMobileNumber() As String
            Get
                Return Me.CustomerMobileNumberField
            End Get
            Set
                Me.CustomerMobileNumberField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Members carry no Order value, so they serialize alphabetically after the base class
        ''' members: CustomerMobileNumber, then PropertyId.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PropertyId() As System.Nullable(Of Integer)
            Get
                Return Me.PropertyIdField
            End Get
            Set
                Me.PropertyIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Selects a single reservation by barcode, optionally narrowed by property, where the lookup
    ''' request above uses a mobile number.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetReservationDetailsRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Reservations"),  _
     System.SerializableAttribute()>  _
    Public Class GetReservationDetailsRequest
        Inherits UserService.SecuredRequest
        
        ''' <summary>
        ''' Stays Nothing unless the caller sets Barcode; nothing here checks for an empty or
        ''' missing barcode.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private BarcodeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As System.Nullable(Of Integer)
        
        ''' <summary>
        ''' Serialized before PropertyId because of alphabetical member order.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Barcode() As String
            Get
                Return Me.BarcodeField
            End Get
            Set
                Me.BarcodeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' When left unset, PropertyId is sent as a nil element, because EmitDefaultValue is not
        ''' turned off.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PropertyId() As System.Nullable(Of Integer)
            Get
                Return Me.PropertyIdField
            End Get
            Set
                Me.PropertyIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Carries the same two members as GetReservationDetailsRequest but under its own contract
    ''' name, so the two are not interchangeable on the wire.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ReservationCheckInRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Reservations"),  _
     System.SerializableAttribute()>  _
    Public Class ReservationCheckInRequest
        Inherits UserService.SecuredRequest
        
        ''' <summary>
        ''' Missing from a serialized stream, this field deserializes to Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private BarcodeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As System.Nullable(Of Integer)
        
        ''' <summary>
        ''' The barcode is passed through unchanged, with no trimming or format check.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Barcode() As String
            Get
                Return Me.BarcodeField
            End Get
            Set
                Me.BarcodeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Nullable for the same reason as in the other requests, so callers can omit the property
        ''' scope.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PropertyId() As System.Nullable(Of Integer)
            Get
                Return Me.PropertyIdField
            End Get
            Set
                Me.PropertyIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Adds an EndTime to the barcode and property pair used for check-in.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ReservationCheckOutRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Reservations"),  _
     System.SerializableAttribute()>  _
    Public Class ReservationCheckOutRequest
        Inherits UserService.SecuredRequest
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private BarcodeField As String
        
        ''' <summary>
        ''' Date is a value type, so an unset EndTime holds Date.MinValue (1 January 0001 00:00:00),
        ''' not Nothing. It is still serialized, and the receiver cannot tell it apart from a
        ''' deliberately chosen time.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EndTimeField As Date
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As System.Nullable(Of Integer)
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Barcode() As String
            Get
                Return Me.BarcodeField
            End Get
            Set
                Me.BarcodeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Element order is Barcode, EndTime, PropertyId, alphabetical and not declaration-based.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EndTime() As Date
            Get
                Return Me.EndTimeField
            End Get
            Set
                Me.EndTimeField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PropertyId() As System.Nullable(Of Integer)
            Get
                Return Me.PropertyIdField
            End Get
            Set
                Me.PropertyIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Combines both operations in one message, so it carries both a StartTime and an EndTime.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ReservationCheckInOutRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Reservations"),  _
     System.SerializableAttribute()>  _
    Public Class ReservationCheckInOutRequest
        Inherits UserService.SecuredRequest
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private BarcodeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EndTimeField As Date
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As System.Nullable(Of Integer)
        
        ''' <summary>
        ''' Like EndTime, StartTime defaults to Date.MinValue when unset. No code here checks that
        ''' StartTime comes before EndTime.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private StartTimeField As Date
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Barcode() As String
            Get
                Return Me.BarcodeField
            End Get
            Set
                Me.BarcodeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The Date keeps its Kind when serialized, so a Local value and a Utc value for the same
        ''' moment produce different text.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EndTime() As Date
            Get
                Return Me.EndTimeField
            End Get
            Set
                Me.EndTimeField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PropertyId() As System.Nullable(Of Integer)
            Get
                Return Me.PropertyIdField
            End Get
            Set
                Me.PropertyIdField = value
            End Set
        End Property
        
        ''' <summary>
        ''' StartTime is declared and serialized last because members are ordered alphabetically.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property StartTime() As Date
            Get
                Return Me.StartTimeField
            End Get
            Set
                Me.StartTimeField = value
            End Set
        End Property
    End Class
   
End Namespace

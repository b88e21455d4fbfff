Namespace ReservationService
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetReservationsForCustomerResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Reservations"),  _
     System.SerializableAttribute()>  _
    Partial Public Class GetReservationsForCustomerResponse
        Inherits ZenlaFen.WELMEZA.UserService.BaseResponse
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetReservationDetailsResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Reservations"),  _
     System.SerializableAttribute()>  _
    Partial Public Class GetReservationDetailsResponse
        Inherits ZenlaFen.WELMEZA.UserService.BaseResponse
        
        ''' <summary>
        ''' Nothing when the response carries no reservation element or sends it as nil. Callers
        ''' must test for Nothing before reading fields of the reservation.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ReservationField As ReservationContract
        
        ''' <summary>
        ''' This DataMember has no Order. The data contract serializer writes all members of the
        ''' base type first, then those of the derived type, so Reservation comes after whatever
        ''' BaseResponse declares.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Reservation() As ReservationContract
            Get
                ' Returns the stored ReservationContract itself, not a copy.
                Return Me.ReservationField
            End Get
            Set
                ' Stores the reference. Changes made later to the assigned ReservationContract are
                ' therefore visible through this response as well.
                Me.ReservationField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ReservationCheckInResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Reservations"),  _
     System.SerializableAttribute()>  _
    Partial Public Class ReservationCheckInResponse
        Inherits ZenlaFen.WELMEZA.UserService.BaseResponse
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ReservationCheckOutResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Reservations"),  _
     System.SerializableAttribute()>  _
    Partial Public Class ReservationCheckOutResponse
        Inherits ZenlaFen.WELMEZA.UserService.BaseResponse
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ReservationCheckInOutResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Reservations"),  _
     System.SerializableAttribute()>  _
    Partial Public Class ReservationCheckInOutResponse
        Inherits ZenlaFen.WELMEZA.UserService.BaseResponse
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="RateRequestRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Reservations"),  _
     System.SerializableAttribute()>  _
    Partial Public Class RateRequestRequest
        Inherits ZenlaFen.WELMEZA.UserService.SecuredRequest
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="RateRequestResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Reservations"),  _
     System.SerializableAttribute()>  _
    Partial Public Class RateRequestResponse
        Inherits ZenlaFen.WELMEZA.UserService.BaseResponse
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="PropertyCheckInRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Reservations"),  _
     System.SerializableAttribute()>  _
    Partial Public Class PropertyCheckInRequest
        Inherits ZenlaFen.WELMEZA.UserService.SecuredRequest
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="PropertyCheckInResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Reservations"),  _
     System.SerializableAttribute()>  _
    Partial Public Class PropertyCheckInResponse
        Inherits ZenlaFen.WELMEZA.UserService.BaseResponse
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="PropertyCheckOutRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Reservations"),  _
     System.SerializableAttribute()>  _
    Partial Public Class PropertyCheckOutRequest
        Inherits ZenlaFen.WELMEZA.UserService.SecuredRequest
        
        ''' <summary>
        ''' The data contract serializer matches member names case-sensitively, so Barcode here and
        ''' BarCode in ReservationContract are different elements on the wire. Values never pass
        ''' between the two by name.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private BarcodeField As String
        
        ''' <summary>
        ''' A non-nullable Date, so it is always written. An instance whose departure time was never
        ''' assigned sends Date.MinValue rather than leaving the element out.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DepartureDateTimeField As Date
        
        ''' <summary>
        ''' Nullable so the request can carry no property: Nothing is written as a nil element,
        ''' because EmitDefaultValue stays at its default of True.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As System.Nullable(Of Integer)
        
        ''' <summary>
        ''' Members without an Order are written alphabetically: Barcode, DepartureDateTime,
        ''' PropertyId. That happens to match the order of the fields here.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Barcode() As String
            Get
                ' Nothing when no barcode was set.
                Return Me.BarcodeField
            End Get
            Set
                Me.BarcodeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The Kind of the Date controls the text the serializer writes. A Utc value ends in Z, a
        ''' Local value carries the machine's offset, and an Unspecified value carries no offset.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DepartureDateTime() As Date
            Get
                Return Me.DepartureDateTimeField
            End Get
            Set
                Me.DepartureDateTimeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Nothing and 0 are distinct values here. Only Nothing produces the nil element.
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
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="PropertyCheckOutResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Reservations"),  _
     System.SerializableAttribute()>  _
    Partial Public Class PropertyCheckOutResponse
        Inherits ZenlaFen.WELMEZA.UserService.BaseResponse
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="UpdateReservationDetailsRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Reservations"),  _
     System.SerializableAttribute()>  _
    Partial Public Class UpdateReservationDetailsRequest
        Inherits ZenlaFen.WELMEZA.UserService.SecuredRequest
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="UpdateReservationDetailsResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Reservations"),  _
     System.SerializableAttribute()>  _
    Partial Public Class UpdateReservationDetailsResponse
        Inherits ZenlaFen.WELMEZA.UserService.BaseResponse
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetReservationsForPropertyRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Reservations"),  _
     System.SerializableAttribute()>  _
    Partial Public Class GetReservationsForPropertyRequest
        Inherits ZenlaFen.WELMEZA.UserService.SecuredRequest
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetReservationsForSinglePropertyRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Reservations"),  _
     System.SerializableAttribute()>  _
    Partial Public Class GetReservationsForSinglePropertyRequest
        Inherits ZenlaFen.WELMEZA.UserService.SecuredRequest
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ReservationContract", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Reservations"),  _
     System.SerializableAttribute()>  _
    Partial Public Class ReservationContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' Excluded from formatter copies by NonSerialized. Under data contract serialization it is
        ''' reached only through ExtensionData.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' A Boolean, so an absent element and an explicit False both leave it False.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AllowInOutPrivilegesField As Boolean
        
        ''' <summary>
        ''' Nullable, so Nothing can stand for an unknown arrival.
        ''' PropertyCheckOutRequest.DepartureDateTime cannot do the same, because its Date is not
        ''' nullable.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ArrivalDateTimeField As System.Nullable(Of Date)
        
        ''' <summary>
        ''' Its wire name is BarCode, taken from the property because the DataMember gives no Name.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private BarCodeField As String
        
        ''' <summary>
        ''' Nothing when the message omits the element. The first and last names are read
        ''' independently, so either one can be missing alone.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CustomerFirstNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CustomerLastNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private GroupNameField As String
        
        ''' <summary>
        ''' A plain string, so the serializer applies no format check to it.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LicenseField As String
        
        ''' <summary>
        ''' A Decimal defaulting to 0, so a message without this element looks the same as a prepaid
        ''' amount of zero.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PrePaidAmountField As Decimal
        
        ''' <summary>
        ''' Kept as a string, so any leading zeros in the value are preserved.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ReservationNumberField As String
        
        ''' <summary>
        ''' Nullable like ArrivalDateTime, so Nothing marks a missing return date.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ReturnDateField As System.Nullable(Of Date)
        
        ''' <summary>
        ''' Nothing and 0 are distinct: Nothing is sent as nil, while 0 is sent as a value.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServiceVendorIdField As System.Nullable(Of Integer)
        
        ''' <summary>
        ''' The data contract serializer stores here every element of a reservation that matches
        ''' none of the eleven declared members, and writes them back when the same instance is sent
        ''' again.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' With no Order given, the members are serialized alphabetically, so AllowInOutPrivileges
        ''' is written first and ServiceVendorId last.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property AllowInOutPrivileges() As Boolean
            Get
                Return Me.AllowInOutPrivilegesField
            End Get
            Set
                ' None of these setters raises a change event, unlike
                ' RequestHashContract.HashValue.
                Me.AllowInOutPrivilegesField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ArrivalDateTime() As System.Nullable(Of Date)
            Get
                Return Me.ArrivalDateTimeField
            End Get
            Set
                ' Stores the value as given. Its Kind then decides the offset that is written on
                ' the next send.
                Me.ArrivalDateTimeField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property BarCode() As String
            Get
                Return Me.BarCodeField
            End Get
            Set
                Me.BarCodeField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CustomerFirstName() As String
            Get
                Return Me.CustomerFirstNameField
            End Get
            Set
                Me.CustomerFirstNameField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CustomerLastName() As String
            Get
                Return Me.CustomerLastNameField
            End Get
            Set
                Me.CustomerLastNameField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property GroupName() As String
            Get
                Return Me.GroupNameField
            End Get
            Set
                Me.GroupNameField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property License() As String
            Get
                Return Me.LicenseField
            End Get
            Set
                Me.LicenseField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PrePaidAmount() As Decimal
            Get
                Return Me.PrePaidAmountField
            End Get
            Set
                ' Assigned without rounding or range checks.
                Me.PrePaidAmountField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ReservationNumber() As String
            Get
                Return Me.ReservationNumberField
            End Get
            Set
                Me.ReservationNumberField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ReturnDate() As System.Nullable(Of Date)
            Get
                Return Me.ReturnDateField
            End Get
            Set
                Me.ReturnDateField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ServiceVendorId() As System.Nullable(Of Integer)
            Get
                Return Me.ServiceVendorIdField
            End Get
            Set
                ' Setting Nothing writes a nil element on the next send.
                Me.ServiceVendorIdField = value
            End Set
        End Property
    End Class
End Namespace

Option Strict On
Option Explicit On


Namespace RequestService
    
    ''' <summary>
    ''' Name and Namespace in DataContractAttribute are what the serializer matches against the
    ''' reply's XML, not the class name. Renaming the class leaves the contract intact, but changing
    ''' either string stops replies from mapping onto this type. The same holds for every reply
    ''' class below.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetTicketRatingResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>  _
    Public Class GetTicketRatingResponse
        Inherits BaseResponse
        
        ''' <summary>
        ''' OptionalField serves the formatters enabled by the Serializable attribute. A stream that
        ''' lacks this field still deserializes and leaves it Nothing instead of failing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RatingField As RatingContract
        
        ''' <summary>
        ''' DataMember without IsRequired lets the member be missing from a reply. Rating then stays
        ''' Nothing, so callers must check for Nothing before use.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Rating() As RatingContract
            Get
                ' The getter only hands back what the setter or a formatter last stored. It builds
                ' no default RatingContract when the reply carried none.
                Return Me.RatingField
            End Get
            Set
                ' ReferenceEquals compares references only. Assigning the instance already held
                ' raises no event, and Nothing over Nothing counts as equal and stays silent. A
                ' different object with the same contents always counts as a change.
                If (Object.ReferenceEquals(Me.RatingField, value) <> True) Then
                    ' The field is stored before the notification, so a handler that reads Rating
                    ' while handling it already sees the new value.
                    Me.RatingField = value
                    ' The raised string must match the property name exactly, since listeners tell
                    ' changes apart by it. A rename of the property needs the same rename here.
                    Me.RaisePropertyChanged("Rating")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Each reply class here adds one member to those it inherits from BaseResponse. The data
    ''' contract serializer writes a base class's members before a derived class's, so the inherited
    ''' members lead each reply and Makes follows them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetVehicleMakesResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>  _
    Public Class GetVehicleMakesResponse
        Inherits BaseResponse
        
        ''' <summary>
        ''' The Serializable attribute lets field-based formatters such as BinaryFormatter store and
        ''' restore this field directly. That path skips the Makes setter, so a reply restored that
        ''' way raises no change notification.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MakesField() As VehicleMakeContract
        
        ''' <summary>
        ''' Nothing and an empty array are different results. Nothing means the member was absent or
        ''' nil in the reply; a zero-length array means it was present with no elements.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Makes() As VehicleMakeContract()
            Get
                ' The array itself is returned, not a copy. A caller that changes its elements
                ' changes this reply without any notification.
                Return Me.MakesField
            End Get
            Set
                ' Only a new array reference counts as a change. Editing or refilling the current
                ' array in place raises nothing, so listeners will not see such edits.
                If (Object.ReferenceEquals(Me.MakesField, value) <> True) Then
                    ' Worked example: with the field at Nothing, assigning array A raises "Makes",
                    ' and assigning A again raises nothing. Assigning Nothing then raises, and
                    ' assigning A once more raises again, so four assignments give three
                    ' notifications.
                    Me.MakesField = value
                    ' The data contract serializer fills a DataMember property through its setter.
                    ' A reply that contains Makes therefore runs this line once during
                    ' deserialization, while a reply without the member never reaches it.
                    Me.RaisePropertyChanged("Makes")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Unlike the list replies around it, this one holds a single string rather than an array of
    ''' contracts. Code that treats every reply as a list of items does not fit it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetPropertySettingResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>  _
    Public Class GetPropertySettingResponse
        Inherits BaseResponse
        
        ''' <summary>
        ''' A String field starts as Nothing, so the getter returns Nothing until the setter or a
        ''' formatter assigns it.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ValueField As String
        
        ''' <summary>
        ''' The setting arrives as text. Any conversion to a number or flag is left to the caller,
        ''' and Nothing means the member was absent or nil.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Value() As String
            Get
                ' An empty element deserializes to an empty string, while a missing or nil element
                ' leaves Nothing, and the getter passes either through unchanged. Callers that
                ' treat both as unset must test for both, for example with String.IsNullOrEmpty.
                Return Me.ValueField
            End Get
            Set
                ' For strings this compares instances, not text. An equal value held in a separate
                ' string object still raises "Value", while Nothing over Nothing stays silent.
                If (Object.ReferenceEquals(Me.ValueField, value) <> True) Then
                    Me.ValueField = value
                    Me.RaisePropertyChanged("Value")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' GetRatesResponse, like every class here, only adds its payload to BaseResponse. Any other
    ''' members a rates reply carries come from that base class.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetRatesResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>  _
    Public Class GetRatesResponse
        Inherits BaseResponse
        
        ''' <summary>
        ''' The parentheses after the field name make it an array of RateContract, the same type the
        ''' property exposes. The getter and setter therefore pass the value through without any
        ''' conversion.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RatesField() As RateContract
        
        ''' <summary>
        ''' Elements keep the order in which the reply listed them. Nothing here sorts, filters or
        ''' removes duplicates, so any such rule is up to the caller.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Rates() As RateContract()
            Get
                ' A caller that loops over Rates must test for Nothing first, because For Each
                ' over a Nothing array throws NullReferenceException. A zero-length array simply
                ' runs no iterations.
                Return Me.RatesField
            End Get
            Set
                ' Worked example: a reply deserializes with array R1, and a caller then sets Rates
                ' to R1, which compares equal and stays silent. Setting it to a fresh array R2
                ' raises "Rates", even if R2 lists the very same rates.
                If (Object.ReferenceEquals(Me.RatesField, value) <> True) Then
                    Me.RatesField = value
                    Me.RaisePropertyChanged("Rates")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The contract Name ties this class to the GetDiscountsResponse reply. The class's own data is
    ''' only the DiscountContract array below.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetDiscountsResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>  _
    Public Class GetDiscountsResponse
        Inherits BaseResponse
        
        ''' <summary>
        ''' The field and the property differ only by the Field suffix. The data contract serializer
        ''' uses the property name on the wire, but field-based formatters enabled by Serializable
        ''' record this field's name, so renaming it changes their output.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DiscountsField() As DiscountContract
        
        ''' <summary>
        ''' No Order or Name is given, so the member is written under the name Discounts. A class's
        ''' own members are sorted by name, but with a single member that sorting changes nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Discounts() As DiscountContract()
            Get
                Return Me.DiscountsField
            End Get
            Set
                ' value is VB's implicit setter parameter and holds the array being assigned.
                ' Testing it against the field before storing keeps a repeated assignment of the
                ' same array from notifying.
                If (Object.ReferenceEquals(Me.DiscountsField, value) <> True) Then
                    Me.DiscountsField = value
                    Me.RaisePropertyChanged("Discounts")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The contract Name GetRoomVehiclesResponse and the member name RoomVehicleInfoList are
    ''' independent. Only the property name, kept as is by DataMember, names the element inside the
    ''' reply.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetRoomVehiclesResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>  _
    Public Class GetRoomVehiclesResponse
        Inherits BaseResponse
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RoomVehicleInfoListField() As RoomVehicleInfoContract
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property RoomVehicleInfoList() As RoomVehicleInfoContract()
            Get
                ' Index access such as RoomVehicleInfoList(0) throws NullReferenceException when
                ' the member was absent and IndexOutOfRangeException when it arrived empty.
                ' Callers should test for Nothing and then check Length before indexing.
                Return Me.RoomVehicleInfoListField
            End Get
            Set
                If (Object.ReferenceEquals(Me.RoomVehicleInfoListField, value) <> True) Then
                    Me.RoomVehicleInfoListField = value
                    Me.RaisePropertyChanged("RoomVehicleInfoList")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The payload here is one RequestHashContract held under the member name response, not a list.
    ''' A caller reads response and tests it for Nothing before using it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="CreateRequestHashResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>  _
    Public Class CreateRequestHashResponse
        Inherits BaseResponse
        
        ''' <summary>
        ''' The field name is used only inside this class. The wire name comes from the property
        ''' carrying DataMember, so renaming the field leaves the contract unchanged.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private responseField As RequestHashContract
        
        ''' <summary>
        ''' The member name on the wire is the lowercase "response". XML names are case-sensitive,
        ''' so this property name and the raised name must keep this exact case.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property response() As RequestHashContract
            Get
                ' The contract comes back as stored. This class does no checking of the hash data
                ' it carries.
                Return Me.responseField
            End Get
            Set
                ' This is the same test as in the other setters: only a different object, Nothing
                ' over an object, or an object over Nothing gets past it.
                If (Object.ReferenceEquals(Me.responseField, value) <> True) Then
                    Me.responseField = value
                    ' Lowercase to match the property; a listener that tests for "Response" never
                    ' matches.
                    Me.RaisePropertyChanged("response")
                End If
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ResolveRequestHashResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>  _
    Public Class ResolveRequestHashResponse
        Inherits BaseResponse
        
        ''' <summary>
        ''' Each class declares its own responseField, so nothing is shared between this reply and
        ''' CreateRequestHashResponse even though the two declarations are identical.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private responseField As RequestHashContract
        
        ''' <summary>
        ''' This carries the same RequestHashContract type as CreateRequestHashResponse. The two
        ''' replies differ only by their contract Name, which is how the serializer tells them
        ''' apart.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property response() As RequestHashContract
            Get
                Return Me.responseField
            End Get
            Set
                If (Object.ReferenceEquals(Me.responseField, value) <> True) Then
                    Me.responseField = value
                    ' The lowercase "response" matches the one CreateRequestHashResponse raises,
                    ' so a single handler that tests for that name fits both replies.
                    Me.RaisePropertyChanged("response")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' GetValidationsResponse follows the list-reply pattern: one optional array member, a getter
    ''' that returns the stored array, and a setter that notifies only on a new reference.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetValidationsResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>  _
    Public Class GetValidationsResponse
        Inherits BaseResponse
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ValidationsField() As ValidationContract
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Validations() As ValidationContract()
            Get
                ' Two callers that read Validations from the same reply share one array, so
                ' sorting it in one place reorders it for the other as well.
                Return Me.ValidationsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ValidationsField, value) <> True) Then
                    Me.ValidationsField = value
                    Me.RaisePropertyChanged("Validations")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' On the wire Employees is one element with a child per array item, and each child is named
    ''' after EmployeeContract's data contract. Renaming that contract changes the child element
    ''' names that this reply expects.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetEmployeesResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>  _
    Public Class GetEmployeesResponse
        Inherits BaseResponse
        
        ''' <summary>
        ''' A field-based formatter copies this whole array along with the reply. It stores each
        ''' EmployeeContract element according to that type's own serialization rules.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EmployeesField() As EmployeeContract
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Employees() As EmployeeContract()
            Get
                Return Me.EmployeesField
            End Get
            Set
                If (Object.ReferenceEquals(Me.EmployeesField, value) <> True) Then
                    Me.EmployeesField = value
                    Me.RaisePropertyChanged("Employees")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The plural GuestTypes names both the member and the reply, while each element is a single
    ''' GuestTypeContract. Callers index into the array to reach one guest type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetGuestTypesResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>  _
    Public Class GetGuestTypesResponse
        Inherits BaseResponse
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private GuestTypesField() As GuestTypeContract
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property GuestTypes() As GuestTypeContract()
            Get
                ' The getter performs no lookup or filtering, so finding a guest type by some key
                ' is a linear search the caller writes over this array.
                Return Me.GuestTypesField
            End Get
            Set
                If (Object.ReferenceEquals(Me.GuestTypesField, value) <> True) Then
                    Me.GuestTypesField = value
                    Me.RaisePropertyChanged("GuestTypes")
                End If
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetShiftNumbersResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>  _
    Public Class GetShiftNumbersResponse
        Inherits BaseResponse
        
        ''' <summary>
        ''' The field holds ShiftNumberContract items, not plain numbers, so any number a caller
        ''' needs must be read from each contract.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ShiftNumbersField() As ShiftNumberContract
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ShiftNumbers() As ShiftNumberContract()
            Get
                Return Me.ShiftNumbersField
            End Get
            Set
                ' The comparison "<> True" on the Boolean from ReferenceEquals is the same as Not
                ' ReferenceEquals(...). Under Option Strict On both sides are Boolean, so no
                ' conversion takes place.
                If (Object.ReferenceEquals(Me.ShiftNumbersField, value) <> True) Then
                    Me.ShiftNumbersField = value
                    Me.RaisePropertyChanged("ShiftNumbers")
                End If
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetAreasResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>  _
    Public Class GetAreasResponse
        Inherits BaseResponse
        
        ''' <summary>
        ''' The field stays Nothing for a reply without Areas. EmitDefaultValue is not set to False,
        ''' so serializing this object back writes Areas as a nil element rather than leaving it
        ''' out.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AreasField() As AreaContract
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Areas() As AreaContract()
            Get
                Return Me.AreasField
            End Get
            Set
                ' Setting Nothing over an existing array is a change and raises "Areas". Listeners
                ' must then cope with a Nothing value.
                If (Object.ReferenceEquals(Me.AreasField, value) <> True) Then
                    Me.AreasField = value
                    Me.RaisePropertyChanged("Areas")
                End If
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetEventTypesResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>  _
    Public Class GetEventTypesResponse
        Inherits BaseResponse
        
        ''' <summary>
        ''' Each EventTypeContract element is created by the serializer when the reply is read. This
        ''' class never builds or changes them itself.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EventTypesField() As EventTypeContract
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EventTypes() As EventTypeContract()
            Get
                Return Me.EventTypesField
            End Get
            Set
                ' The set is a plain check followed by a store, with no other side effect beyond
                ' the notification on the next lines.
                If (Object.ReferenceEquals(Me.EventTypesField, value) <> True) Then
                    Me.EventTypesField = value
                    Me.RaisePropertyChanged("EventTypes")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' GetCompaniesResponse holds the companies as an array of CompanyContract. As in the other
    ''' list replies, Nothing and a zero-length array stay distinct results.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetCompaniesResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>  _
    Public Class GetCompaniesResponse
        Inherits BaseResponse
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CompaniesField() As CompanyContract
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Companies() As CompanyContract()
            Get
                Return Me.CompaniesField
            End Get
            Set
                ' Worked example: assigning the array C1, then C2, then C1 again raises
                ' "Companies" three times, because each assignment holds a different reference
                ' from the one before.
                If (Object.ReferenceEquals(Me.CompaniesField, value) <> True) Then
                    Me.CompaniesField = value
                    Me.RaisePropertyChanged("Companies")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The reply is matched by its contract Name GetLocationsResponse. Its only own member is the
    ''' Locations array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetLocationsResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>  _
    Public Class GetLocationsResponse
        Inherits BaseResponse
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LocationsField() As LocationContract
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Locations() As LocationContract()
            Get
                ' Because the getter returns the live array, a caller that wants a stable snapshot
                ' must copy it, for example with Clone or ToArray.
                Return Me.LocationsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.LocationsField, value) <> True) Then
                    Me.LocationsField = value
                    Me.RaisePropertyChanged("Locations")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The ticket reply returns the new ticket's number as text in TicketNumber.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="CreateTicketResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>  _
    Public Class CreateTicketResponse
        Inherits BaseResponse
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TicketNumberField As String
        
        ''' <summary>
        ''' Because TicketNumber is a string, leading zeros and letters stay exactly as sent.
        ''' Treating it as a number could change it.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TicketNumber() As String
            Get
                Return Me.TicketNumberField
            End Get
            Set
                ' Assigning the same text in a new string instance still raises "TicketNumber", so
                ' handlers may run without a visible change.
                If (Object.ReferenceEquals(Me.TicketNumberField, value) <> True) Then
                    ' VB's = on strings compares text and treats Nothing as equal to "", but
                    ' ReferenceEquals does neither. Assigning "" over Nothing therefore raises
                    ' "TicketNumber", whereas an = test would have counted the two as equal.
                    Me.TicketNumberField = value
                    Me.RaisePropertyChanged("TicketNumber")
                End If
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetMonthlyParkersResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>  _
    Public Class GetMonthlyParkersResponse
        Inherits BaseResponse
        
        ''' <summary>
        ''' The field holds MonthlyParkerContract items. GetMonthlyParkerResponse further down holds
        ''' a single item under the same member name.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MonthlyParkersField() As MonthlyParkerContract
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property MonthlyParkers() As MonthlyParkerContract()
            Get
                Return Me.MonthlyParkersField
            End Get
            Set
                ' Replacing the array with a new one of equal contents still raises
                ' "MonthlyParkers". Handlers should tolerate repeated notifications.
                If (Object.ReferenceEquals(Me.MonthlyParkersField, value) <> True) Then
                    Me.MonthlyParkersField = value
                    Me.RaisePropertyChanged("MonthlyParkers")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The member is named Models, not VehicleModels, so code that builds member names from the
    ''' reply name would look for the wrong one.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetVehicleModelsResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>  _
    Public Class GetVehicleModelsResponse
        Inherits BaseResponse
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ModelsField() As VehicleModelContract
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Models() As VehicleModelContract()
            Get
                ' The array keeps the order in which the reply listed the models. Because the
                ' getter returns the live array, a caller that reorders it also reorders what
                ' later callers see.
                Return Me.ModelsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ModelsField, value) <> True) Then
                    Me.ModelsField = value
                    Me.RaisePropertyChanged("Models")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The contract Name GetMonthlyParkerResponse differs from GetMonthlyParkersResponse by a
    ''' single letter. The serializer picks the class by that exact Name, so the two must not be
    ''' confused when editing either.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetMonthlyParkerResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>  _
    Public Class GetMonthlyParkerResponse
        Inherits BaseResponse
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MonthlyParkersField As MonthlyParkerContract
        
        ''' <summary>
        ''' This holds a single MonthlyParkerContract. GetMonthlyParkersResponse uses the same
        ''' member name for an array, so code shared between the two must not treat this value as a
        ''' list.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property MonthlyParkers() As MonthlyParkerContract
            Get
                Return Me.MonthlyParkersField
            End Get
            Set
                ' Because the value is a single contract rather than an array, the notification
                ' signals that a different parker object was assigned, not that items were added
                ' to a list.
                If (Object.ReferenceEquals(Me.MonthlyParkersField, value) <> True) Then
                    Me.MonthlyParkersField = value
                    Me.RaisePropertyChanged("MonthlyParkers")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The payload is a list of visits held in the MonthlyParkerVisits array, which is the only
    ''' member this class adds.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetMonthlyParkerVisitResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>  _
    Public Class GetMonthlyParkerVisitResponse
        Inherits BaseResponse
        
        ''' <summary>
        ''' The element type here is MonthlyParkerVisit, not a name ending in Contract. Code that
        ''' looks up the contract types by that suffix will miss it.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MonthlyParkerVisitsField() As MonthlyParkerVisit
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property MonthlyParkerVisits() As MonthlyParkerVisit()
            Get
                ' Callers receive the visits in the order the reply listed them. Any grouping by
                ' parker or ordering by time is left to them.
                Return Me.MonthlyParkerVisitsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.MonthlyParkerVisitsField, value) <> True) Then
                    Me.MonthlyParkerVisitsField = value
                    Me.RaisePropertyChanged("MonthlyParkerVisits")
                End If
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetPaymentsResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>  _
    Public Class GetPaymentsResponse
        Inherits BaseResponse
        
        ''' <summary>
        ''' The elements are CvpsPaymentContract items, and the member on the wire is named Payments
        ''' after the property.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PaymentsField() As CvpsPaymentContract
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Payments() As CvpsPaymentContract()
            Get
                Return Me.PaymentsField
            End Get
            Set
                ' Payments is replaced as a whole. Totals a caller derives from the array must be
                ' recomputed on each notification, and edits made in place never raise one.
                If (Object.ReferenceEquals(Me.PaymentsField, value) <> True) Then
                    Me.PaymentsField = value
                    Me.RaisePropertyChanged("Payments")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' GetAccessTimeZonesResponse carries the AccessTimeZoneContract array below. Its Name must
    ''' match the service's reply name for deserialization to pick this class.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetAccessTimeZonesResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>  _
    Public Class GetAccessTimeZonesResponse
        Inherits BaseResponse
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AccessTimeZonesField() As AccessTimeZoneContract
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property AccessTimeZones() As AccessTimeZoneContract()
            Get
                ' The getter returns the stored array directly, so a reply with no access time
                ' zones gives either Nothing or a zero-length array, depending on how the member
                ' arrived.
                Return Me.AccessTimeZonesField
            End Get
            Set
                If (Object.ReferenceEquals(Me.AccessTimeZonesField, value) <> True) Then
                    Me.AccessTimeZonesField = value
                    Me.RaisePropertyChanged("AccessTimeZones")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The member is named Colors, not VehicleColors, while the elements are VehicleColorContract.
    ''' On the wire only the property name Colors appears.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetVehicleColorsResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>  _
    Public Class GetVehicleColorsResponse
        Inherits BaseResponse
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ColorsField() As VehicleColorContract
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Colors() As VehicleColorContract()
            Get
                Return Me.ColorsField
            End Get
            Set
                ' Reference equality means that rebuilding a colour list into a new array always
                ' notifies, even when no colour changed.
                If (Object.ReferenceEquals(Me.ColorsField, value) <> True) Then
                    Me.ColorsField = value
                    Me.RaisePropertyChanged("Colors")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The states come back as StateContract items in one array, with no key or index built over
    ''' them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetStatesResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>  _
    Public Class GetStatesResponse
        Inherits BaseResponse
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private StatesField() As StateContract
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property States() As StateContract()
            Get
                ' As with the other arrays here, callers must test for Nothing before reading
                ' Length or looping.
                Return Me.StatesField
            End Get
            Set
                If (Object.ReferenceEquals(Me.StatesField, value) <> True) Then
                    Me.StatesField = value
                    Me.RaisePropertyChanged("States")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The reply's single own member is the EmployeeTypeContract array. It is separate from
    ''' GetEmployeesResponse, which lists EmployeeContract items.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetEmployeeTypesResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>  _
    Public Class GetEmployeeTypesResponse
        Inherits BaseResponse
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EmployeeTypesField() As EmployeeTypeContract
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EmployeeTypes() As EmployeeTypeContract()
            Get
                Return Me.EmployeeTypesField
            End Get
            Set
                If (Object.ReferenceEquals(Me.EmployeeTypesField, value) <> True) Then
                    Me.EmployeeTypesField = value
                    Me.RaisePropertyChanged("EmployeeTypes")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' This reply returns text instead of a contract or list, so the outcome of a pickup request
    ''' reaches the caller only through Message and the members inherited from BaseResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="CreatePickupRequestResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>  _
    Public Class CreatePickupRequestResponse
        Inherits BaseResponse
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MessageField As String
        
        ''' <summary>
        ''' Message is the only result this reply carries. Nothing means the reply had no message
        ''' member, not that the pickup request failed.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Message() As String
            Get
                Return Me.MessageField
            End Get
            Set
                ' Worked example: with MessageField holding "OK", assigning a new string "OK"
                ' built at runtime is a different instance, so the test passes and "Message" is
                ' raised. Assigning the very same instance stays silent.
                If (Object.ReferenceEquals(Me.MessageField, value) <> True) Then
                    Me.MessageField = value
                    Me.RaisePropertyChanged("Message")
                End If
            End Set
        End Property
    End Class
    
End Namespace

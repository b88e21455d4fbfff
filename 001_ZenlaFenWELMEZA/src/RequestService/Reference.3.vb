' Defines request message types that travel to a remote service through the
' DataContractSerializer. Each class inherits SecuredRequest, keeps its values in private backing
' fields, and exposes them through DataMember properties; the serializer reads these when sending
' and writes them when receiving. Every setter first compares the incoming value with the stored
' one. Only when they differ does it store the value and call RaisePropertyChanged with the
' property's own name, so assigning an equal value again changes nothing and reports nothing.
' Strings are compared by reference while value types and nullables are compared with Equals,
' which gives the two kinds slightly different change rules; the classes share no state with one
' another.
Option Strict On
Option Explicit On

Imports System
Imports System.Runtime.Serialization

Namespace RequestService
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SaveExternalRequestRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Partial Public Class SaveExternalRequestRequest
        Inherits SecuredRequest
        
        ''' <summary>
        ''' Messages of this class are matched on the wire by the Name and Namespace in its
        ''' DataContract attribute, not by the VB class name. The class can be renamed freely, but
        ''' changing either argument makes the message unrecognisable to a peer that expects the old
        ''' pair. OptionalField on each field lets the SerializableAttribute formatters read a
        ''' stream in which the field is absent, leaving its default instead of throwing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EmailField As String
        
        ''' <summary>
        ''' Nullable, so three states can be sent: Nothing, True and False. In GetEmployeesRequest
        ''' the flag is a plain Boolean, where an unset value and False look the same.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IsCheckingOutField As System.Nullable(Of Boolean)
        
        ''' <summary>
        ''' Kept apart from PhoneNumber and PhoneType; the three strings are independent, and
        ''' setting one neither clears nor checks the others.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PhoneDeviceIdField As String
        
        ''' <summary>
        ''' No format is imposed: digits, separators and an empty string are all stored and sent
        ''' exactly as assigned.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PhoneNumberField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PhoneTypeField As String
        
        ''' <summary>
        ''' No initializer, so a request whose PropertyId is never assigned still carries 0, since a
        ''' DataMember without EmitDefaultValue:=False writes default values.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RequestCommentsField As String
        
        ''' <summary>
        ''' Unlike PropertyId, this goes out as a nil element rather than 0 when left unset, so "no
        ''' location" and location 0 are different messages.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RequestLocationIdField As System.Nullable(Of Integer)
        
        ''' <summary>
        ''' Starts at Date's default, DateTime.MinValue, and is always written; a caller who never
        ''' sets RequestSchedule sends that minimum value, not an empty element.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RequestScheduleField As Date
        
        ''' <summary>
        ''' Every class in this file has a ServiceCallerId and a PropertyId built the same way: an
        ''' Integer field, a DataMember property, and an Equals check before storing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServiceCallerIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TicketNumberField As String
        
        ''' <summary>
        ''' DataMember sits on the property, not on the field, so the DataContractSerializer writes
        ''' through this getter and reads through the setter. Receiving a message therefore runs
        ''' each setter, and any member whose incoming value differs from the fresh instance's
        ''' default calls RaisePropertyChanged. For example, a received Email, even an empty one,
        ''' does; a PropertyId of 0 does not.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Email() As String
            Get
                ' Returns the stored reference unchanged; no trimming or validation happens on the
                ' way in or out, so Nothing, empty text and any other text pass straight through.
                Return Me.EmailField
            End Get
            Set
                ' Reference comparison, not text comparison. If the field holds one String
                ' instance containing "abc" and the caller passes a different instance also
                ' containing "abc", ReferenceEquals is False, so the field is replaced and a
                ' change is reported. Passing the same instance again, or Nothing while the field
                ' is already Nothing, is skipped.
                If (Object.ReferenceEquals(Me.EmailField, value) <> true) Then
                    Me.EmailField = value
                    ' Runs after the assignment, so anything RaisePropertyChanged triggers that
                    ' reads Email already gets the new value. The literal must match the property
                    ' name; renaming the property without editing this string would report a name
                    ' that no longer exists.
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
                ' Nullable(Of Boolean).Equals treats two empty values as equal. Trace: with the
                ' field Nothing and value True, Equals is False, so True is stored and reported. A
                ' second True then compares equal and is skipped, and setting Nothing afterwards
                ' compares unequal and is reported.
                If (Me.IsCheckingOutField.Equals(value) <> true) Then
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
                ' Same reference rule as Email: two distinct String instances with equal text
                ' still count as a change.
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
                ' A PhoneNumber also exists on CreateRequestHashRequest; the two classes do not
                ' share the field, so each request must be filled separately.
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
                ' Any text, including an empty string, is accepted; the setter does not restrict
                ' PhoneType to a fixed set of values.
                If (Object.ReferenceEquals(Me.PhoneTypeField, value) <> true) Then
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
                ' Value comparison on Integer: assigning 7 over 7 is skipped, while 7 then 8
                ' stores 8 and notifies once. Zero and negative numbers are accepted like any
                ' other value.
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
                ' RequestComments goes through the same reference check; text of any length is
                ' stored as is, with no truncation or limit applied here.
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
                ' Nullable(Of Integer).Equals sees Nothing and 0 as different, so going from
                ' Nothing to 0 is a change that is stored and reported, and returning to Nothing
                ' is reported again.
                If (Me.RequestLocationIdField.Equals(value) <> true) Then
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
                ' DateTime.Equals compares tick counts and ignores Kind. Assigning a Date with the
                ' same ticks but a different Kind, Utc instead of Local for instance, therefore
                ' counts as no change: the old Kind stays in the field and nothing is reported.
                If (Me.RequestScheduleField.Equals(value) <> true) Then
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
                ' CreateRequestHashRequest, AssignValidationRequest and SaveDriverInfoRequest also
                ' carry a TicketNumber; each keeps its own copy behind this same reference check.
                If (Object.ReferenceEquals(Me.TicketNumberField, value) <> true) Then
                    Me.TicketNumberField = value
                    Me.RaisePropertyChanged("TicketNumber")
                End If
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetVehicleMakesRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Partial Public Class GetVehicleMakesRequest
        Inherits SecuredRequest
        
        ''' <summary>
        ''' Carries only the two identifiers present on every class in this file; a newly created
        ''' instance serializes both as 0.
        ''' </summary>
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
                ' Equals on an Integer behaves like =, so there is no reference subtlety here:
                ' only a different number is stored and reported.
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
                    ' The string passed must stay "ServiceCallerId" to match the property; each
                    ' class repeats this literal in its own setter.
                    Me.RaisePropertyChanged("ServiceCallerId")
                End If
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetPropertySettingRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Partial Public Class GetPropertySettingRequest
        Inherits SecuredRequest
        
        ''' <summary>
        ''' DeviceId is a String sent alongside PropertyId, ServiceCallerId and SettingName; none of
        ''' them depends on another inside this class.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DeviceIdField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServiceCallerIdField As Integer
        
        ''' <summary>
        ''' SettingName is passed through as text; this class neither checks that the name exists
        ''' nor normalises its case.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SettingNameField As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DeviceId() As String
            Get
                Return Me.DeviceIdField
            End Get
            Set
                ' Reference check: reassigning a freshly built String equal to the current
                ' DeviceId still replaces the field and notifies.
                If (Object.ReferenceEquals(Me.DeviceIdField, value) <> true) Then
                    Me.DeviceIdField = value
                    Me.RaisePropertyChanged("DeviceId")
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
        Public Property SettingName() As String
            Get
                Return Me.SettingNameField
            End Get
            Set
                ' Assigning Nothing clears the setting name and is reported once; a second Nothing
                ' is skipped because both references are Nothing.
                If (Object.ReferenceEquals(Me.SettingNameField, value) <> true) Then
                    Me.SettingNameField = value
                    Me.RaisePropertyChanged("SettingName")
                End If
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetRatesRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Partial Public Class GetRatesRequest
        Inherits SecuredRequest
        
        ''' <summary>
        ''' Same shape as GetVehicleMakesRequest; only the DataContract Name differs, and that name
        ''' alone tells the two messages apart on the wire.
        ''' </summary>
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
                ' ServiceCallerId and PropertyId are independent: changing one never triggers a
                ' notification for the other.
                If (Me.ServiceCallerIdField.Equals(value) <> true) Then
                    Me.ServiceCallerIdField = value
                    Me.RaisePropertyChanged("ServiceCallerId")
                End If
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetDiscountsRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Partial Public Class GetDiscountsRequest
        Inherits SecuredRequest
        
        ''' <summary>
        ''' Another two-identifier request. Its DataContract Name is all that separates it from
        ''' GetRatesRequest; giving both the same Name and Namespace would make them
        ''' indistinguishable on the wire.
        ''' </summary>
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
                ' With Option Strict On, assigning a Long or a String to PropertyId does not
                ' compile without an explicit conversion such as CInt, which throws
                ' OverflowException for values outside the Integer range.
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
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetRoomVehiclesRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Partial Public Class GetRoomVehiclesRequest
        Inherits SecuredRequest
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As Integer
        
        ''' <summary>
        ''' RoomNumber is a String, not a number, so text such as "0101" keeps its leading zero and
        ''' values containing letters are accepted.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RoomNumberField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServiceCallerIdField As Integer
        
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
        Public Property RoomNumber() As String
            Get
                Return Me.RoomNumberField
            End Get
            Set
                ' Same reference rule as the other strings: Nothing over Nothing is skipped, while
                ' any non-Nothing assignment onto Nothing is stored and reported.
                If (Object.ReferenceEquals(Me.RoomNumberField, value) <> true) Then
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
                If (Me.ServiceCallerIdField.Equals(value) <> true) Then
                    Me.ServiceCallerIdField = value
                    Me.RaisePropertyChanged("ServiceCallerId")
                End If
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="CreateRequestHashRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Partial Public Class CreateRequestHashRequest
        Inherits SecuredRequest
        
        ''' <summary>
        ''' Nullable counterpart to the plain PropertyId further down. Both are sent in the same
        ''' message, but only this one can go out as nil when left unset; PropertyId falls back to
        ''' 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CurrentPropertyIdField As System.Nullable(Of Integer)
        
        ''' <summary>
        ''' CurrentTicketNumber and TicketNumber are separate fields, and setting one leaves the
        ''' other untouched, so both must be assigned when both are meant to be sent.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CurrentTicketNumberField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PhoneNumberField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServiceCallerIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TicketNumberField As String
        
        ''' <summary>
        ''' No DataMember here has an Order, so the serializer writes SecuredRequest's members first
        ''' and then these in ordinal alphabetical order, whatever the order of declaration. That
        ''' order is CurrentPropertyId, CurrentTicketNumber, PhoneNumber, PropertyId,
        ''' ServiceCallerId, TicketNumber.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CurrentPropertyId() As System.Nullable(Of Integer)
            Get
                Return Me.CurrentPropertyIdField
            End Get
            Set
                ' Nothing to 5 is a change, 5 to 5 is not, and 5 to Nothing is; Equals on the
                ' Nullable handles the empty cases without throwing.
                If (Me.CurrentPropertyIdField.Equals(value) <> true) Then
                    Me.CurrentPropertyIdField = value
                    Me.RaisePropertyChanged("CurrentPropertyId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CurrentTicketNumber() As String
            Get
                Return Me.CurrentTicketNumberField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CurrentTicketNumberField, value) <> true) Then
                    Me.CurrentTicketNumberField = value
                    Me.RaisePropertyChanged("CurrentTicketNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PhoneNumber() As String
            Get
                Return Me.PhoneNumberField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PhoneNumberField, value) <> true) Then
                    Me.PhoneNumberField = value
                    Me.RaisePropertyChanged("PhoneNumber")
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
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ResolveRequestHashRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Partial Public Class ResolveRequestHashRequest
        Inherits SecuredRequest
        
        ''' <summary>
        ''' Hash is carried as an opaque String; this class neither computes nor checks it, and no
        ''' format or length is enforced.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private HashField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServiceCallerIdField As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Hash() As String
            Get
                Return Me.HashField
            End Get
            Set
                ' An empty string and Nothing are different references, so switching between them
                ' is stored and reported. The empty string is then serialized as an empty element
                ' and Nothing as a nil element.
                If (Object.ReferenceEquals(Me.HashField, value) <> true) Then
                    Me.HashField = value
                    Me.RaisePropertyChanged("Hash")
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
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetValidationsRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Partial Public Class GetValidationsRequest
        Inherits SecuredRequest
        
        ''' <summary>
        ''' ExternalUsername is plain text with no case folding or trimming, so "abc" and "ABC " are
        ''' sent as different values.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ExternalUsernameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServiceCallerIdField As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ExternalUsername() As String
            Get
                Return Me.ExternalUsernameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ExternalUsernameField, value) <> true) Then
                    Me.ExternalUsernameField = value
                    Me.RaisePropertyChanged("ExternalUsername")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PropertyId() As Integer
            Get
                Return Me.PropertyIdField
            End Get
            Set
                ' PropertyId and ServiceCallerId start at 0 here as in every class; only explicit
                ' assignments replace that.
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
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="AssignValidationRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Partial Public Class AssignValidationRequest
        Inherits SecuredRequest
        
        ''' <summary>
        ''' Shares ExternalUsername, PropertyId and ServiceCallerId with GetValidationsRequest but
        ''' adds TicketNumber and ValidationId; values set on one class are not copied to the other.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ExternalUsernameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServiceCallerIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TicketNumberField As String
        
        ''' <summary>
        ''' ValidationId is a plain Integer, so an unset id goes out as 0 rather than being omitted.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ValidationIdField As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ExternalUsername() As String
            Get
                Return Me.ExternalUsernameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ExternalUsernameField, value) <> true) Then
                    Me.ExternalUsernameField = value
                    Me.RaisePropertyChanged("ExternalUsername")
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
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ValidationId() As Integer
            Get
                Return Me.ValidationIdField
            End Get
            Set
                ' Integer.Equals: 0 over 0 is skipped, so assigning 0 to a new instance raises
                ' nothing even though the caller set it explicitly.
                If (Me.ValidationIdField.Equals(value) <> true) Then
                    Me.ValidationIdField = value
                    Me.RaisePropertyChanged("ValidationId")
                End If
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SaveDriverInfoRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Partial Public Class SaveDriverInfoRequest
        Inherits SecuredRequest
        
        ''' <summary>
        ''' Stored as a String, so the property does not enforce four characters or digits only; any
        ''' text assigned is serialized unchanged.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CardLast4DigitsField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CardTokenField As String
        
        ''' <summary>
        ''' ExpirationDate is a String rather than a Date, so no parsing, Kind or time-zone handling
        ''' happens here, and the format is whatever the caller supplies.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ExpirationDateField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServiceCallerIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TicketNumberField As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CardLast4Digits() As String
            Get
                Return Me.CardLast4DigitsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CardLast4DigitsField, value) <> true) Then
                    Me.CardLast4DigitsField = value
                    Me.RaisePropertyChanged("CardLast4Digits")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CardToken() As String
            Get
                Return Me.CardTokenField
            End Get
            Set
                ' CardToken follows the same reference check as the other strings; the setter
                ' applies no transformation to the value.
                If (Object.ReferenceEquals(Me.CardTokenField, value) <> true) Then
                    Me.CardTokenField = value
                    Me.RaisePropertyChanged("CardToken")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ExpirationDate() As String
            Get
                Return Me.ExpirationDateField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ExpirationDateField, value) <> true) Then
                    Me.ExpirationDateField = value
                    Me.RaisePropertyChanged("ExpirationDate")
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
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetEmployeesRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Partial Public Class GetEmployeesRequest
        Inherits SecuredRequest
        
        ''' <summary>
        ''' Plain Boolean defaulting to False, so an unset flag and an explicit False produce the
        ''' same message; compare IsCheckingOut on SaveExternalRequestRequest, which is nullable.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IsClockedInEmployeeField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServiceCallerIdField As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IsClockedInEmployee() As Boolean
            Get
                Return Me.IsClockedInEmployeeField
            End Get
            Set
                ' Boolean.Equals: True over True is skipped, and False to True stores and reports.
                ' Because the field starts False, assigning False first raises nothing.
                If (Me.IsClockedInEmployeeField.Equals(value) <> true) Then
                    Me.IsClockedInEmployeeField = value
                    Me.RaisePropertyChanged("IsClockedInEmployee")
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
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetGuestTypesRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Partial Public Class GetGuestTypesRequest
        Inherits SecuredRequest
        
        ''' <summary>
        ''' Each instance keeps its own backing fields and shares nothing with other instances or
        ''' classes, so changing PropertyId on one request object leaves every other object as it
        ''' was.
        ''' </summary>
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
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetShiftNumbersRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Partial Public Class GetShiftNumbersRequest
        Inherits SecuredRequest
        
        ''' <summary>
        ''' DebuggerStepThrough on every class in this file makes the debugger step over these
        ''' accessors instead of into them while stepping.
        ''' </summary>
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
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetAreasRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Partial Public Class GetAreasRequest
        Inherits SecuredRequest
        
        ''' <summary>
        ''' Serializable sits on the class too, but with DataContract present the
        ''' DataContractSerializer follows the DataMember properties. The Serializable path works on
        ''' the private fields instead, and that is where OptionalField applies.
        ''' </summary>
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
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetEventTypesRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Partial Public Class GetEventTypesRequest
        Inherits SecuredRequest
        
        ''' <summary>
        ''' The DataContractSerializer creates instances without running a constructor, so members
        ''' absent from an incoming message keep their type defaults: 0 for these Integers.
        ''' </summary>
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
                ' Same order as every other setter: compare, then store, then report. Storing
                ' after the report would leave RaisePropertyChanged running while the field still
                ' held the old value.
                If (Me.ServiceCallerIdField.Equals(value) <> true) Then
                    Me.ServiceCallerIdField = value
                    Me.RaisePropertyChanged("ServiceCallerId")
                End If
            End Set
        End Property
    End Class
    
End Namespace

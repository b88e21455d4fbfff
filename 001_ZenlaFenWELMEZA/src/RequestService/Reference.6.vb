' Defines the data contracts that a request service client sends and receives: ten response
' classes that each add at most one payload property to BaseResponse, plus two standalone
' contracts for player card details and for a ticket. Each payload sits in a private field and is
' exposed through a property marked DataMember, so the serializer reads and writes it under that
' property's name. Every data member setter compares the old and new values and calls
' RaisePropertyChanged only when they differ, so listeners get no event for a repeated assignment.
' The two standalone contracts also implement IExtensibleDataObject, so elements they do not
' recognise are kept in ExtensionData and written back out on re-serialization.
Option Strict On
Option Explicit On


Namespace RequestService
    
    ''' <summary>
    ''' The Name and Namespace in DataContractAttribute fix the type's identity on the wire apart
    ''' from the class name, so the class can be renamed but changing either value stops it matching
    ''' the service's messages. DebuggerStepThrough makes the debugger step over these members.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetGateVendTypesResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Public Class GetGateVendTypesResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse
        
        ''' <summary>
        ''' OptionalField lets formatters that rely on SerializableAttribute deserialize data
        ''' lacking this field and leave it Nothing rather than fail.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private GateVendTypesField() As ZenlaFen.WELMEZA.RequestService.GateVendTypeContract
        
        ''' <summary>
        ''' A DataMember with no arguments takes its element name from the property, is not
        ''' required, and is written even when Nothing; renaming the property renames the element
        ''' the service expects.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property GateVendTypes() As ZenlaFen.WELMEZA.RequestService.GateVendTypeContract()
            Get
                Return Me.GateVendTypesField
            End Get
            Set
                ' Arrays are compared by reference, so changing an element in place and assigning
                ' the same array back raises no event, while a new array with identical contents
                ' does.
                If (Object.ReferenceEquals(Me.GateVendTypesField, value) <> true) Then
                    Me.GateVendTypesField = value
                    Me.RaisePropertyChanged("GateVendTypes")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Wraps the ticket number the service returns after an update, alongside whatever BaseResponse
    ''' carries.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="UpdateTicketResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Public Class UpdateTicketResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse
        
        ''' <summary>
        ''' Stays Nothing when the incoming message has no TicketNumber element.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TicketNumberField As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TicketNumber() As String
            Get
                Return Me.TicketNumberField
            End Get
            Set
                ' Strings are compared by reference, not by text, so setting "T100" held in a
                ' separate String instance when the field already holds "T100" still counts as a
                ' change and raises the event.
                If (Object.ReferenceEquals(Me.TicketNumberField, value) <> true) Then
                    Me.TicketNumberField = value
                    Me.RaisePropertyChanged("TicketNumber")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Returns a single ResultingValue as its payload, under the element name Result.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetMonitorResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Public Class GetMonitorResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse
        
        ''' <summary>
        ''' Left Nothing if the response does not include a Result element.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ResultField As ZenlaFen.WELMEZA.RequestService.ResultingValue
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Result() As ZenlaFen.WELMEZA.RequestService.ResultingValue
            Get
                Return Me.ResultField
            End Get
            Set
                ' Assigning the same ResultingValue instance again is not a change; edits made
                ' inside that instance raise nothing here.
                If (Object.ReferenceEquals(Me.ResultField, value) <> true) Then
                    Me.ResultField = value
                    Me.RaisePropertyChanged("Result")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Adds no members of its own, so its serialized form holds only what BaseResponse contributes;
    ''' the separate contract Name is what gives this operation a response type of its own.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="CleanupTicketResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Public Class CleanupTicketResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse
        
    End Class
    
    ''' <summary>
    ''' Like CleanupTicketResponse, it carries only the inherited BaseResponse members under its own
    ''' contract name.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ReparkTicketResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Public Class ReparkTicketResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse
        
    End Class
    
    ''' <summary>
    ''' Also has no payload beyond BaseResponse, so callers can learn the outcome only from the
    ''' inherited members.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="CreateUserResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Public Class CreateUserResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse
        
    End Class
    
    ''' <summary>
    ''' Returns a list of ExternalUserContract entries under the element name Results.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetUsersResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Public Class GetUsersResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse
        
        ''' <summary>
        ''' Nothing when the message has no Results element, which callers must tell apart from an
        ''' empty array.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ResultsField() As ZenlaFen.WELMEZA.RequestService.ExternalUserContract
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Results() As ZenlaFen.WELMEZA.RequestService.ExternalUserContract()
            Get
                Return Me.ResultsField
            End Get
            Set
                ' Assigning the same array instance again raises nothing, even if its elements
                ' were replaced meanwhile.
                If (Object.ReferenceEquals(Me.ResultsField, value) <> true) Then
                    Me.ResultsField = value
                    Me.RaisePropertyChanged("Results")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Carries an array of DeviceContract entries under the element name Devices.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="DeviceResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Public Class DeviceResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DevicesField() As ZenlaFen.WELMEZA.RequestService.DeviceContract
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Devices() As ZenlaFen.WELMEZA.RequestService.DeviceContract()
            Get
                Return Me.DevicesField
            End Get
            Set
                ' The reference check means only a new array instance, or Nothing, notifies
                ' listeners.
                If (Object.ReferenceEquals(Me.DevicesField, value) <> true) Then
                    Me.DevicesField = value
                    Me.RaisePropertyChanged("Devices")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Returns UserContract entries under the element name UsersByTenant.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetUsersByTenantResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Public Class GetUsersByTenantResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UsersByTenantField() As ZenlaFen.WELMEZA.RequestService.UserContract
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UsersByTenant() As ZenlaFen.WELMEZA.RequestService.UserContract()
            Get
                Return Me.UsersByTenantField
            End Get
            Set
                ' A fresh array with the same users still counts as a change, since only
                ' references are compared.
                If (Object.ReferenceEquals(Me.UsersByTenantField, value) <> true) Then
                    Me.UsersByTenantField = value
                    Me.RaisePropertyChanged("UsersByTenant")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Holds SharedAccountContract entries; the element on the wire is named SharedAccount in the
    ''' singular, because it follows the property name.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SharedAccountsResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Public Class SharedAccountsResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SharedAccountField() As ZenlaFen.WELMEZA.RequestService.SharedAccountContract
        
        ''' <summary>
        ''' The property name is the wire name, so renaming it to a plural form would stop incoming
        ''' data from binding.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SharedAccount() As ZenlaFen.WELMEZA.RequestService.SharedAccountContract()
            Get
                Return Me.SharedAccountField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SharedAccountField, value) <> true) Then
                    Me.SharedAccountField = value
                    Me.RaisePropertyChanged("SharedAccount")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Unlike the response classes it derives directly from Object and implements change
    ''' notification and extension data itself, with its own event and RaisePropertyChanged; its
    ''' contract namespace also differs from the response classes' namespace.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="PlayerCardInfoContract", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Common"),  _
     System.SerializableAttribute()>  _
    Public Class PlayerCardInfoContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized keeps extension data out of formatter-based serialization; only the data
        ''' contract serializer fills and reads it through ExtensionData.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Being a Decimal, it reads as 0 when the element is absent, so a missing discount and a
        ''' zero discount look alike.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DiscountAmountField As Decimal
        
        ''' <summary>
        ''' Nullable, so an absent or nil element gives Nothing, which stays distinct from an ID of
        ''' 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DiscountIDField As System.Nullable(Of Integer)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NewRateIdField As System.Nullable(Of Integer)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PlayerCardLevelField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PlayerCardNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PlayerCardNumberField As String
        
        ''' <summary>
        ''' Holds incoming elements that match no data member so they survive a round trip; the
        ''' setter assigns without a comparison and raises no event, and Browsable(false) hides it
        ''' from property grids.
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
        Public Property DiscountAmount() As Decimal
            Get
                Return Me.DiscountAmountField
            End Get
            Set
                ' Decimal.Equals compares numeric value and ignores scale, so changing 1.0D to
                ' 1.00D is not a change and raises nothing.
                If (Me.DiscountAmountField.Equals(value) <> true) Then
                    Me.DiscountAmountField = value
                    Me.RaisePropertyChanged("DiscountAmount")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DiscountID() As System.Nullable(Of Integer)
            Get
                Return Me.DiscountIDField
            End Get
            Set
                ' Nullable(Of Integer).Equals treats Nothing as equal only to Nothing, so going
                ' from Nothing to 0 raises the event while setting Nothing again does not.
                If (Me.DiscountIDField.Equals(value) <> true) Then
                    Me.DiscountIDField = value
                    Me.RaisePropertyChanged("DiscountID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property NewRateId() As System.Nullable(Of Integer)
            Get
                Return Me.NewRateIdField
            End Get
            Set
                ' Same rule as DiscountID: Nothing to 5 raises the event, and 5 to 5 does not.
                If (Me.NewRateIdField.Equals(value) <> true) Then
                    Me.NewRateIdField = value
                    Me.RaisePropertyChanged("NewRateId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PlayerCardLevel() As String
            Get
                Return Me.PlayerCardLevelField
            End Get
            Set
                ' Reference comparison, so an equal level string held in a separate instance still
                ' triggers notification.
                If (Object.ReferenceEquals(Me.PlayerCardLevelField, value) <> true) Then
                    Me.PlayerCardLevelField = value
                    Me.RaisePropertyChanged("PlayerCardLevel")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PlayerCardName() As String
            Get
                Return Me.PlayerCardNameField
            End Get
            Set
                ' Setting the field to Nothing from a non-null name counts as a change and is
                ' announced.
                If (Object.ReferenceEquals(Me.PlayerCardNameField, value) <> true) Then
                    Me.PlayerCardNameField = value
                    Me.RaisePropertyChanged("PlayerCardName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PlayerCardNumber() As String
            Get
                Return Me.PlayerCardNumberField
            End Get
            Set
                ' As with the other strings, only the reference is compared, not the card number's
                ' text.
                If (Object.ReferenceEquals(Me.PlayerCardNumberField, value) <> true) Then
                    Me.PlayerCardNumberField = value
                    Me.RaisePropertyChanged("PlayerCardNumber")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Raised by RaisePropertyChanged with the property's name, after the field has already
        ''' been updated.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' RaiseEvent does nothing when no handler is attached, so setters called during
        ''' deserialization cost only an argument object; Protected lets subclasses announce changes
        ''' too.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Describes one ticket: its times, locations, guest and hotel details, plus nested driver,
    ''' guest type and vehicle contracts, each exposed with the same compare-then-notify setters as
    ''' PlayerCardInfoContract.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="TicketContract", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Common"),  _
     System.SerializableAttribute()>  _
    Public Class TicketContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Excluded from formatter serialization; the data contract serializer manages it through
        ''' ExtensionData.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Nullable so a ticket with no arrival yet reads as Nothing rather than a default date.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ArrivalDateTimeField As System.Nullable(Of Date)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ArrivalLocationIDField As System.Nullable(Of Integer)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DepartureDateTimeField As System.Nullable(Of Date)
        
        ''' <summary>
        ''' A nested contract; the ticket holds a reference to it, so changes made inside the driver
        ''' raise no event on the ticket.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DriverField As ZenlaFen.WELMEZA.RequestService.DriverContract
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private GuestTypeField As ZenlaFen.WELMEZA.RequestService.GuestTypeContract
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private HotelGuestNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private HotelRegistrationNumberField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private HotelRoomNumberField As String
        
        ''' <summary>
        ''' A plain Integer, so a message with no Id element leaves it at 0, which cannot be told
        ''' apart from a real Id of 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IdField As Integer
        
        ''' <summary>
        ''' Three states: Nothing when not sent, otherwise True or False.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IsCallInRequestField As System.Nullable(Of Boolean)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RequestDateTimeField As System.Nullable(Of Date)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RequestLocationIDField As System.Nullable(Of Integer)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ReturnDateTimeField As System.Nullable(Of Date)
        
        ''' <summary>
        ''' An enum field defaults to the member with underlying value 0 when the element is absent.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SystemGuestTypeField As ZenlaFen.WELMEZA.RequestService.SystemGuestTypeEnum
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TicketNumberField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private VehicleField As ZenlaFen.WELMEZA.RequestService.VehicleContract
        
        ''' <summary>
        ''' Carries unmatched incoming elements across a round trip; it is hidden from designers and
        ''' assigned without notification.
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
        ''' With no Order set, data members are written in alphabetical order of their names, from
        ''' ArrivalDateTime through Vehicle, so renaming a property can also move its element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ArrivalDateTime() As System.Nullable(Of Date)
            Get
                Return Me.ArrivalDateTimeField
            End Get
            Set
                ' Date equality compares ticks and ignores Kind, so replacing a local time with a
                ' UTC time of the same ticks raises no event.
                If (Me.ArrivalDateTimeField.Equals(value) <> true) Then
                    Me.ArrivalDateTimeField = value
                    Me.RaisePropertyChanged("ArrivalDateTime")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ArrivalLocationID() As System.Nullable(Of Integer)
            Get
                Return Me.ArrivalLocationIDField
            End Get
            Set
                ' Nothing and a location ID are never equal, so clearing or first setting the
                ' location raises the event.
                If (Me.ArrivalLocationIDField.Equals(value) <> true) Then
                    Me.ArrivalLocationIDField = value
                    Me.RaisePropertyChanged("ArrivalLocationID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DepartureDateTime() As System.Nullable(Of Date)
            Get
                Return Me.DepartureDateTimeField
            End Get
            Set
                ' Follows the Date rule above: only a different tick count, or a switch to or from
                ' Nothing, counts as a change.
                If (Me.DepartureDateTimeField.Equals(value) <> true) Then
                    Me.DepartureDateTimeField = value
                    Me.RaisePropertyChanged("DepartureDateTime")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Driver() As ZenlaFen.WELMEZA.RequestService.DriverContract
            Get
                Return Me.DriverField
            End Get
            Set
                ' Only a different DriverContract instance, or Nothing, raises the event; editing
                ' the current driver does not.
                If (Object.ReferenceEquals(Me.DriverField, value) <> true) Then
                    Me.DriverField = value
                    Me.RaisePropertyChanged("Driver")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property GuestType() As ZenlaFen.WELMEZA.RequestService.GuestTypeContract
            Get
                Return Me.GuestTypeField
            End Get
            Set
                ' Reference comparison on the nested guest type, so reassigning the same instance
                ' is silent.
                If (Object.ReferenceEquals(Me.GuestTypeField, value) <> true) Then
                    Me.GuestTypeField = value
                    Me.RaisePropertyChanged("GuestType")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property HotelGuestName() As String
            Get
                Return Me.HotelGuestNameField
            End Get
            Set
                ' String reference comparison, so a separately built copy of the same name still
                ' notifies.
                If (Object.ReferenceEquals(Me.HotelGuestNameField, value) <> true) Then
                    Me.HotelGuestNameField = value
                    Me.RaisePropertyChanged("HotelGuestName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property HotelRegistrationNumber() As String
            Get
                Return Me.HotelRegistrationNumberField
            End Get
            Set
                ' Changes are detected by reference, not by the registration number's text.
                If (Object.ReferenceEquals(Me.HotelRegistrationNumberField, value) <> true) Then
                    Me.HotelRegistrationNumberField = value
                    Me.RaisePropertyChanged("HotelRegistrationNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property HotelRoomNumber() As String
            Get
                Return Me.HotelRoomNumberField
            End Get
            Set
                ' Same reference rule as the other hotel strings.
                If (Object.ReferenceEquals(Me.HotelRoomNumberField, value) <> true) Then
                    Me.HotelRoomNumberField = value
                    Me.RaisePropertyChanged("HotelRoomNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Id() As Integer
            Get
                Return Me.IdField
            End Get
            Set
                ' Integer.Equals compares values, so setting 0 on a fresh instance raises nothing,
                ' because 0 is already the default.
                If (Me.IdField.Equals(value) <> true) Then
                    Me.IdField = value
                    Me.RaisePropertyChanged("Id")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IsCallInRequest() As System.Nullable(Of Boolean)
            Get
                Return Me.IsCallInRequestField
            End Get
            Set
                ' Nothing, True and False are three distinct values here, so False to Nothing
                ' raises the event.
                If (Me.IsCallInRequestField.Equals(value) <> true) Then
                    Me.IsCallInRequestField = value
                    Me.RaisePropertyChanged("IsCallInRequest")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property RequestDateTime() As System.Nullable(Of Date)
            Get
                Return Me.RequestDateTimeField
            End Get
            Set
                ' Uses the same tick-based comparison as the other date properties, with Nothing
                ' as a distinct value.
                If (Me.RequestDateTimeField.Equals(value) <> true) Then
                    Me.RequestDateTimeField = value
                    Me.RaisePropertyChanged("RequestDateTime")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property RequestLocationID() As System.Nullable(Of Integer)
            Get
                Return Me.RequestLocationIDField
            End Get
            Set
                ' Nothing to 3 raises the event; 3 to 3 does not.
                If (Me.RequestLocationIDField.Equals(value) <> true) Then
                    Me.RequestLocationIDField = value
                    Me.RaisePropertyChanged("RequestLocationID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ReturnDateTime() As System.Nullable(Of Date)
            Get
                Return Me.ReturnDateTimeField
            End Get
            Set
                ' Equal ticks with a different Kind are treated as unchanged.
                If (Me.ReturnDateTimeField.Equals(value) <> true) Then
                    Me.ReturnDateTimeField = value
                    Me.RaisePropertyChanged("ReturnDateTime")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SystemGuestType() As ZenlaFen.WELMEZA.RequestService.SystemGuestTypeEnum
            Get
                Return Me.SystemGuestTypeField
            End Get
            Set
                ' Enum Equals compares underlying values, so assigning the member already held
                ' raises nothing.
                If (Me.SystemGuestTypeField.Equals(value) <> true) Then
                    Me.SystemGuestTypeField = value
                    Me.RaisePropertyChanged("SystemGuestType")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TicketNumber() As String
            Get
                Return Me.TicketNumberField
            End Get
            Set
                ' Reference comparison, so two distinct String instances holding the same ticket
                ' number count as different.
                If (Object.ReferenceEquals(Me.TicketNumberField, value) <> true) Then
                    Me.TicketNumberField = value
                    Me.RaisePropertyChanged("TicketNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Vehicle() As ZenlaFen.WELMEZA.RequestService.VehicleContract
            Get
                Return Me.VehicleField
            End Get
            Set
                ' Only replacing or clearing the VehicleContract reference notifies; edits inside
                ' the vehicle do not.
                If (Object.ReferenceEquals(Me.VehicleField, value) <> true) Then
                    Me.VehicleField = value
                    Me.RaisePropertyChanged("Vehicle")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The single change event for all of the ticket's data member properties; ExtensionData
        ''' never raises it.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Builds a new PropertyChangedEventArgs on each call and sends it only to handlers
        ''' attached at that moment.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace

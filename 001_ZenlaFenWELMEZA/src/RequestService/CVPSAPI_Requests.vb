' Defines the reply contracts for a remote request service: a base class with a success flag, a
' numeric message code and two error texts, plus derived classes that each add the fields one
' operation returns, such as wait times, ticket numbers, vehicle details, payment dates or nested
' contract objects. The DataContractSerializer reads and writes every class through its DataMember
' properties. The KnownType list on the base lets a reply declared as the base type be built as
' whichever derived class the wire type names. Each setter stores a value and calls the shared
' RaisePropertyChanged only when the value differs from the stored one. Elements a class does not
' declare are kept in ExtensionData, so they survive being read and written back.
Imports System.Runtime.Serialization

Namespace RequestService
    ''' <summary>
    ''' Root of the response hierarchy and the only class here that holds state shared by all
    ''' replies. Callers branch on IsSuccess and read the derived fields afterwards. Each KnownType
    ''' entry registers one derived contract with the serializer. If a derived type is left off this
    ''' list, deserializing a reply declared as BaseResponse fails when the wire names that type.
    ''' DebuggerStepThrough makes the debugger step over these accessors. The base and derived
    ''' contracts use different XML namespaces, so Name and Namespace must match the service exactly
    ''' or the elements will not bind.
    ''' </summary>
    <Serializable()>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <DataContract(Name:="BaseResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Contracts")>
    <KnownType(GetType(SingleRequestResponse))>
    <KnownType(GetType(CreateOrUpdateMobileKeyResponse))>
    <KnownType(GetType(FutureSingleRequestResponse))>
    <KnownType(GetType(CancelRequestResponse))>
    <KnownType(GetType(PostTicketToHotelResponse))>
    <KnownType(GetType(ReservationCheckinResponse))>
    <KnownType(GetType(ValidateTicketResponse))>
    <KnownType(GetType(IsTicketInPropertyResponse))>
    <KnownType(GetType(ProcessPaymentResponse))>
    <KnownType(GetType(ProcessPaymentAndRequestResponse))>
    <KnownType(GetType(GarageAccessResponse))>
    <KnownType(GetType(GetTicketPaymentDateTimeResponse))>
    <KnownType(GetType(PairTicketsResponse))>
    <KnownType(GetType(GetVehicleStatusResponse))>
    <KnownType(GetType(GetVehicleInfoResponse))>
    <KnownType(GetType(GetPropertyStatisticsResponse))>
    <KnownType(GetType(GetTicketInfoResponse))>
    <KnownType(GetType(SelfGarageAccessResponse))>
    <KnownType(GetType(CreateExternalValidationResponse))>
    <KnownType(GetType(GetTicketRatingResponse))>
    <KnownType(GetType(SetTicketRatingResponse))>
    <KnownType(GetType(SaveExternalRequestResponse))>
    <KnownType(GetType(GetVehicleMakesResponse))>
    <KnownType(GetType(GetPropertySettingResponse))>
    <KnownType(GetType(GetRatesResponse))>
    <KnownType(GetType(GetDiscountsResponse))>
    <KnownType(GetType(GetRoomVehiclesResponse))>
    <KnownType(GetType(CreateRequestHashResponse))>
    <KnownType(GetType(ResolveRequestHashResponse))>
    <KnownType(GetType(GetValidationsResponse))>
    <KnownType(GetType(AssignValidationResponse))>
    <KnownType(GetType(SaveDriverInfoResponse))>
    <KnownType(GetType(GetEmployeesResponse))>
    <KnownType(GetType(GetGuestTypesResponse))>
    <KnownType(GetType(GetShiftNumbersResponse))>
    <KnownType(GetType(GetAreasResponse))>
    <KnownType(GetType(GetEventTypesResponse))>
    <KnownType(GetType(GetCompaniesResponse))>
    <KnownType(GetType(ChangeRateResponse))>
    <KnownType(GetType(ResetMonthlyStatusResponse))>
    <KnownType(GetType(GetLocationsResponse))>
    <KnownType(GetType(CreateTicketResponse))>
    <KnownType(GetType(AddMonthlyActivityResponse))>
    <KnownType(GetType(GetMonthlyParkersResponse))>
    <KnownType(GetType(SaveMonthlyParkerResponse))>
    <KnownType(GetType(GetVehicleModelsResponse))>
    <KnownType(GetType(GetMonthlyParkerResponse))>
    <KnownType(GetType(GetMonthlyParkerVisitResponse))>
    <KnownType(GetType(GetPaymentsResponse))>
    <KnownType(GetType(SetPropertySettingResponse))>
    <KnownType(GetType(GetAccessTimeZonesResponse))>
    <KnownType(GetType(GetVehicleColorsResponse))>
    <KnownType(GetType(GetStatesResponse))>
    <KnownType(GetType(SetDefaultRateResponse))>
    <KnownType(GetType(GetEmployeeTypesResponse))>
    <KnownType(GetType(RemoveMonthlyParkerResponse))>
    <KnownType(GetType(CreatePickupRequestResponse))>
    <KnownType(GetType(GetGateVendTypesResponse))>
    <KnownType(GetType(UpdateTicketResponse))>
    <KnownType(GetType(GetMonitorResponse))>
    <KnownType(GetType(CleanupTicketResponse))>
    <KnownType(GetType(ReparkTicketResponse))>
    <KnownType(GetType(CreateUserResponse))>
    <KnownType(GetType(GetUsersResponse))>
    <KnownType(GetType(DeviceResponse))>
    <KnownType(GetType(GetUsersByTenantResponse))>
    <KnownType(GetType(SharedAccountsResponse))>
    <KnownType(GetType(GetTicketFeeResponse))>
    Public Class BaseResponse
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Receives elements the contract does not declare, handed over by the
        ''' DataContractSerializer through IExtensibleDataObject and written back out on the next
        ''' serialization. NonSerialized keeps this field out of the runtime formatters used for the
        ''' Serializable attribute, so a copy made that way comes back with it set to Nothing.
        ''' </summary>
        <System.NonSerializedAttribute()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        ''' <summary>
        ''' OptionalField lets the runtime formatters read a stream that lacks this field, leaving
        ''' it at its default instead of throwing. The DataContractSerializer ignores it and works
        ''' through the DataMember properties below.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private BriefErrorMessageField As String
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ErrorMessageField As String
        ''' <summary>
        ''' Defaults to False, so a reply whose IsSuccess element is missing reads as a failure even
        ''' if no error text arrived.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private IsSuccessField As Boolean
        ''' <summary>
        ''' Defaults to 0 when the element is absent, so 0 cannot tell a missing code from one the
        ''' service actually sent.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private MessageCodeField As Long

        ''' <summary>
        ''' Browsable(False) hides this from property grids and designers. Unlike every DataMember
        ''' property, its setter raises no PropertyChanged.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(False)>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As System.Runtime.Serialization.ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' No Name argument is given, so the wire element is named after the property. With no
        ''' Order set, the serializer writes base members first and in alphabetical order:
        ''' BriefErrorMessage, ErrorMessage, IsSuccess, MessageCode. A derived class's members
        ''' follow after these.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property BriefErrorMessage() As String
            Get
                Return Me.BriefErrorMessageField
            End Get
            Set(value As String)
                ' Compares references, not text. Assigning a second String instance with the same
                ' characters still stores it and raises PropertyChanged. Reassigning the same
                ' instance, or Nothing over Nothing, does nothing.
                If (Object.ReferenceEquals(Me.BriefErrorMessageField, value) <> True) Then
                    Me.BriefErrorMessageField = value
                    Me.RaisePropertyChanged("BriefErrorMessage")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ErrorMessage() As String
            Get
                Return Me.ErrorMessageField
            End Get
            Set(value As String)
                ' Same reference test as BriefErrorMessage, so two separately built but equal
                ' messages count as a change.
                If (Object.ReferenceEquals(Me.ErrorMessageField, value) <> True) Then
                    Me.ErrorMessageField = value
                    Me.RaisePropertyChanged("ErrorMessage")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property IsSuccess() As Boolean
            Get
                Return Me.IsSuccessField
            End Get
            Set(value As Boolean)
                ' Value comparison on the Boolean. After construction the field is already False,
                ' so setting False raises nothing, and the first notification comes only when it
                ' flips to True.
                If (Me.IsSuccessField.Equals(value) <> True) Then
                    Me.IsSuccessField = value
                    Me.RaisePropertyChanged("IsSuccess")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property MessageCode() As Long
            Get
                Return Me.MessageCodeField
            End Get
            Set(value As Long)
                ' Long.Equals compares numerically. Writing 0 to a fresh instance raises no event,
                ' because 0 is already the default.
                If (Me.MessageCodeField.Equals(value) <> True) Then
                    Me.MessageCodeField = value
                    Me.RaisePropertyChanged("MessageCode")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Raised from every DataMember setter in this class and in the derived classes through
        ''' RaisePropertyChanged. The serializer fills members through these setters while it builds
        ''' the object, before any caller can subscribe, so the initial values produce no visible
        ''' notifications.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Protected so the derived contracts can reuse it. Each caller passes its own property
        ''' name as a literal, which must match the property exactly for bindings to refresh.
        ''' RaiseEvent with no subscribers does nothing in Visual Basic, so no null check is needed.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Reply that adds one Decimal, AverageWaitTime, to the base status fields. When the element is
    ''' missing, it stays 0.
    ''' </summary>
    <Serializable()>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <System.Runtime.Serialization.DataContractAttribute(Name:="SingleRequestResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Contracts.Requests")>
    Public Class SingleRequestResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private AverageWaitTimeField As Decimal

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property AverageWaitTime() As Decimal
            Get
                Return Me.AverageWaitTimeField
            End Get
            Set(value As Decimal)
                ' Decimal.Equals compares numeric value and ignores scale. Setting 5.00 over a
                ' stored 5.0 counts as equal, raises nothing and keeps 5.0 with its original
                ' scale.
                If (Me.AverageWaitTimeField.Equals(value) <> True) Then
                    Me.AverageWaitTimeField = value
                    Me.RaisePropertyChanged("AverageWaitTime")
                End If
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Reply that adds only a TicketNumber string. It is Nothing whenever the service omits it,
    ''' including on failure replies where IsSuccess is False.
    ''' </summary>
    <Serializable()>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <System.Runtime.Serialization.DataContractAttribute(Name:="CreateOrUpdateMobileKeyResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Contracts.Requests")>
    Public Class CreateOrUpdateMobileKeyResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private TicketNumberField As String

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property TicketNumber() As String
            Get
                Return Me.TicketNumberField
            End Get
            Set(value As String)
                ' Reference comparison again: a ticket number rebuilt from the same characters
                ' still raises TicketNumber.
                If (Object.ReferenceEquals(Me.TicketNumberField, value) <> True) Then
                    Me.TicketNumberField = value
                    Me.RaisePropertyChanged("TicketNumber")
                End If
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Reply that carries a SystemGuestTypeEnum value alongside a TicketNumber. A missing
    ''' SystemGuestType element leaves the enum at its underlying value 0, whichever member that
    ''' maps to.
    ''' </summary>
    <Serializable()>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <System.Runtime.Serialization.DataContractAttribute(Name:="ReservationCheckinResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Contracts.Requests")>
    Public Class ReservationCheckinResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private SystemGuestTypeField As Global.ZenlaFen.WELMEZA.RequestService.SystemGuestTypeEnum

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private TicketNumberField As String

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property SystemGuestType() As Global.ZenlaFen.WELMEZA.RequestService.SystemGuestTypeEnum
            Get
                Return Me.SystemGuestTypeField
            End Get
            Set(value As Global.ZenlaFen.WELMEZA.RequestService.SystemGuestTypeEnum)
                ' Enum Equals compares the boxed value by type and number, so reassigning the
                ' member already stored raises nothing.
                If (Me.SystemGuestTypeField.Equals(value) <> True) Then
                    Me.SystemGuestTypeField = value
                    Me.RaisePropertyChanged("SystemGuestType")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property TicketNumber() As String
            Get
                Return Me.TicketNumberField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.TicketNumberField, value) <> True) Then
                    Me.TicketNumberField = value
                    Me.RaisePropertyChanged("TicketNumber")
                End If
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The widest reply in this set. It mixes plain values, two nullable dates, an enum and two
    ''' nested contract objects (GuestTypeContract and RateContract). Each member is independent:
    ''' the serializer fills only the ones present on the wire and leaves the rest at their
    ''' defaults.
    ''' </summary>
    <Serializable()>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <System.Runtime.Serialization.DataContractAttribute(Name:="ValidateTicketResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Contracts.Requests")>
    Public Class ValidateTicketResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse

        ''' <summary>
        ''' Defaults to False, so an omitted element reads the same as an explicit False.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private CanExpressPayField As Boolean

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private CardLast4digitsField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private DriverEmailField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private DriverPhoneField As String

        ''' <summary>
        ''' A nested contract object that is Nothing when the element is absent. Code that reads
        ''' GuestType members must test for Nothing first.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private GuestTypeField As ZenlaFen.WELMEZA.RequestService.GuestTypeContract

        ''' <summary>
        ''' Nullable so an omitted or nil element stays Nothing instead of becoming
        ''' DateTime.MinValue.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ParkedDateTimeField As Global.System.Nullable(Of Date)

        ''' <summary>
        ''' Defaults to 0 when the element is missing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private PropertyIdField As Integer

        ''' <summary>
        ''' Another nested contract that stays Nothing when the element is absent.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private RateField As ZenlaFen.WELMEZA.RequestService.RateContract

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private RequestDateTimeField As Global.System.Nullable(Of Date)

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private SystemGuestTypeField As Global.ZenlaFen.WELMEZA.RequestService.SystemGuestTypeEnum

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property CanExpressPay() As Boolean
            Get
                Return Me.CanExpressPayField
            End Get
            Set(value As Boolean)
                If (Me.CanExpressPayField.Equals(value) <> True) Then
                    Me.CanExpressPayField = value
                    Me.RaisePropertyChanged("CanExpressPay")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property CardLast4digits() As String
            Get
                Return Me.CardLast4digitsField
            End Get
            Set(value As String)
                ' Compared by reference, so a new string instance with the same four characters
                ' still raises CardLast4digits.
                If (Object.ReferenceEquals(Me.CardLast4digitsField, value) <> True) Then
                    Me.CardLast4digitsField = value
                    Me.RaisePropertyChanged("CardLast4digits")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property DriverEmail() As String
            Get
                Return Me.DriverEmailField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.DriverEmailField, value) <> True) Then
                    Me.DriverEmailField = value
                    Me.RaisePropertyChanged("DriverEmail")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property DriverPhone() As String
            Get
                Return Me.DriverPhoneField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.DriverPhoneField, value) <> True) Then
                    Me.DriverPhoneField = value
                    Me.RaisePropertyChanged("DriverPhone")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property GuestType() As ZenlaFen.WELMEZA.RequestService.GuestTypeContract
            Get
                Return Me.GuestTypeField
            End Get
            Set(value As ZenlaFen.WELMEZA.RequestService.GuestTypeContract)
                ' Compares object identity. Replacing GuestType with a different object that has
                ' identical contents raises the event. Changing members inside the current object
                ' raises nothing on this class.
                If (Object.ReferenceEquals(Me.GuestTypeField, value) <> True) Then
                    Me.GuestTypeField = value
                    Me.RaisePropertyChanged("GuestType")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ParkedDateTime() As Global.System.Nullable(Of Date)
            Get
                Return Me.ParkedDateTimeField
            End Get
            Set(value As Global.System.Nullable(Of Date))
                ' Nullable Equals treats Nothing and Nothing as equal, and Nothing and any date as
                ' different. Two dates are compared through DateTime.Equals, which looks at ticks
                ' only, so a Utc and a Local value with the same ticks count as equal and the
                ' stored Kind stays.
                If (Me.ParkedDateTimeField.Equals(value) <> True) Then
                    Me.ParkedDateTimeField = value
                    Me.RaisePropertyChanged("ParkedDateTime")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property PropertyId() As Integer
            Get
                Return Me.PropertyIdField
            End Get
            Set(value As Integer)
                ' Integer comparison. Setting 0 on a fresh instance raises nothing, because 0 is
                ' already the default.
                If (Me.PropertyIdField.Equals(value) <> True) Then
                    Me.PropertyIdField = value
                    Me.RaisePropertyChanged("PropertyId")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Rate() As ZenlaFen.WELMEZA.RequestService.RateContract
            Get
                Return Me.RateField
            End Get
            Set(value As ZenlaFen.WELMEZA.RequestService.RateContract)
                ' Reference test, as for GuestType. Editing the RateContract in place is invisible
                ' to this class's PropertyChanged.
                If (Object.ReferenceEquals(Me.RateField, value) <> True) Then
                    Me.RateField = value
                    Me.RaisePropertyChanged("Rate")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property RequestDateTime() As Global.System.Nullable(Of Date)
            Get
                Return Me.RequestDateTimeField
            End Get
            Set(value As Global.System.Nullable(Of Date))
                ' Follows the same nullable comparison as ParkedDateTime above.
                If (Me.RequestDateTimeField.Equals(value) <> True) Then
                    Me.RequestDateTimeField = value
                    Me.RaisePropertyChanged("RequestDateTime")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property SystemGuestType() As Global.ZenlaFen.WELMEZA.RequestService.SystemGuestTypeEnum
            Get
                Return Me.SystemGuestTypeField
            End Get
            Set(value As Global.ZenlaFen.WELMEZA.RequestService.SystemGuestTypeEnum)
                ' Same boxed enum comparison as in ReservationCheckinResponse.
                If (Me.SystemGuestTypeField.Equals(value) <> True) Then
                    Me.SystemGuestTypeField = value
                    Me.RaisePropertyChanged("SystemGuestType")
                End If
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Reply with a single Boolean. Because a missing element also yields False, IsInProperty is
    ''' only meaningful alongside IsSuccess.
    ''' </summary>
    <Serializable()>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <System.Runtime.Serialization.DataContractAttribute(Name:="IsTicketInPropertyResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Contracts.Requests")>
    Public Class IsTicketInPropertyResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private IsInPropertyField As Boolean

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property IsInProperty() As Boolean
            Get
                Return Me.IsInPropertyField
            End Get
            Set(value As Boolean)
                ' Raises only when the flag actually flips.
                If (Me.IsInPropertyField.Equals(value) <> True) Then
                    Me.IsInPropertyField = value
                    Me.RaisePropertyChanged("IsInProperty")
                End If
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Has the same shape as SingleRequestResponse, a lone AverageWaitTime, but a different
    ''' contract name. The serializer picks the class from the wire type name, so the two do not
    ''' stand in for each other.
    ''' </summary>
    <Serializable()>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <System.Runtime.Serialization.DataContractAttribute(Name:="ProcessPaymentAndRequestResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Contracts.Requests")>
    Public Class ProcessPaymentAndRequestResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private AverageWaitTimeField As Decimal

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property AverageWaitTime() As Decimal
            Get
                Return Me.AverageWaitTimeField
            End Get
            Set(value As Decimal)
                ' Decimal comparison by value with scale ignored, as in SingleRequestResponse.
                If (Me.AverageWaitTimeField.Equals(value) <> True) Then
                    Me.AverageWaitTimeField = value
                    Me.RaisePropertyChanged("AverageWaitTime")
                End If
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Reply whose only addition is a nullable payment time, which is Nothing whenever the element
    ''' is absent or nil.
    ''' </summary>
    <Serializable()>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <System.Runtime.Serialization.DataContractAttribute(Name:="GetTicketPaymentDateTimeResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Contracts.Requests")>
    Public Class GetTicketPaymentDateTimeResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private PaidDateTimeField As Global.System.Nullable(Of Date)

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property PaidDateTime() As Global.System.Nullable(Of Date)
            Get
                Return Me.PaidDateTimeField
            End Get
            Set(value As Global.System.Nullable(Of Date))
                ' Nothing over Nothing raises no event. Nothing replaced by a date, or a date by
                ' Nothing, always does.
                If (Me.PaidDateTimeField.Equals(value) <> True) Then
                    Me.PaidDateTimeField = value
                    Me.RaisePropertyChanged("PaidDateTime")
                End If
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Reply pairing a ValetName string with a VehicleStatusEnum value. The enum falls back to its
    ''' 0 value when the element is missing.
    ''' </summary>
    <Serializable()>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <System.Runtime.Serialization.DataContractAttribute(Name:="GetVehicleStatusResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Contracts.Requests")>
    Public Class GetVehicleStatusResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ValetNameField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private VehicleStatusField As Global.ZenlaFen.WELMEZA.RequestService.VehicleStatusEnum

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ValetName() As String
            Get
                Return Me.ValetNameField
            End Get
            Set(value As String)
                ' Reference comparison: an equal name held in a new string instance still
                ' notifies.
                If (Object.ReferenceEquals(Me.ValetNameField, value) <> True) Then
                    Me.ValetNameField = value
                    Me.RaisePropertyChanged("ValetName")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property VehicleStatus() As Global.ZenlaFen.WELMEZA.RequestService.VehicleStatusEnum
            Get
                Return Me.VehicleStatusField
            End Get
            Set(value As Global.ZenlaFen.WELMEZA.RequestService.VehicleStatusEnum)
                ' Boxed enum comparison by value, so reassigning the same status raises nothing.
                If (Me.VehicleStatusField.Equals(value) <> True) Then
                    Me.VehicleStatusField = value
                    Me.RaisePropertyChanged("VehicleStatus")
                End If
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Reply describing one vehicle as plain strings plus a VehicleStatusEnum. The member is named
    ''' Status here but VehicleStatus in GetVehicleStatusResponse, so each maps to a differently
    ''' named wire element.
    ''' </summary>
    <Serializable()>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <System.Runtime.Serialization.DataContractAttribute(Name:="GetVehicleInfoResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Contracts.Requests")>
    Public Class GetVehicleInfoResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ColorField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private LicensePlateField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private MakeField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ModelField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private StatusField As Global.ZenlaFen.WELMEZA.RequestService.VehicleStatusEnum

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private TicketNumberField As String

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Color() As String
            Get
                Return Me.ColorField
            End Get
            Set(value As String)
                ' All four string members use the reference test, so rebuilding them from fresh
                ' strings raises one event per member.
                If (Object.ReferenceEquals(Me.ColorField, value) <> True) Then
                    Me.ColorField = value
                    Me.RaisePropertyChanged("Color")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property LicensePlate() As String
            Get
                Return Me.LicensePlateField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.LicensePlateField, value) <> True) Then
                    Me.LicensePlateField = value
                    Me.RaisePropertyChanged("LicensePlate")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Make() As String
            Get
                Return Me.MakeField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.MakeField, value) <> True) Then
                    Me.MakeField = value
                    Me.RaisePropertyChanged("Make")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Model() As String
            Get
                Return Me.ModelField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.ModelField, value) <> True) Then
                    Me.ModelField = value
                    Me.RaisePropertyChanged("Model")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Status() As Global.ZenlaFen.WELMEZA.RequestService.VehicleStatusEnum
            Get
                Return Me.StatusField
            End Get
            Set(value As Global.ZenlaFen.WELMEZA.RequestService.VehicleStatusEnum)
                ' Boxed enum comparison. The default 0 value is already stored on a new instance,
                ' so setting it raises nothing.
                If (Me.StatusField.Equals(value) <> True) Then
                    Me.StatusField = value
                    Me.RaisePropertyChanged("Status")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property TicketNumber() As String
            Get
                Return Me.TicketNumberField
            End Get
            Set(value As String)
                ' Same reference test as the other TicketNumber members.
                If (Object.ReferenceEquals(Me.TicketNumberField, value) <> True) Then
                    Me.TicketNumberField = value
                    Me.RaisePropertyChanged("TicketNumber")
                End If
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Reply with an average wait time and a date. Unlike the other dates in this set, that date is
    ''' not nullable.
    ''' </summary>
    <Serializable()>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <System.Runtime.Serialization.DataContractAttribute(Name:="GetPropertyStatisticsResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Contracts.Requests")>
    Public Class GetPropertyStatisticsResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private AverageWaitTimeField As Decimal

        ''' <summary>
        ''' Plain Date, so a missing element leaves DateTime.MinValue rather than Nothing. Callers
        ''' cannot tell "absent" from that value except by checking for it.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private PropertyDateTimeField As Date

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property AverageWaitTime() As Decimal
            Get
                Return Me.AverageWaitTimeField
            End Get
            Set(value As Decimal)
                ' Decimal value comparison, with scale ignored as elsewhere.
                If (Me.AverageWaitTimeField.Equals(value) <> True) Then
                    Me.AverageWaitTimeField = value
                    Me.RaisePropertyChanged("AverageWaitTime")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property PropertyDateTime() As Date
            Get
                Return Me.PropertyDateTimeField
            End Get
            Set(value As Date)
                ' DateTime.Equals compares ticks only. Setting a value with the same ticks but a
                ' different Kind raises nothing and keeps the earlier Kind.
                If (Me.PropertyDateTimeField.Equals(value) <> True) Then
                    Me.PropertyDateTimeField = value
                    Me.RaisePropertyChanged("PropertyDateTime")
                End If
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Reply that wraps one TicketContract object. The property is Nothing when the element is
    ''' missing, so callers test it before reading ticket members.
    ''' </summary>
    <Serializable()>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <System.Runtime.Serialization.DataContractAttribute(Name:="GetTicketInfoResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Contracts.Requests")>
    Public Class GetTicketInfoResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private TicketField As ZenlaFen.WELMEZA.RequestService.TicketContract

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Ticket() As ZenlaFen.WELMEZA.RequestService.TicketContract
            Get
                Return Me.TicketField
            End Get
            Set(value As ZenlaFen.WELMEZA.RequestService.TicketContract)
                ' Identity test on the ticket object. Swapping in an equal copy notifies, while
                ' mutating the held ticket does not.
                If (Object.ReferenceEquals(Me.TicketField, value) <> True) Then
                    Me.TicketField = value
                    Me.RaisePropertyChanged("Ticket")
                End If
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Reply with one nullable time, CalculatedFeePaidUntil, which is Nothing when the service
    ''' omits it.
    ''' </summary>
    <Serializable()>
    <System.Diagnostics.DebuggerStepThroughAttribute()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <System.Runtime.Serialization.DataContractAttribute(Name:="SelfGarageAccessResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/BRAMEVEX.Web.Services.Contracts.Requests")>
    Public Class SelfGarageAccessResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private CalculatedFeePaidUntilField As Global.System.Nullable(Of Date)

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property CalculatedFeePaidUntil() As Global.System.Nullable(Of Date)
            Get
                Return Me.CalculatedFeePaidUntilField
            End Get
            Set(value As Global.System.Nullable(Of Date))
                ' Nullable comparison as in the other date members: a change between Nothing and a
                ' value always raises, and equal ticks never do.
                If (Me.CalculatedFeePaidUntilField.Equals(value) <> True) Then
                    Me.CalculatedFeePaidUntilField = value
                    Me.RaisePropertyChanged("CalculatedFeePaidUntil")
                End If
            End Set
        End Property
    End Class

End Namespace

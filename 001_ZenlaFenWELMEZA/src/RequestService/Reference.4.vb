Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Runtime.Serialization
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace RequestService
    
    ''' <summary>
    ''' Request contract carrying three integer ids on top of whatever SecuredRequest carries. The
    ''' DataContract Name and Namespace, not the class name, set the element name and XML namespace
    ''' on the wire, and the two string pieces joined by the line continuation form a single
    ''' constant at compile time. Serializable lets the binary formatter copy instances field by
    ''' field, which skips the property setters. DebuggerStepThrough makes the debugger step over
    ''' these accessors. RaisePropertyChanged is not declared in this class, so every setter relies
    ''' on the base class for notification.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SharedAccountRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Con"& _ 
        "tracts.Requests"),  _
     System.SerializableAttribute()>  _
    Public Class SharedAccountRequest
        Inherits ZenlaFen.WELMEZA.RequestService.SecuredRequest
        
        ''' <summary>
        ''' OptionalField lets a binary stream written before this field existed still deserialize.
        ''' The field then keeps its default of 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As Integer
        
        ''' <summary>
        ''' Like PropertyIdField, a binary stream without this field leaves it at 0, so an older
        ''' stream and a sent 0 cannot be told apart.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServiceCallerIdField As Integer
        
        ''' <summary>
        ''' The casing "ID" differs from "Id" in the other two members. DataMember gives no Name, so
        ''' the property name becomes the XML element name, and changing its spelling or casing
        ''' changes the element the serializer looks for.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SharedAccountIDField As Integer
        
        ''' <summary>
        ''' DataMember is on the property, not the field, so DataContractSerializer reads and writes
        ''' through Get and Set, and deserializing runs this setter and its notification. No Order
        ''' or IsRequired is given, so a missing element is accepted and leaves the default. Members
        ''' are written with base class members first, then in ordinal alphabetical order.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PropertyId() As Integer
            Get
                ' Returns the stored number unchanged. With no element received and no assignment,
                ' this is 0.
                Return Me.PropertyIdField
            End Get
            Set
                ' Integers compare by value, so assigning the number already held raises no
                ' PropertyChanged.
                If (Me.PropertyIdField.Equals(value) <> true) Then
                    ' The field is updated before the event is raised, so a handler that reads
                    ' PropertyId back already gets the new number.
                    Me.PropertyIdField = value
                    ' The name is passed as a literal string. Renaming the property without
                    ' changing this string would leave listeners keyed on the new name without
                    ' updates.
                    Me.RaisePropertyChanged("PropertyId")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' In ordinal order, ServiceCallerId ("Se") sorts before SharedAccountID ("Sh"), and
        ''' PropertyId sorts before both. On the wire the order is therefore PropertyId,
        ''' ServiceCallerId, SharedAccountID, after the inherited members.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ServiceCallerId() As Integer
            Get
                Return Me.ServiceCallerIdField
            End Get
            Set
                ' Integer equality by value. Setting 7 over 7 skips the store and the event, while
                ' 7 over 8 does both.
                If (Me.ServiceCallerIdField.Equals(value) <> true) Then
                    Me.ServiceCallerIdField = value
                    Me.RaisePropertyChanged("ServiceCallerId")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' This is the last member of this class in element order, so it is written after the other
        ''' two ids.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SharedAccountID() As Integer
            Get
                Return Me.SharedAccountIDField
            End Get
            Set
                ' Same value guard as the other ids. Only a different integer is stored and
                ' announced.
                If (Me.SharedAccountIDField.Equals(value) <> true) Then
                    Me.SharedAccountIDField = value
                    Me.RaisePropertyChanged("SharedAccountID")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Request contract in the same Requests namespace, also built on SecuredRequest, with contact
    ''' strings, two integer ids, a nullable location id, a nullable flag and a nested fee response.
    ''' Because EmitDefaultValue is left at its default, unset strings and the unset TicketFee are
    ''' still written, as nil elements. Element order follows ordinal sorting: Email, IsCheckingOut,
    ''' PhoneDeviceId, PhoneNumber, PhoneType, PropertyId, RequestComments, RequestLocationId,
    ''' ServiceCallerId, TicketFee, TicketNumber.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SingleRequestRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Con"& _ 
        "tracts.Requests"),  _
     System.SerializableAttribute()>  _
    Public Class SingleRequestRequest
        Inherits ZenlaFen.WELMEZA.RequestService.SecuredRequest
        
        ''' <summary>
        ''' Nothing until assigned or received. An absent element and a nil element both leave
        ''' Nothing, while an empty string is a separate value that a caller must check for on its
        ''' own.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EmailField As String
        
        ''' <summary>
        ''' A nullable Boolean holds three states: Nothing when no value was sent, or else True or
        ''' False.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IsCheckingOutField As System.Nullable(Of Boolean)
        
        ''' <summary>
        ''' Like the other string fields, it is stored exactly as given. No setter in this class
        ''' trims, validates or checks length.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PhoneDeviceIdField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PhoneNumberField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PhoneTypeField As String
        
        ''' <summary>
        ''' Unlike RequestLocationId this is not nullable, so an absent value reads as 0 and cannot
        ''' be told apart from a sent 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As Integer
        
        ''' <summary>
        ''' Free text, stored as given. Nothing and an empty string stay distinct through
        ''' serialization.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RequestCommentsField As String
        
        ''' <summary>
        ''' Nothing and 0 are distinct values here. A missing element leaves the field Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RequestLocationIdField As System.Nullable(Of Integer)
        
        ''' <summary>
        ''' Declared again here rather than inherited, so this class and SharedAccountRequest each
        ''' keep and notify their own copy.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServiceCallerIdField As Integer
        
        ''' <summary>
        ''' A fee response nested inside a request, so GetTicketFeeResponse travels both to and from
        ''' the service.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TicketFeeField As ZenlaFen.WELMEZA.RequestService.GetTicketFeeResponse
        
        ''' <summary>
        ''' A string, unlike the integer ids, so whatever text is assigned, including leading zeros,
        ''' is kept as given.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TicketNumberField As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Email() As String
            Get
                ' Returns the stored reference itself, so a reader gets the same instance the
                ' setter or the serializer put there.
                Return Me.EmailField
            End Get
            Set
                ' Strings are compared by reference, not by content. Assigning an equal string
                ' held in a separate instance still stores it and raises PropertyChanged. Only the
                ' same instance, or Nothing over Nothing, is skipped.
                If (Object.ReferenceEquals(Me.EmailField, value) <> true) Then
                    Me.EmailField = value
                    Me.RaisePropertyChanged("Email")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IsCheckingOut() As System.Nullable(Of Boolean)
            Get
                ' Returns the nullable as stored. Check HasValue before reading Value, because
                ' Value on Nothing throws InvalidOperationException.
                Return Me.IsCheckingOutField
            End Get
            Set
                ' Nullable equality treats Nothing and Nothing as equal and Nothing as different
                ' from False. Going from Nothing to False therefore raises PropertyChanged.
                If (Me.IsCheckingOutField.Equals(value) <> true) Then
                    ' Stored before notifying, so a handler reading IsCheckingOut sees the new
                    ' state.
                    Me.IsCheckingOutField = value
                    Me.RaisePropertyChanged("IsCheckingOut")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PhoneDeviceId() As String
            Get
                ' Returns Nothing when no device id was sent or the element was nil.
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
                ' No format is checked. Any string, including Nothing, is returned as it was
                ' stored.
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
        Public Property PhoneType() As String
            Get
                ' Returns the stored string. No setter here checks it against a list of allowed
                ' values.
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
        Public Property PropertyId() As Integer
            Get
                ' The same name and type as PropertyId in SharedAccountRequest, but a separate
                ' field on a separate class.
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
        Public Property RequestComments() As String
            Get
                ' Returns the comments as stored, possibly Nothing or empty.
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
                ' Read with HasValue or GetValueOrDefault. GetValueOrDefault turns Nothing into 0
                ' and loses the distinction this field keeps.
                Return Me.RequestLocationIdField
            End Get
            Set
                ' Nothing to 0 counts as a change and raises PropertyChanged, because the two
                ' nullable values are not equal.
                If (Me.RequestLocationIdField.Equals(value) <> true) Then
                    Me.RequestLocationIdField = value
                    Me.RaisePropertyChanged("RequestLocationId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ServiceCallerId() As Integer
            Get
                ' Returns 0 when the element was absent, the same as a sent 0.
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
        Public Property TicketFee() As ZenlaFen.WELMEZA.RequestService.GetTicketFeeResponse
            Get
                ' Returns the nested object itself, not a copy. Changing its members through this
                ' getter changes the fee held by this request in place.
                Return Me.TicketFeeField
            End Get
            Set
                ' Compared by reference only. Changing a member inside the current
                ' GetTicketFeeResponse raises PropertyChanged on that object, not TicketFee here.
                ' Assign a different instance to notify listeners of this request.
                If (Object.ReferenceEquals(Me.TicketFeeField, value) <> true) Then
                    ' The whole nested response is held by reference. When this request is
                    ' serialized, it is written inline as a child element in its own contract's
                    ' namespace.
                    Me.TicketFeeField = value
                    Me.RaisePropertyChanged("TicketFee")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TicketNumber() As String
            Get
                ' Returns Nothing until a ticket number is set or received.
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
    ''' Response contract built on BaseResponse that reports a fee breakdown: Decimal amounts and
    ''' totals, integer day counts, a paid-until date, arrays of discounts and taxes, and nested
    ''' ticket and player card objects. No property is computed from another, because each setter
    ''' only stores what it is given. TotalFee, TotalBilled and the other totals therefore hold
    ''' exactly what the service sent or a caller assigned, and nothing here keeps them consistent
    ''' with Discounts or Taxes.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetTicketFeeResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Con"& _ 
        "tracts.Requests"),  _
     System.SerializableAttribute()>  _
    Public Class GetTicketFeeResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse
        
        ''' <summary>
        ''' Three states: Nothing when the element is absent or nil, an empty array when an empty
        ''' element arrives, or the listed items. Guard against Nothing before looping over it.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DiscountsField() As ZenlaFen.WELMEZA.RequestService.DiscountContract
        
        ''' <summary>
        ''' Text as sent, with no format check. Nothing when absent.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FolioNumberField As String
        
        ''' <summary>
        ''' Integer count that is 0 when absent. No setter checks it against PaidDays or any other
        ''' field.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FreeDaysField As Integer
        
        ''' <summary>
        ''' Decimal fields default to 0 when absent, which matches a sent zero amount.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private HostedPartyAmountField As Decimal
        
        ''' <summary>
        ''' Plain Boolean: an absent value reads as False, with no way to tell it from a sent False.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IsEventParkingField As Boolean
        
        ''' <summary>
        ''' Integer count, 0 when absent, with no range check, so negative values are stored as
        ''' given.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PaidDaysField As Integer
        
        ''' <summary>
        ''' Not nullable, so when absent this stays at the default Date, which is Date.MinValue.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PaidUntilField As Date
        
        ''' <summary>
        ''' A Decimal amount with no sign or range check.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ParkingFeeField As Decimal
        
        ''' <summary>
        ''' Nested contract, Nothing when the element is absent or nil. Check it before reading its
        ''' members.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PlayerCardInfoField As ZenlaFen.WELMEZA.RequestService.PlayerCardInfoContract
        
        ''' <summary>
        ''' Amount that is 0 when absent, with no link to TotalBilled or TotalFee here.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PrePaidAmountField As Decimal
        
        ''' <summary>
        ''' Nothing means no rate was sent, which is distinct from a rate id of 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RateIdField As System.Nullable(Of Integer)
        
        ''' <summary>
        ''' Same three states as DiscountsField: Nothing, empty array, or items.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TaxesField() As ZenlaFen.WELMEZA.RequestService.TaxContract
        
        ''' <summary>
        ''' Nested ticket contract, Nothing when not sent.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TicketField As ZenlaFen.WELMEZA.RequestService.TicketContract
        
        ''' <summary>
        ''' Stored as received. It is not recomputed from the other totals.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TotalBilledField As Decimal
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TotalDiscountsField As Decimal
        
        ''' <summary>
        ''' A count typed as Decimal. Option Strict On forbids implicit narrowing, so convert
        ''' explicitly before using it as an Integer.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TotalDiscountsCountField As Decimal
        
        ''' <summary>
        ''' Like every other total, only stored and never derived.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TotalFeeField As Decimal
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TotalPlayerCardChargesField As Decimal
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TotalRoomChargesField As Decimal
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TotalServicesField As Decimal
        
        ''' <summary>
        ''' A count typed as Decimal, like TotalDiscountsCount. CInt rounds half to even, so
        ''' CInt(2.5D) gives 2 and CInt(3.5D) gives 4. Use Math.Truncate or Math.Round with a chosen
        ''' mode if that rounding matters.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TotalServicesCountField As Decimal
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TotalTaxesField As Decimal
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Discounts() As ZenlaFen.WELMEZA.RequestService.DiscountContract()
            Get
                ' Returns the live array, not a copy. Writing an element through it changes this
                ' response in place without any notification.
                Return Me.DiscountsField
            End Get
            Set
                ' Arrays are compared by reference. Replacing an element inside the current array
                ' raises nothing, so assign a new array to notify listeners.
                If (Object.ReferenceEquals(Me.DiscountsField, value) <> true) Then
                    Me.DiscountsField = value
                    Me.RaisePropertyChanged("Discounts")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property FolioNumber() As String
            Get
                ' Returns the folio text, or Nothing if none was sent.
                Return Me.FolioNumberField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FolioNumberField, value) <> true) Then
                    Me.FolioNumberField = value
                    Me.RaisePropertyChanged("FolioNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property FreeDays() As Integer
            Get
                ' Returns 0 when no value was sent.
                Return Me.FreeDaysField
            End Get
            Set
                If (Me.FreeDaysField.Equals(value) <> true) Then
                    Me.FreeDaysField = value
                    Me.RaisePropertyChanged("FreeDays")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property HostedPartyAmount() As Decimal
            Get
                ' Returns the stored amount. Its decimal scale is whatever was first stored.
                Return Me.HostedPartyAmountField
            End Get
            Set
                If (Me.HostedPartyAmountField.Equals(value) <> true) Then
                    Me.HostedPartyAmountField = value
                    Me.RaisePropertyChanged("HostedPartyAmount")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IsEventParking() As Boolean
            Get
                ' Returns False both when False was sent and when nothing was sent.
                Return Me.IsEventParkingField
            End Get
            Set
                If (Me.IsEventParkingField.Equals(value) <> true) Then
                    Me.IsEventParkingField = value
                    Me.RaisePropertyChanged("IsEventParking")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PaidDays() As Integer
            Get
                ' Returns the stored count, 0 when not sent.
                Return Me.PaidDaysField
            End Get
            Set
                If (Me.PaidDaysField.Equals(value) <> true) Then
                    Me.PaidDaysField = value
                    Me.RaisePropertyChanged("PaidDays")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PaidUntil() As Date
            Get
                ' Returns Date.MinValue when no date arrived, so compare against it before
                ' treating the value as a real date.
                Return Me.PaidUntilField
            End Get
            Set
                ' Date.Equals compares ticks and ignores Kind. Assigning the same ticks with a
                ' different Kind raises no event and keeps the old Kind.
                If (Me.PaidUntilField.Equals(value) <> true) Then
                    Me.PaidUntilField = value
                    Me.RaisePropertyChanged("PaidUntil")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ParkingFee() As Decimal
            Get
                ' Returns the stored Decimal.
                Return Me.ParkingFeeField
            End Get
            Set
                ' Decimal equality ignores scale. For example, 5.0 and 5.00 are equal, so
                ' assigning one over the other keeps the stored scale and raises no event.
                If (Me.ParkingFeeField.Equals(value) <> true) Then
                    Me.ParkingFeeField = value
                    Me.RaisePropertyChanged("ParkingFee")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PlayerCardInfo() As ZenlaFen.WELMEZA.RequestService.PlayerCardInfoContract
            Get
                ' Returns the nested object itself, or Nothing.
                Return Me.PlayerCardInfoField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PlayerCardInfoField, value) <> true) Then
                    Me.PlayerCardInfoField = value
                    Me.RaisePropertyChanged("PlayerCardInfo")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PrePaidAmount() As Decimal
            Get
                ' Returns 0 when not sent.
                Return Me.PrePaidAmountField
            End Get
            Set
                If (Me.PrePaidAmountField.Equals(value) <> true) Then
                    Me.PrePaidAmountField = value
                    Me.RaisePropertyChanged("PrePaidAmount")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property RateId() As System.Nullable(Of Integer)
            Get
                ' Returns Nothing when no rate id was sent. Use HasValue before Value.
                Return Me.RateIdField
            End Get
            Set
                ' Nothing over 0, or 0 over Nothing, counts as a change and raises
                ' PropertyChanged, while 0 over 0 does not.
                If (Me.RateIdField.Equals(value) <> true) Then
                    Me.RateIdField = value
                    Me.RaisePropertyChanged("RateId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Taxes() As ZenlaFen.WELMEZA.RequestService.TaxContract()
            Get
                ' Returns the live array, Nothing, or an empty array.
                Return Me.TaxesField
            End Get
            Set
                ' Reference comparison, as with Discounts: changing an element in place raises
                ' nothing.
                If (Object.ReferenceEquals(Me.TaxesField, value) <> true) Then
                    Me.TaxesField = value
                    Me.RaisePropertyChanged("Taxes")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Ticket() As ZenlaFen.WELMEZA.RequestService.TicketContract
            Get
                ' Returns the nested ticket or Nothing.
                Return Me.TicketField
            End Get
            Set
                If (Object.ReferenceEquals(Me.TicketField, value) <> true) Then
                    Me.TicketField = value
                    Me.RaisePropertyChanged("Ticket")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TotalBilled() As Decimal
            Get
                ' Returns the stored total, not a sum of other members.
                Return Me.TotalBilledField
            End Get
            Set
                If (Me.TotalBilledField.Equals(value) <> true) Then
                    Me.TotalBilledField = value
                    Me.RaisePropertyChanged("TotalBilled")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TotalDiscounts() As Decimal
            Get
                Return Me.TotalDiscountsField
            End Get
            Set
                If (Me.TotalDiscountsField.Equals(value) <> true) Then
                    ' TotalDiscounts is an amount, while TotalDiscountsCount is a separate member.
                    ' Each setter notifies only its own name.
                    Me.TotalDiscountsField = value
                    Me.RaisePropertyChanged("TotalDiscounts")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TotalDiscountsCount() As Decimal
            Get
                ' Returns a Decimal, so convert explicitly before using it as an Integer.
                Return Me.TotalDiscountsCountField
            End Get
            Set
                If (Me.TotalDiscountsCountField.Equals(value) <> true) Then
                    Me.TotalDiscountsCountField = value
                    Me.RaisePropertyChanged("TotalDiscountsCount")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TotalFee() As Decimal
            Get
                ' Returns TotalFee as stored. No code here checks it against the separate totals.
                Return Me.TotalFeeField
            End Get
            Set
                If (Me.TotalFeeField.Equals(value) <> true) Then
                    Me.TotalFeeField = value
                    Me.RaisePropertyChanged("TotalFee")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TotalPlayerCardCharges() As Decimal
            Get
                ' Returns the stored charge total, 0 when absent.
                Return Me.TotalPlayerCardChargesField
            End Get
            Set
                If (Me.TotalPlayerCardChargesField.Equals(value) <> true) Then
                    Me.TotalPlayerCardChargesField = value
                    Me.RaisePropertyChanged("TotalPlayerCardCharges")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TotalRoomCharges() As Decimal
            Get
                ' Returns the stored charge total, 0 when absent.
                Return Me.TotalRoomChargesField
            End Get
            Set
                If (Me.TotalRoomChargesField.Equals(value) <> true) Then
                    Me.TotalRoomChargesField = value
                    Me.RaisePropertyChanged("TotalRoomCharges")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TotalServices() As Decimal
            Get
                ' Returns the stored services amount. TotalServicesCount is a separate member.
                Return Me.TotalServicesField
            End Get
            Set
                If (Me.TotalServicesField.Equals(value) <> true) Then
                    Me.TotalServicesField = value
                    Me.RaisePropertyChanged("TotalServices")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TotalServicesCount() As Decimal
            Get
                ' Returns the count as a Decimal.
                Return Me.TotalServicesCountField
            End Get
            Set
                If (Me.TotalServicesCountField.Equals(value) <> true) Then
                    Me.TotalServicesCountField = value
                    Me.RaisePropertyChanged("TotalServicesCount")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TotalTaxes() As Decimal
            Get
                ' Returns the stored tax total. It is not summed from the Taxes array.
                Return Me.TotalTaxesField
            End Get
            Set
                If (Me.TotalTaxesField.Equals(value) <> true) Then
                    Me.TotalTaxesField = value
                    Me.RaisePropertyChanged("TotalTaxes")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Stand-alone contract in the Common namespace with no base class, so it implements
    ''' IExtensibleDataObject and INotifyPropertyChanged itself and declares its own event and
    ''' raiser. It holds a code string, a ValidationType and a value string. Each data member setter
    ''' stores a changed value and then calls RaisePropertyChanged with the member's name, while
    ''' ExtensionData is stored silently.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ExternalValidationContract", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Con"& _ 
        "tracts.Common"),  _
     System.SerializableAttribute()>  _
    Public Class ExternalValidationContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized keeps the unknown-member bag out of binary serialization.
        ''' DataContractSerializer still round-trips it through ExtensionData, so elements from a
        ''' newer service survive a WCF round trip but are lost in a binary copy.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Nothing until set or received. No setter checks its content.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CodeField As String
        
        ''' <summary>
        ''' When absent this holds the zero value of ValidationType.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TypeField As ValidationType
        
        ''' <summary>
        ''' Free text, stored as given, with Nothing and empty kept distinct.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ValueField As String
        
        ''' <summary>
        ''' Hidden from property grids by Browsable(false). Unlike the data members, assigning here
        ''' raises no PropertyChanged.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                ' Nothing until DataContractSerializer meets unknown elements while reading, or
                ' until a caller assigns a bag.
                Return Me.extensionDataField
            End Get
            Set
                ' Stored as given, with no comparison and no event.
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Element name "Code". Members are written in ordinal order: Code, Type, Value.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Code() As String
            Get
                ' Returns the stored code as given.
                Return Me.CodeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CodeField, value) <> true) Then
                    Me.CodeField = value
                    Me.RaisePropertyChanged("Code")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Type() As ValidationType
            Get
                ' Returns the stored enum value, which is the zero value of ValidationType when
                ' none was sent.
                Return Me.TypeField
            End Get
            Set
                ' Enum values compare by value, so reassigning the same member raises nothing.
                If (Me.TypeField.Equals(value) <> true) Then
                    Me.TypeField = value
                    Me.RaisePropertyChanged("Type")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' VB names are case-insensitive, and inside this Set block "value" resolves to the
        ''' setter's implicit parameter, not to this property. Reading the property from inside the
        ''' class needs Me.Value.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Value() As String
            Get
                Return Me.ValueField
            End Get
            Set
                ' The comparison is therefore between the stored field and the incoming argument,
                ' not a call back into the property.
                If (Object.ReferenceEquals(Me.ValueField, value) <> true) Then
                    Me.ValueField = value
                    Me.RaisePropertyChanged("Value")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Listeners receive only the property name. Read the new value from the sender.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' RaiseEvent does nothing when no handler is attached. Handlers run synchronously on the
        ''' setter's thread after the field is already updated, so they read the new value.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Each call builds a new PropertyChangedEventArgs with Me as sender. Because the
            ' method is Protected, a derived class can raise the same event for its own members.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Same Common namespace as ExternalValidationContract. Name and Namespace must match the
    ''' service.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="PaymentContract", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Con"& _ 
        "tracts.Common"),  _
     System.SerializableAttribute()>  _
    Public Class PaymentContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' As in ExternalValidationContract, unknown elements round-trip through WCF but not
        ''' through binary serialization.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Absent amounts read as 0, the same as a sent zero.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AmountField As Decimal
        
        ''' <summary>
        ''' Name as sent, with no trimming or length check.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CardBilledNameField As String
        
        ''' <summary>
        ''' Stored as a string, so its format is whatever was assigned. No setter parses it as a
        ''' date.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CardExpirationField As String
        
        ''' <summary>
        ''' The name implies four characters, but the setter stores any string of any length,
        ''' including Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CardLast4DigitsField As String
        
        ''' <summary>
        ''' Nothing means no card type was sent, which is distinct from every CardTypeEnum member,
        ''' including its zero value.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CardTypeField As System.Nullable(Of CardTypeEnum)
        
        ''' <summary>
        ''' An amount that is 0 when absent, kept apart from Amount and TipAmount. No total is
        ''' computed here.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ConvenienceFeeField As Decimal
        
        ''' <summary>
        ''' Plain Boolean: absent reads as False.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IsExpressPayField As Boolean
        
        ''' <summary>
        ''' A plain Integer rather than an enum, so any number is accepted. Absent reads as 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PaymentTypeField As Integer
        
        ''' <summary>
        ''' Text stored as given, Nothing when absent.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ReferenceNumberField As String
        
        ''' <summary>
        ''' Separate from Amount. This class never adds the two together.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TipAmountField As Decimal
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                ' Nothing until the serializer stores unknown elements or a caller assigns a bag.
                Return Me.extensionDataField
            End Get
            Set
                ' Stored without comparison or notification, unlike the data members.
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Members are written in ordinal order: Amount, CardBilledName, CardExpiration,
        ''' CardLast4Digits, CardType, ConvenienceFee, IsExpressPay, PaymentType, ReferenceNumber,
        ''' TipAmount.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Amount() As Decimal
            Get
                Return Me.AmountField
            End Get
            Set
                ' Decimal value equality, with no sign or range check, so a negative amount is
                ' stored and announced like any other.
                If (Me.AmountField.Equals(value) <> true) Then
                    Me.AmountField = value
                    Me.RaisePropertyChanged("Amount")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CardBilledName() As String
            Get
                Return Me.CardBilledNameField
            End Get
            Set
                ' Compared by reference, as with the other string members: an equal string in a
                ' new instance still raises PropertyChanged.
                If (Object.ReferenceEquals(Me.CardBilledNameField, value) <> true) Then
                    Me.CardBilledNameField = value
                    Me.RaisePropertyChanged("CardBilledName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CardExpiration() As String
            Get
                Return Me.CardExpirationField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CardExpirationField, value) <> true) Then
                    Me.CardExpirationField = value
                    Me.RaisePropertyChanged("CardExpiration")
                End If
            End Set
        End Property
        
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
        
        ''' <summary>
        ''' Nullable enum. Check HasValue before Value, which throws on Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CardType() As System.Nullable(Of CardTypeEnum)
            Get
                ' Returns Nothing when no card type was sent.
                Return Me.CardTypeField
            End Get
            Set
                ' Nullable enum equality: Nothing to any member, or back, raises PropertyChanged,
                ' while the same member twice does not.
                If (Me.CardTypeField.Equals(value) <> true) Then
                    Me.CardTypeField = value
                    Me.RaisePropertyChanged("CardType")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ConvenienceFee() As Decimal
            Get
                Return Me.ConvenienceFeeField
            End Get
            Set
                ' Decimal equality ignores scale, so 1.5 over 1.50 raises no event.
                If (Me.ConvenienceFeeField.Equals(value) <> true) Then
                    Me.ConvenienceFeeField = value
                    Me.RaisePropertyChanged("ConvenienceFee")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IsExpressPay() As Boolean
            Get
                ' Returns False when absent, the same as a sent False.
                Return Me.IsExpressPayField
            End Get
            Set
                If (Me.IsExpressPayField.Equals(value) <> true) Then
                    Me.IsExpressPayField = value
                    Me.RaisePropertyChanged("IsExpressPay")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Any Integer is accepted and stored, with no mapping to named values in this class.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PaymentType() As Integer
            Get
                Return Me.PaymentTypeField
            End Get
            Set
                If (Me.PaymentTypeField.Equals(value) <> true) Then
                    Me.PaymentTypeField = value
                    Me.RaisePropertyChanged("PaymentType")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ReferenceNumber() As String
            Get
                ' Returns the stored reference text, or Nothing.
                Return Me.ReferenceNumberField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ReferenceNumberField, value) <> true) Then
                    Me.ReferenceNumberField = value
                    Me.RaisePropertyChanged("ReferenceNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TipAmount() As Decimal
            Get
                ' Returns the tip amount, 0 when not sent.
                Return Me.TipAmountField
            End Get
            Set
                If (Me.TipAmountField.Equals(value) <> true) Then
                    Me.TipAmountField = value
                    Me.RaisePropertyChanged("TipAmount")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Handlers are attached with AddHandler. Each changing data member setter raises this
        ''' event once, after its field is stored.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' With no handler attached this does nothing. Handlers run inline in the setter, after the
        ''' new value is stored.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' The sender is always this instance, and the event args carry only the literal name
            ' passed by the setter.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace

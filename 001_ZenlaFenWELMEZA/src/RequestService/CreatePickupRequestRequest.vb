' Packages the inputs for creating a pickup request on a ticket as a serializable data contract,
' identified on the wire by the name and namespace in its class attribute. Every value goes
' through a property over a private field. Each setter writes the field and calls the inherited
' RaisePropertyChanged with the property name only when the incoming value differs from the stored
' one. The dates, guest type and location are Nullable so a caller can leave them out. The plain
' Integer members always carry a number, which is 0 when never set.
Imports CVPS_Objects

Namespace RequestService
<System.Serializable(),
 System.Diagnostics.DebuggerStepThrough(),
 System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"),
 System.Runtime.Serialization.DataContractAttribute(Name:="CreatePickupRequestRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>
Public Class CreatePickupRequestRequest
    Inherits SecuredRequest

    ''' <summary>
    ''' Nullable keeps "not supplied" (Nothing) separate from any real date. OptionalField lets a
    ''' stream that lacks the member deserialize with Nothing here.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private ArrivalDateTimeField As Nullable(Of Date)

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private DeviceIdField As Integer

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private EmployeeNumberField As String

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private GuestTypeIdField As Nullable(Of Integer)

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private LocationIdField As Nullable(Of Integer)

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private PickupDateTimeField As Nullable(Of Date)

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private PropertyIdField As Integer

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private ServiceCallerIdField As Integer

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private TicketNumberField As String

#Region "Properties"
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property ArrivalDateTime() As Nullable(Of Date)
        Get
            Return Me.ArrivalDateTimeField
        End Get
        Set
            ' Nullable.Equals treats two Nothing values as equal and Nothing against a date as
            ' different. So clearing a set date raises ArrivalDateTime once, and clearing it again
            ' raises nothing.
            If (Me.ArrivalDateTimeField.Equals(value) <> True) Then
                Me.ArrivalDateTimeField = value
                Me.RaisePropertyChanged("ArrivalDateTime")
            End If
        End Set
    End Property
    ''' <summary>
    ''' DeviceID running the transaction - recommend Fleet
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property DeviceId() As Integer
        Get
            Return Me.DeviceIdField
        End Get
        Set
            ' A plain Integer cannot be empty, so a DeviceId that was never set goes out as 0
            ' rather than being left out.
            If (Me.DeviceIdField.Equals(value) <> True) Then
                Me.DeviceIdField = value
                Me.RaisePropertyChanged("DeviceId")
            End If
        End Set
    End Property
    ''' <summary>
    '''  Requestor of the transaction.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property EmployeeNumber() As String
        Get
            Return Me.EmployeeNumberField
        End Get
        Set
            ' This is a reference comparison. Passing the same string instance does nothing, while
            ' an equal string built separately still replaces the field and notifies.
            If (Object.ReferenceEquals(Me.EmployeeNumberField, value) <> True) Then
                Me.EmployeeNumberField = value
                Me.RaisePropertyChanged("EmployeeNumber")
            End If
        End Set
    End Property
    ''' <summary>
    ''' TypeID of Guest
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property GuestTypeId() As Nullable(Of Integer)
        Get
            Return Me.GuestTypeIdField
        End Get
        Set
            If (Me.GuestTypeIdField.Equals(value) <> True) Then
                Me.GuestTypeIdField = value
                Me.RaisePropertyChanged("GuestTypeId")
            End If
        End Set
    End Property
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property LocationId() As Nullable(Of Integer)
        Get
            Return Me.LocationIdField
        End Get
        Set
            ' Nothing and 0 are distinct values here, so switching a location from 0 to Nothing
            ' raises LocationId.
            If (Me.LocationIdField.Equals(value) <> True) Then
                Me.LocationIdField = value
                Me.RaisePropertyChanged("LocationId")
            End If
        End Set
    End Property
    ''' <summary>
    '''  Requested Date/Time for Pickup.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property PickupDateTime() As Nullable(Of Date)
        Get
            Return Me.PickupDateTimeField
        End Get
        Set
            ' The pickup and arrival times are independent fields, and this class does not check
            ' their order against each other.
            If (Me.PickupDateTimeField.Equals(value) <> True) Then
                Me.PickupDateTimeField = value
                Me.RaisePropertyChanged("PickupDateTime")
            End If
        End Set
    End Property
    ''' <summary>
    '''  Property identifier for caller. 
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property PropertyId() As Integer
        Get
            Return Me.PropertyIdField
        End Get
        Set
            If (Me.PropertyIdField.Equals(value) <> True) Then
                Me.PropertyIdField = value
                Me.RaisePropertyChanged("PropertyId")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Identifies the calling service 
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property ServiceCallerId() As Integer
        Get
            Return Me.ServiceCallerIdField
        End Get
        Set
            If (Me.ServiceCallerIdField.Equals(value) <> True) Then
                Me.ServiceCallerIdField = value
                Me.RaisePropertyChanged("ServiceCallerId")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Identifies the ticket for the pickup request.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property TicketNumber() As String
        Get
            Return Me.TicketNumberField
        End Get
        Set
            ' The name literal passed here must stay in step with the property name, because
            ' listeners match on that string and the compiler does not check it.
            If (Object.ReferenceEquals(Me.TicketNumberField, value) <> True) Then
                Me.TicketNumberField = value
                Me.RaisePropertyChanged("TicketNumber")
            End If
        End Set
    End Property
#End Region
End Class
End Namespace

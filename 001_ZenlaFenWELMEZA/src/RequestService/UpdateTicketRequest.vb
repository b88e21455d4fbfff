' A serializable request contract that names a ticket by number, scoped by property and calling
' service, and carries the values to apply to it. Apart from the Integer property, service caller
' and device identifiers, every value is either Nullable or a string, so a caller can leave it as
' Nothing. Each property writes its private backing field and calls the inherited
' RaisePropertyChanged with its own name only when the incoming value differs from the stored one.
' Value types compare with Equals and strings by reference.
Imports CVPS_Objects

Namespace RequestService
''' <summary>
''' Request arguments that can be used to change the ticket's attributes (Arrival Date/Time, Pickup, Request Employee, 
''' Delivery Employee, DeviceID, Property, Guest Type, Location, Rate).
''' </summary>
<System.Serializable(),
 System.Diagnostics.DebuggerStepThrough(),
 System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"),
 System.Runtime.Serialization.DataContractAttribute(Name:="UpdateTicketRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>
Public Class UpdateTicketRequest
    Inherits SecuredRequest

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private ArrivalDateTimeField As Nullable(Of Date)

    ''' <summary>
    ''' The delivery employee is a String, while the pickup and request employees below are
    ''' Nullable(Of Integer), so the three employee fields are set and compared in different ways.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private DeliveryEmployeeIdField As String

    ''' <summary>
    ''' Nothing is distinct from 0 here. OptionalField lets an older stream omit this member and
    ''' leaves it Nothing.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private DeliveryLocationIdField As Nullable(Of Integer)

    ''' <summary>
    ''' DeviceId is a plain Integer, so an update that never sets it still sends 0 rather than
    ''' leaving it out.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private DeviceIdField As Integer

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private GuestTypeIdField As Nullable(Of Integer)

    ''' <summary>
    ''' This is Nullable(Of Integer), so leaving it as Nothing is a separate state from employee 0.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private PickupEmployeeIdField As Nullable(Of Integer)

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private PropertyIdField As Integer

    ''' <summary>
    ''' The rate follows the same Nullable pattern: it is Nothing until set, and 0 counts as a real
    ''' value.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private RateIdField As Nullable(Of Integer)

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private RequestEmployeeIdField As Nullable(Of Integer)

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private ServiceCallerIdField As Integer

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private TicketNumberField As String

#Region "Properties"
    ''' <summary>
    ''' Arrival date/time of the vehicle.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property ArrivalDateTime() As Nullable(Of Date)
        Get
            Return Me.ArrivalDateTimeField
        End Get
        Set
            ' Nullable(Of Date).Equals compares both presence and value. Setting the same date and
            ' time again skips the notification, while a date that differs by a single tick raises
            ' ArrivalDateTime.
            If (Me.ArrivalDateTimeField.Equals(value) <> True) Then
                Me.ArrivalDateTimeField = value
                Me.RaisePropertyChanged("ArrivalDateTime")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Delivery Employee Number.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property DeliveryEmployeeId() As String
        Get
            Return Me.DeliveryEmployeeIdField
        End Get
        Set
            ' This string is compared by identity. The same instance, or Nothing over Nothing, is
            ' skipped, but an equal string built separately still notifies.
            If (Object.ReferenceEquals(Me.DeliveryEmployeeIdField, value) <> True) Then
                Me.DeliveryEmployeeIdField = value
                Me.RaisePropertyChanged("DeliveryEmployeeId")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Delivery Location ID - as understood by UDF Values in the properties.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property DeliveryLocationId() As Nullable(Of Integer)
        Get
            Return Me.DeliveryLocationIdField
        End Get
        Set
            ' Changing the delivery location from a number to Nothing, or the reverse, is a change
            ' and raises DeliveryLocationId.
            If (Me.DeliveryLocationIdField.Equals(value) <> True) Then
                Me.DeliveryLocationIdField = value
                Me.RaisePropertyChanged("DeliveryLocationId")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Identifies the device the transaction is being executed on.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property DeviceId() As Integer
        Get
            Return Me.DeviceIdField
        End Get
        Set
            ' Integers compare by value, so sending the current device number again changes
            ' nothing and raises nothing.
            If (Me.DeviceIdField.Equals(value) <> True) Then
                Me.DeviceIdField = value
                Me.RaisePropertyChanged("DeviceId")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Type of Guest requesting the pickup.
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
    ''' <summary>
    ''' Pickup Employee Number
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property PickupEmployeeId() As Nullable(Of Integer)
        Get
            Return Me.PickupEmployeeIdField
        End Get
        Set
            ' For example, on a fresh request, setting 12 raises PickupEmployeeId, setting 12
            ' again does not, and setting Nothing raises it once more.
            If (Me.PickupEmployeeIdField.Equals(value) <> True) Then
                Me.PickupEmployeeIdField = value
                Me.RaisePropertyChanged("PickupEmployeeId")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Identifies the property to which the transaction and data pertains.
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
    ''' Rate to be applied to the transaction.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property RateId() As Nullable(Of Integer)
        Get
            Return Me.RateIdField
        End Get
        Set
            ' A rate of Nothing and a rate of 0 compare as different, so moving between them
            ' raises RateId.
            If (Me.RateIdField.Equals(value) <> True) Then
                Me.RateIdField = value
                Me.RaisePropertyChanged("RateId")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Requesting Employee Number/Guest ID
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property RequestEmployeeId() As Nullable(Of Integer)
        Get
            Return Me.RequestEmployeeIdField
        End Get
        Set
            ' The field is updated before the notification, so a handler that reads
            ' RequestEmployeeId sees the new value.
            If (Me.RequestEmployeeIdField.Equals(value) <> True) Then
                Me.RequestEmployeeIdField = value
                Me.RaisePropertyChanged("RequestEmployeeId")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Identifies the service submitting the transaction.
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
    ''' Unique identifier, need not be alphanumeric, by which a ticket can be searched.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property TicketNumber() As String
        Get
            Return Me.TicketNumberField
        End Get
        Set
            ' The name literal must match the property name exactly, because it is only a string.
            ' A rename that misses it would leave listeners keyed to the old name.
            If (Object.ReferenceEquals(Me.TicketNumberField, value) <> True) Then
                Me.TicketNumberField = value
                Me.RaisePropertyChanged("TicketNumber")
            End If
        End Set
    End Property
#End Region
End Class
End Namespace

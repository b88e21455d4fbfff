' A serializable request contract that names a ticket by its number, scoped by property and
' calling service. It also carries an optional arrival time, arrival location and repark time.
' Every property writes a private backing field and calls the inherited RaisePropertyChanged with
' its own name only when the value differs from what is stored. The three optional values are
' Nullable so each can be left as Nothing. The property and caller identifiers are plain Integers,
' and the ticket number is a string compared by reference.
Imports CVPS_Objects

Namespace RequestService
''' <summary>
''' Request arguments used to revert a ticket back to its pre-parked status.
''' </summary>
<System.Serializable(),
 System.Diagnostics.DebuggerStepThrough(),
 System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"),
 System.Runtime.Serialization.DataContractAttribute(Name:="ReparkTicketRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>
Public Class ReparkTicketRequest
    Inherits SecuredRequest

    ''' <summary>
    ''' Nothing here means no arrival time was supplied. OptionalField lets a stream without the
    ''' member deserialize with Nothing.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private ArrivalDateTimeField As Nullable(Of Date)

    ''' <summary>
    ''' This is Nullable, so 0 and Nothing are different values, and switching between them counts
    ''' as a change.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private ArrivalLocationIdField As Nullable(Of Integer)

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private PropertyIdField As Integer

    ''' <summary>
    ''' ReparkDateTime is independent of ArrivalDateTime, and this class does not compare the two.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private ReparkDateTimeField As Nullable(Of Date)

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
            ' Nullable(Of Date).Equals compares both presence and value, so setting the same
            ' arrival time again stores nothing and raises nothing.
            If (Me.ArrivalDateTimeField.Equals(value) <> True) Then
                Me.ArrivalDateTimeField = value
                Me.RaisePropertyChanged("ArrivalDateTime")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Gate arrival ID that will be associated with the vehicle being parked.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property ArrivalLocationId() As Nullable(Of Integer)
        Get
            Return Me.ArrivalLocationIdField
        End Get
        Set
            ' With Nullable(Of Integer).Equals, setting 3 then 3 skips the second update, 3 then
            ' Nothing raises ArrivalLocationId, and Nothing then Nothing skips.
            If (Me.ArrivalLocationIdField.Equals(value) <> True) Then
                Me.ArrivalLocationIdField = value
                Me.RaisePropertyChanged("ArrivalLocationId")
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
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property ReparkDateTime() As Nullable(Of Date)
        Get
            Return Me.ReparkDateTimeField
        End Get
        Set
            ' Clearing ReparkDateTime to Nothing after a date was set counts as a change and
            ' raises the notification.
            If (Me.ReparkDateTimeField.Equals(value) <> True) Then
                Me.ReparkDateTimeField = value
                Me.RaisePropertyChanged("ReparkDateTime")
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
            ' This is a reference test only. A ticket number read in again as a new string with
            ' the same characters replaces the field and notifies, while the same instance does
            ' not.
            If (Object.ReferenceEquals(Me.TicketNumberField, value) <> True) Then
                Me.TicketNumberField = value
                Me.RaisePropertyChanged("TicketNumber")
            End If
        End Set
    End Property
#End Region
End Class
End Namespace

' Holds the values of one request under the AddMonthlyActivityRequest contract, adding a device
' id, an optional direction flag, an optional exception type, a property id, a service caller id
' and a ticket number to the inherited secured request. Each public property wraps one private
' field, and the serializer reads and writes the properties rather than the fields. Each setter
' stores a changed value and then calls the inherited RaisePropertyChanged with the property's own
' name. When the value counts as unchanged, the setter skips both steps.
Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Runtime.Serialization

Namespace RequestService
''' <summary>
''' The XML names the service matches come from the contract Name and Namespace, not from the class
''' name. Renaming the class therefore leaves the wire format alone, but editing either string
''' breaks the exchange.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
 System.Runtime.Serialization.DataContractAttribute(Name:="AddMonthlyActivityRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
 System.SerializableAttribute()>  _
Public Class AddMonthlyActivityRequest
    Inherits ZenlaFen.WELMEZA.RequestService.SecuredRequest
    
    ''' <summary>
    ''' OptionalField matters only to formatter-based serialization through Serializable: a stream
    ''' lacking this field leaves it at 0 instead of failing.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private DeviceIdField As Integer
    
    ''' <summary>
    ''' Nothing here means no direction was given, and it is written as a nil element, distinct from
    ''' False.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private DirectionInField As System.Nullable(Of Boolean)
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private ExceptionTypeField As System.Nullable(Of MonthlyExceptionTypeEnum)
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private PropertyIdField As Integer
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private ServiceCallerIdField As Integer
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private TicketNumberField As String
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property DeviceId() As Integer
        Get
            Return Me.DeviceIdField
        End Get
        Set
            ' Integer Equals compares by value: setting 7 over 7 returns without notifying, while
            ' setting 8 over 7 stores it and raises once.
            If (Me.DeviceIdField.Equals(value) <> true) Then
                Me.DeviceIdField = value
                Me.RaisePropertyChanged("DeviceId")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property DirectionIn() As System.Nullable(Of Boolean)
        Get
            Return Me.DirectionInField
        End Get
        Set
            ' The Nullable value is boxed for Equals, so Nothing over Nothing counts as unchanged.
            ' True over Nothing, or Nothing over False, counts as a change.
            If (Me.DirectionInField.Equals(value) <> true) Then
                Me.DirectionInField = value
                Me.RaisePropertyChanged("DirectionIn")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property ExceptionType() As System.Nullable(Of MonthlyExceptionTypeEnum)
        Get
            Return Me.ExceptionTypeField
        End Get
        Set
            If (Me.ExceptionTypeField.Equals(value) <> true) Then
                Me.ExceptionTypeField = value
                Me.RaisePropertyChanged("ExceptionType")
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
            ' Strings are compared by reference, not by text, so assigning an equal but separately
            ' built string still stores it and raises a notification.
            If (Object.ReferenceEquals(Me.TicketNumberField, value) <> true) Then
                Me.TicketNumberField = value
                Me.RaisePropertyChanged("TicketNumber")
            End If
        End Set
    End Property
End Class

End Namespace

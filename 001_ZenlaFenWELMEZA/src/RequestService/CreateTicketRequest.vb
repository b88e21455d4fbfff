' Gathers the inputs of the CreateTicketRequest contract and adds them to the inherited secured
' request: a numeric device id, an external device id string, optional guest type and rate ids, a
' property id and a service caller id. Values come in through the property setters, which notify
' through the inherited RaisePropertyChanged only on change. They go out through the DataMember
' getters when the object is serialized.
Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Runtime.Serialization

Namespace RequestService
''' <summary>
''' No data member sets an Order, so the serializer writes inherited members first and then these in
''' alphabetical order, which is also the order they appear in here.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
 System.Runtime.Serialization.DataContractAttribute(Name:="CreateTicketRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
 System.SerializableAttribute()>  _
Public Class CreateTicketRequest
    Inherits ZenlaFen.WELMEZA.RequestService.SecuredRequest
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private DeviceIdField As Integer
    
    ''' <summary>
    ''' This string is kept beside the integer DeviceId. The two are separate members, and nothing
    ''' here links one to the other.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private ExternalDeviceIdField As String
    
    ''' <summary>
    ''' Nullable, so the request can leave the guest type unspecified; Nothing is written as a nil
    ''' element rather than 0.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private GuestTypeIdField As System.Nullable(Of Integer)
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private PropertyIdField As Integer
    
    ''' <summary>
    ''' Nullable, unlike the Integer RateId in the rate-change request, so a ticket can be requested
    ''' with no rate at all.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private RateIdField As System.Nullable(Of Integer)
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private ServiceCallerIdField As Integer
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property DeviceId() As Integer
        Get
            Return Me.DeviceIdField
        End Get
        Set
            If (Me.DeviceIdField.Equals(value) <> true) Then
                Me.DeviceIdField = value
                Me.RaisePropertyChanged("DeviceId")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property ExternalDeviceId() As String
        Get
            Return Me.ExternalDeviceIdField
        End Get
        Set
            ' Nothing over Nothing is skipped; apart from that, only the very same string instance
            ' is treated as unchanged.
            If (Object.ReferenceEquals(Me.ExternalDeviceIdField, value) <> true) Then
                Me.ExternalDeviceIdField = value
                Me.RaisePropertyChanged("ExternalDeviceId")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property GuestTypeId() As System.Nullable(Of Integer)
        Get
            Return Me.GuestTypeIdField
        End Get
        Set
            ' Nullable Equals: Nothing over Nothing is equal, 3 over Nothing is a change, and 3
            ' over 3 is not.
            If (Me.GuestTypeIdField.Equals(value) <> true) Then
                Me.GuestTypeIdField = value
                Me.RaisePropertyChanged("GuestTypeId")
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
    Public Property RateId() As System.Nullable(Of Integer)
        Get
            Return Me.RateIdField
        End Get
        Set
            If (Me.RateIdField.Equals(value) <> true) Then
                Me.RateIdField = value
                Me.RaisePropertyChanged("RateId")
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

End Namespace

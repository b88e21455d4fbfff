' Carries a property id, a rate id, a service caller id and a ticket number under the
' ChangeRateRequest contract, on top of the inherited secured request. Each setter updates its
' field and calls the inherited RaisePropertyChanged only when the new value differs from the
' stored one.
Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Runtime.Serialization

Namespace RequestService
''' <summary>
''' DebuggerStepThrough makes step-into pass over these accessors instead of entering them.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
 System.Runtime.Serialization.DataContractAttribute(Name:="ChangeRateRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
 System.SerializableAttribute()>  _
Public Class ChangeRateRequest
    Inherits ZenlaFen.WELMEZA.RequestService.SecuredRequest
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private PropertyIdField As Integer
    
    ''' <summary>
    ''' This field is not nullable, so an unset rate id is serialized as 0, and this contract has no
    ''' way to send an absent rate here.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private RateIdField As Integer
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private ServiceCallerIdField As Integer
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private TicketNumberField As String
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property PropertyId() As Integer
        Get
            Return Me.PropertyIdField
        End Get
        Set
            ' A fresh object holds 0, so setting PropertyId to 0 raises nothing, while setting 12
            ' stores it and raises with the name PropertyId.
            If (Me.PropertyIdField.Equals(value) <> true) Then
                Me.PropertyIdField = value
                Me.RaisePropertyChanged("PropertyId")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property RateId() As Integer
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
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property TicketNumber() As String
        Get
            Return Me.TicketNumberField
        End Get
        Set
            ' Reference comparison: setting Nothing over Nothing is skipped, but a new string with
            ' the same characters as the stored one still triggers a notification.
            If (Object.ReferenceEquals(Me.TicketNumberField, value) <> true) Then
                Me.TicketNumberField = value
                Me.RaisePropertyChanged("TicketNumber")
            End If
        End Set
    End Property
End Class

End Namespace

' Carries a property id, a service caller id and a ticket number under the
' ResetMonthlyStatusRequest contract, on top of the inherited secured request. Each setter
' compares the new value with the stored field, assigns it when different, and then calls the
' inherited RaisePropertyChanged with the property name.
Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Runtime.Serialization

Namespace RequestService
''' <summary>
''' Serializable alongside DataContract lets formatter-based serialization work on the fields, while
''' the data contract serializer uses the DataMember properties.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
 System.Runtime.Serialization.DataContractAttribute(Name:="ResetMonthlyStatusRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
 System.SerializableAttribute()>  _
Public Class ResetMonthlyStatusRequest
    Inherits ZenlaFen.WELMEZA.RequestService.SecuredRequest
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private PropertyIdField As Integer
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private ServiceCallerIdField As Integer
    
    ''' <summary>
    ''' Starts as Nothing, which the serializer sends as nil unless a string is assigned.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private TicketNumberField As String
    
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
            ' ReferenceEquals does not throw on Nothing, and Nothing over Nothing is treated as
            ' unchanged.
            If (Object.ReferenceEquals(Me.TicketNumberField, value) <> true) Then
                Me.TicketNumberField = value
                Me.RaisePropertyChanged("TicketNumber")
            End If
        End Set
    End Property
End Class

End Namespace

' Assembles a query under the GetMonthlyParkerVisitRequest contract, extending the inherited
' secured request. It carries a 64-bit contract parker id, an optional record count, ticket and
' VIP number strings, a property id and a service caller id. Each setter is guarded so the
' inherited RaisePropertyChanged fires only on change. Serialization goes through the DataMember
' getters in alphabetical member order.
Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Runtime.Serialization

Namespace RequestService
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
 System.Runtime.Serialization.DataContractAttribute(Name:="GetMonthlyParkerVisitRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
 System.SerializableAttribute()>  _
Public Class GetMonthlyParkerVisitRequest
    Inherits ZenlaFen.WELMEZA.RequestService.SecuredRequest
    
    ''' <summary>
    ''' Unlike the nullable id in the single parker request, this is a plain Long, so an unset value
    ''' is sent as 0 instead of nil.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private ContractParkerIdField As Long
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private PropertyIdField As Integer
    
    ''' <summary>
    ''' Nothing leaves the count unstated on the wire. A set value such as 0 or 25 is sent as given,
    ''' and there is no range check here.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private RecordCountField As System.Nullable(Of Integer)
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private ServiceCallerIdField As Integer
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private TicketNumberField As String
    
    ''' <summary>
    ''' Starts as Nothing, so the receiver sees nil until a string is assigned.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private VIPNumberField As String
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property ContractParkerId() As Long
        Get
            Return Me.ContractParkerIdField
        End Get
        Set
            ' Long Equals compares by value: 9000000000 over 9000000000 is skipped, while
            ' 9000000000 over 0 stores and raises.
            If (Me.ContractParkerIdField.Equals(value) <> true) Then
                Me.ContractParkerIdField = value
                Me.RaisePropertyChanged("ContractParkerId")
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
    Public Property RecordCount() As System.Nullable(Of Integer)
        Get
            Return Me.RecordCountField
        End Get
        Set
            ' Setting 25 over Nothing raises, 25 over 25 does not, and Nothing over 25 raises
            ' again.
            If (Me.RecordCountField.Equals(value) <> true) Then
                Me.RecordCountField = value
                Me.RaisePropertyChanged("RecordCount")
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
            If (Object.ReferenceEquals(Me.TicketNumberField, value) <> true) Then
                Me.TicketNumberField = value
                Me.RaisePropertyChanged("TicketNumber")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property VIPNumber() As String
        Get
            Return Me.VIPNumberField
        End Get
        Set
            ' Uses the same reference check as TicketNumber, so equal text in a different string
            ' instance still counts as a change.
            If (Object.ReferenceEquals(Me.VIPNumberField, value) <> true) Then
                Me.VIPNumberField = value
                Me.RaisePropertyChanged("VIPNumber")
            End If
        End Set
    End Property
End Class

End Namespace

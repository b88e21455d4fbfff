' Frames a lookup under the GetMonthlyParkerRequest contract, using an optional 64-bit
' ContractParkerID, a ticket number string, and the usual property id and service caller id,
' extending the inherited secured request. The setters are the only write path: each compares,
' stores, and then calls the inherited RaisePropertyChanged with its own name.
Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Runtime.Serialization

Namespace RequestService
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
 System.Runtime.Serialization.DataContractAttribute(Name:="GetMonthlyParkerRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
 System.SerializableAttribute()>  _
Public Class GetMonthlyParkerRequest
    Inherits ZenlaFen.WELMEZA.RequestService.SecuredRequest
    
    ''' <summary>
    ''' Long rather than Integer, so ids above 2,147,483,647 fit. Nothing is serialized as nil, so
    ''' the request may leave this id out.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private ContractParkerIDField As System.Nullable(Of Long)
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private PropertyIdField As Integer
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private ServiceCallerIdField As Integer
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private TicketNumberField As String
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property ContractParkerID() As System.Nullable(Of Long)
        Get
            Return Me.ContractParkerIDField
        End Get
        Set
            ' Equal values are skipped, so setting 10 twice raises once, while moving from 10 to
            ' Nothing raises again.
            If (Me.ContractParkerIDField.Equals(value) <> true) Then
                Me.ContractParkerIDField = value
                Me.RaisePropertyChanged("ContractParkerID")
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
            ' Over a stored Nothing, assigning Nothing raises nothing, whereas assigning any
            ' string, even an empty one, raises.
            If (Object.ReferenceEquals(Me.TicketNumberField, value) <> true) Then
                Me.TicketNumberField = value
                Me.RaisePropertyChanged("TicketNumber")
            End If
        End Set
    End Property
End Class

End Namespace

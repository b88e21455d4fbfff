' Packs a query under the GetPaymentsRequest contract, adding a CreditCardLast4Digits string, a
' ticket number string, a property id and a service caller id to the inherited secured request.
' Each setter writes the private field and then calls the inherited RaisePropertyChanged, but only
' when the value is not already the stored one.
Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Runtime.Serialization

Namespace RequestService
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
 System.Runtime.Serialization.DataContractAttribute(Name:="GetPaymentsRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
 System.SerializableAttribute()>  _
Public Class GetPaymentsRequest
    Inherits ZenlaFen.WELMEZA.RequestService.SecuredRequest
    
    ''' <summary>
    ''' Held as a string, so leading zeros such as 0042 survive. No length or digit check is made
    ''' here, and Nothing is sent as nil.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private CreditCardLast4DigitsField As String
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private PropertyIdField As Integer
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private ServiceCallerIdField As Integer
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private TicketNumberField As String
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property CreditCardLast4Digits() As String
        Get
            Return Me.CreditCardLast4DigitsField
        End Get
        Set
            ' This is a reference check, not a text check. Assigning a "1234" built at runtime
            ' over a stored "1234" still raises, while assigning the same instance does not.
            If (Object.ReferenceEquals(Me.CreditCardLast4DigitsField, value) <> true) Then
                Me.CreditCardLast4DigitsField = value
                Me.RaisePropertyChanged("CreditCardLast4Digits")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property PropertyId() As Integer
        Get
            Return Me.PropertyIdField
        End Get
        Set
            ' Compared by value; if never set, the property id is 0 and is sent as 0.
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
            ' Both string members follow the same rule, so without holding the stored instance, a
            ' caller can rely only on Nothing over Nothing being a no-op.
            If (Object.ReferenceEquals(Me.TicketNumberField, value) <> true) Then
                Me.TicketNumberField = value
                Me.RaisePropertyChanged("TicketNumber")
            End If
        End Set
    End Property
End Class

End Namespace

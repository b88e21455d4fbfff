' Wraps one MonthlyParkerContract value together with a property id and a service caller id under
' the SaveMonthlyParkerRequest contract, extending the inherited secured request. Setters notify
' through the inherited RaisePropertyChanged only when the stored value differs, and serialization
' writes the nested contract through its getter.
Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Runtime.Serialization

Namespace RequestService
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
 System.Runtime.Serialization.DataContractAttribute(Name:="SaveMonthlyParkerRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
 System.SerializableAttribute()>  _
Public Class SaveMonthlyParkerRequest
    Inherits ZenlaFen.WELMEZA.RequestService.SecuredRequest
    
    ''' <summary>
    ''' Starts as Nothing and is sent as nil unless a value is assigned.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private MonthlyParkerField As MonthlyParkerContract
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private PropertyIdField As Integer
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private ServiceCallerIdField As Integer
    
    ''' <summary>
    ''' The nested value is serialized through this getter as a child element named MonthlyParker.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property MonthlyParker() As MonthlyParkerContract
        Get
            Return Me.MonthlyParkerField
        End Get
        Set
            If (Object.ReferenceEquals(Me.MonthlyParkerField, value) <> true) Then
                Me.MonthlyParkerField = value
                Me.RaisePropertyChanged("MonthlyParker")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property PropertyId() As Integer
        Get
            Return Me.PropertyIdField
        End Get
        Set
            ' A property id of 0 is both the default and a legal value, so setting 0 on a fresh
            ' object raises nothing.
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
End Class

End Namespace

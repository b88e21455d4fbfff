' Sends only a property id and a service caller id under the GetCompaniesRequest contract, beyond
' what the inherited secured request carries. Each setter notifies through the inherited
' RaisePropertyChanged only when the integer actually changes.
Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Runtime.Serialization

Namespace RequestService


''' <summary>
''' Both members are plain integers with default data member settings, so an object sent without
''' setting them still carries 0 for each.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
 System.Runtime.Serialization.DataContractAttribute(Name:="GetCompaniesRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
 System.SerializableAttribute()>  _
Public Class GetCompaniesRequest
    Inherits ZenlaFen.WELMEZA.RequestService.SecuredRequest
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private PropertyIdField As Integer
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private ServiceCallerIdField As Integer
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property PropertyId() As Integer
        Get
            Return Me.PropertyIdField
        End Get
        Set
            ' Because the comparison is by value, assigning the same id twice, for example 4 and
            ' then 4, raises one notification, not two.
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

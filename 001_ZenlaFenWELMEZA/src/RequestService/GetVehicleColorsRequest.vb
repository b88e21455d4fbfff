' Holds just a property id and a service caller id for the GetVehicleColorsRequest contract,
' layered on the inherited secured request. Each setter calls the inherited RaisePropertyChanged
' after storing a changed value.
Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Runtime.Serialization

Namespace RequestService
''' <summary>
''' The contract Name and Namespace fix the wire identity, so they must match what the service
''' expects.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
 System.Runtime.Serialization.DataContractAttribute(Name:="GetVehicleColorsRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
 System.SerializableAttribute()>  _
Public Class GetVehicleColorsRequest
    Inherits ZenlaFen.WELMEZA.RequestService.SecuredRequest
    
    ''' <summary>
    ''' Both fields start at 0 and keep that value on the wire unless set, since neither is nullable
    ''' nor dropped when it holds the default.
    ''' </summary>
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
            ' Assigning the current value returns early, so the inherited RaisePropertyChanged
            ' sees each change of the id only once.
            If (Me.ServiceCallerIdField.Equals(value) <> true) Then
                Me.ServiceCallerIdField = value
                Me.RaisePropertyChanged("ServiceCallerId")
            End If
        End Set
    End Property
End Class

End Namespace

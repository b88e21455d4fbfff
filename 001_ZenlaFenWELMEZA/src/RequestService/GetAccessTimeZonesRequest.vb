' Describes a query under the GetAccessTimeZonesRequest contract, with an optional access time
' zone id plus the property id and service caller id, extending the inherited secured request. The
' setters keep the private fields behind the serialized properties current and call the inherited
' RaisePropertyChanged only when a value actually changes.
Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Runtime.Serialization

Namespace RequestService
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
 System.Runtime.Serialization.DataContractAttribute(Name:="GetAccessTimeZonesRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
 System.SerializableAttribute()>  _
Public Class GetAccessTimeZonesRequest
    Inherits ZenlaFen.WELMEZA.RequestService.SecuredRequest
    
    ''' <summary>
    ''' Left as Nothing, this member is sent as nil, so the request carries no specific id. Any
    ''' value that is set, including 0, is sent as that number.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private AccessTimeZoneIDField As System.Nullable(Of Integer)
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private PropertyIdField As Integer
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private ServiceCallerIdField As Integer
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property AccessTimeZoneID() As System.Nullable(Of Integer)
        Get
            Return Me.AccessTimeZoneIDField
        End Get
        Set
            ' On a fresh object, setting Nothing matches the default and raises nothing. Setting 5
            ' and then Nothing raises twice.
            If (Me.AccessTimeZoneIDField.Equals(value) <> true) Then
                Me.AccessTimeZoneIDField = value
                Me.RaisePropertyChanged("AccessTimeZoneID")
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
            ' The field is assigned before RaisePropertyChanged runs, so code reacting to the
            ' notification reads the new value.
            If (Me.ServiceCallerIdField.Equals(value) <> true) Then
                Me.ServiceCallerIdField = value
                Me.RaisePropertyChanged("ServiceCallerId")
            End If
        End Set
    End Property
End Class

End Namespace

' Represents the GetVehicleModelsRequest contract: a MakeId integer plus the property id and
' service caller id, extending the inherited secured request. Values are set through properties
' whose setters notify through the inherited RaisePropertyChanged only on change, and the
' serializer reads them back through the getters.
Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Runtime.Serialization

Namespace RequestService
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
 System.Runtime.Serialization.DataContractAttribute(Name:="GetVehicleModelsRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
 System.SerializableAttribute()>  _
Public Class GetVehicleModelsRequest
    Inherits ZenlaFen.WELMEZA.RequestService.SecuredRequest
    
    ''' <summary>
    ''' Not nullable, so a request built without a MakeId still sends 0, and there is no separate
    ''' state for an absent value.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private MakeIdField As Integer
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private PropertyIdField As Integer
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private ServiceCallerIdField As Integer
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property MakeId() As Integer
        Get
            Return Me.MakeIdField
        End Get
        Set
            ' Changing MakeId from 0 to 14 stores it and raises with the name MakeId, while
            ' setting 14 over 14 leaves everything as it is.
            If (Me.MakeIdField.Equals(value) <> true) Then
                Me.MakeIdField = value
                Me.RaisePropertyChanged("MakeId")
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
            ' The literal passed here must stay identical to the property name, or listeners keyed
            ' on that name miss the change.
            If (Me.ServiceCallerIdField.Equals(value) <> true) Then
                Me.ServiceCallerIdField = value
                Me.RaisePropertyChanged("ServiceCallerId")
            End If
        End Set
    End Property
End Class

End Namespace

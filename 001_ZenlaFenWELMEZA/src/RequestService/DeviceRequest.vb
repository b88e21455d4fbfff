' Defines a serializable request contract that carries only a property identifier and a service
' caller identifier. Each sits behind a property whose setter stores the value and notifies
' through the inherited RaisePropertyChanged when it changes.
Imports CVPS_Objects

Namespace RequestService
''' <summary>
''' Base Class for Device related Web Service Request - includes Property and ServiceCaller
''' </summary>
<System.Serializable(),
 System.Diagnostics.DebuggerStepThrough(),
 System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"),
 System.Runtime.Serialization.DataContractAttribute(Name:="DeviceRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>
Public Class DeviceRequest
    Inherits SecuredRequest

    ''' <summary>
    ''' Defaults to 0 when it is not set, or when a serialized stream lacks the member, which
    ''' OptionalField permits.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private PropertyIdField As Integer

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private ServiceCallerIdField As Integer

#Region "Properties"
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property PropertyId() As Integer
        Get
            Return Me.PropertyIdField
        End Get
        Set
            ' Equals on Integer compares values, so setting the current number again skips both
            ' the store and the notification.
            If (Me.PropertyIdField.Equals(value) <> True) Then
                Me.PropertyIdField = value
                Me.RaisePropertyChanged("PropertyId")
            End If
        End Set
    End Property
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property ServiceCallerId() As Integer
        Get
            Return Me.ServiceCallerIdField
        End Get
        Set
            If (Me.ServiceCallerIdField.Equals(value) <> True) Then
                Me.ServiceCallerIdField = value
                Me.RaisePropertyChanged("ServiceCallerId")
            End If
        End Set
    End Property
#End Region
End Class
End Namespace

' Carries the caller's property identifier and the calling-service identifier as a serializable
' data contract named in its class attribute. Setters update the private field and call the
' inherited RaisePropertyChanged only when the new number differs from the old one.
Imports CVPS_Objects

Namespace RequestService
''' <summary>
''' Request arguments for retrieving valid Employee Types applicable to the Calling Service.
''' </summary>
<System.Serializable(),
 System.Diagnostics.DebuggerStepThrough(),
 System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"),
 System.Runtime.Serialization.DataContractAttribute(Name:="GetEmployeeTypesRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>
Public Class GetEmployeeTypesRequest
    Inherits SecuredRequest

    ''' <summary>
    ''' OptionalField allows a stream that omits this member to deserialize, and the field then
    ''' keeps 0.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private PropertyIdField As Integer

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private ServiceCallerIdField As Integer

#Region "Properties"
    ''' <summary>
    ''' Identifier for the Calling Service's Property.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property PropertyId() As Integer
        Get
            Return Me.PropertyIdField
        End Get
        Set
            If (Me.PropertyIdField.Equals(value) <> True) Then
                Me.PropertyIdField = value
                Me.RaisePropertyChanged("PropertyId")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Identifies the calling Service.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property ServiceCallerId() As Integer
        Get
            Return Me.ServiceCallerIdField
        End Get
        Set
            ' Notification fires only on a real change. On a fresh request, setting 7, then 7,
            ' then 8 raises ServiceCallerId twice.
            If (Me.ServiceCallerIdField.Equals(value) <> True) Then
                Me.ServiceCallerIdField = value
                Me.RaisePropertyChanged("ServiceCallerId")
            End If
        End Set
    End Property
#End Region
End Class
End Namespace

' Declares a serializable request contract with three Integer identifiers: property, service
' caller and tenant. Each sits behind a property whose setter stores the new value and calls the
' inherited RaisePropertyChanged only when it differs from the current one. The contract name and
' namespace in the class attribute decide how it is matched on the wire.
Namespace RequestService
<System.Serializable(),
 System.Diagnostics.DebuggerStepThrough(),
 System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"),
 System.Runtime.Serialization.DataContractAttribute(Name:="GetUsersByTenantRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>
Public Class GetUsersByTenantRequest
    Inherits SecuredRequest

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private PropertyIdField As Integer

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private ServiceCallerIdField As Integer

    ''' <summary>
    ''' Tenant is a plain Integer, so a request never given a tenant carries 0, not an empty value.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private TenantIdField As Integer

#Region "Properties"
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
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property TenantId() As Integer
        Get
            Return Me.TenantIdField
        End Get
        Set
            ' Comparison is by value through Equals, so setting the tenant to its current number
            ' does nothing and sends no notification.
            If (Me.TenantIdField.Equals(value) <> True) Then
                Me.TenantIdField = value
                Me.RaisePropertyChanged("TenantId")
            End If
        End Set
    End Property
#End Region
End Class
End Namespace

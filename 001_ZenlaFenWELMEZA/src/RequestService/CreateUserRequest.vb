' Wraps a user record to be created, together with the caller's property and service identifiers,
' as a serializable data contract. Each setter stores its value and calls the inherited
' RaisePropertyChanged only when the value differs from the current one.
Imports CVPS_Objects

Namespace RequestService
<System.Serializable(),
 System.Diagnostics.DebuggerStepThrough(),
 System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"),
 System.Runtime.Serialization.DataContractAttribute(Name:="CreateUserRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>
Public Class CreateUserRequest
    Inherits SecuredRequest

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private PropertyIdField As Integer

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private ServiceCallerIdField As Integer

    ''' <summary>
    ''' Starts as Nothing. OptionalField lets a stream without this member deserialize and leave it
    ''' Nothing, so code reading it should expect a missing user.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private UserField As ExternalUserContract

#Region "Properties"
    ''' <summary>
    ''' Property identifier for caller. 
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
    ''' Identifies the calling service 
    ''' </summary>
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
    ''' <summary>
    ''' Represents the structure of the user data being created.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property User() As ExternalUserContract
        Get
            Return Me.UserField
        End Get
        Set
            ' The comparison is by reference identity. Reassigning the same instance raises
            ' nothing even if its contents changed in the meantime, while a different instance
            ' with identical contents raises User.
            If (Object.ReferenceEquals(Me.UserField, value) <> True) Then
                Me.UserField = value
                Me.RaisePropertyChanged("User")
            End If
        End Set
    End Property
#End Region
End Class
End Namespace

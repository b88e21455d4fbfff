Imports CVPS_Objects

Namespace RequestService
''' <summary>
''' Serialized under the contract name and namespace given here rather than the Visual Basic class
''' path, so these strings must match what the service side expects.
''' </summary>
<System.Serializable(),
 System.Diagnostics.DebuggerStepThrough(),
 System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"),
 System.Runtime.Serialization.DataContractAttribute(Name:="GetUsersRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>
Public Class GetUsersRequest
    Inherits SecuredRequest

    ''' <summary>
    ''' Stays Nothing when not set or when the payload omits it.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private ExactUsernameCriteriaField As String

    ''' <summary>
    ''' When the payload omits this member the field keeps its default of 0, so a PropertyId of zero
    ''' cannot be told apart from one never sent.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private PropertyIdField As Integer

    ''' <summary>
    ''' As with PropertyId, an omitted ServiceCallerId reads back as 0.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private ServiceCallerIdField As Integer

#Region "Properties"
    ''' <summary>
    ''' Because the data member sits on the property, the serializer reads and writes through this
    ''' getter and setter rather than the field.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property ExactUsernameCriteria() As String
        Get
            Return Me.ExactUsernameCriteriaField
        End Get
        Set
            ' Compared by reference, so the same username text in a new string instance still
            ' raises the notification.
            If (Object.ReferenceEquals(Me.ExactUsernameCriteriaField, value) <> True) Then
                ' The field is stored before the notification, so a handler that reads the
                ' property sees the new value.
                Me.ExactUsernameCriteriaField = value
                Me.RaisePropertyChanged("ExactUsernameCriteria")
            End If
        End Set
    End Property
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property PropertyId() As Integer
        Get
            Return Me.PropertyIdField
        End Get
        Set
            ' Integer equality is by value, so assigning the current number again raises no
            ' notification.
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

' A serializable request contract carrying a contract parker identifier together with the caller's
' property and service identifiers. Setters store each value and call the inherited
' RaisePropertyChanged with the property name only when the value changes.
Imports CVPS_Objects

Namespace RequestService
<System.Serializable(),
 System.Diagnostics.DebuggerStepThrough(),
 System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"),
 System.Runtime.Serialization.DataContractAttribute(Name:="RemoveMonthlyParkerRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>
Public Class RemoveMonthlyParkerRequest
    Inherits SecuredRequest

    ''' <summary>
    ''' This is a Long, unlike the Integer identifiers beside it, so it can hold values above
    ''' Integer.MaxValue (2,147,483,647). It defaults to 0 when unset or when absent from the
    ''' stream.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private ContractParkerIDField As Long

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private PropertyIdField As Integer

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private ServiceCallerIdField As Integer

#Region "Properties"
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property ContractParkerID() As Long
        Get
            Return Me.ContractParkerIDField
        End Get
        Set
            ' Long.Equals compares numerically, so assigning the same ID again skips the
            ' notification.
            If (Me.ContractParkerIDField.Equals(value) <> True) Then
                Me.ContractParkerIDField = value
                Me.RaisePropertyChanged("ContractParkerID")
            End If
        End Set
    End Property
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
#End Region
End Class
End Namespace

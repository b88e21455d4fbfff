' Holds the inputs for the ticket cleanup call as a serializable data contract whose name and
' namespace, fixed in the class attribute, are how both ends match it. Each property wraps a
' private backing field. Its setter stores the value and calls the inherited RaisePropertyChanged
' only when the value actually differs, so listeners see one notification per real change. The
' Integer properties compare with Equals, but the two strings compare by reference, so an equal
' but separate string instance still counts as a change.
Imports CVPS_Objects

Namespace RequestService
''' <summary>
''' Request arguments for reverting a parked ticket back to delivered.
''' </summary>
<System.Serializable(),
 System.Diagnostics.DebuggerStepThrough(),
 System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"),
 System.Runtime.Serialization.DataContractAttribute(Name:="CleanupTicketRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>
Public Class CleanupTicketRequest
    Inherits SecuredRequest

    ''' <summary>
    ''' OptionalField lets an older serialized stream that lacks this member still deserialize,
    ''' leaving the field at its default of 0.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private ArrivalLocationIDField As Integer

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private EmployeeIDField As String

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private PropertyIdField As Integer

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private ServiceCallerIdField As Integer

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private TicketNumberField As String

#Region "Properties"
    ''' <summary>
    ''' Arrival Location - UDF4 Value
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property ArrivalLocationID() As Integer
        Get
            Return Me.ArrivalLocationIDField
        End Get
        Set
            ' Integer.Equals compares by value, so setting 5 over an existing 5 skips the
            ' notification. If the property is renamed, the string passed to RaisePropertyChanged
            ' must be renamed with it.
            If (Me.ArrivalLocationIDField.Equals(value) <> True) Then
                Me.ArrivalLocationIDField = value
                Me.RaisePropertyChanged("ArrivalLocationID")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Request Employee#
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property EmployeeID() As String
        Get
            Return Me.EmployeeIDField
        End Get
        Set
            ' ReferenceEquals checks identity only. Assigning Nothing over Nothing is skipped, but
            ' a new string with the same text as the current one is still stored and raises
            ' EmployeeID.
            If (Object.ReferenceEquals(Me.EmployeeIDField, value) <> True) Then
                Me.EmployeeIDField = value
                Me.RaisePropertyChanged("EmployeeID")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Property ID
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
    ''' Ticket #
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property TicketNumber() As String
        Get
            Return Me.TicketNumberField
        End Get
        Set
            If (Object.ReferenceEquals(Me.TicketNumberField, value) <> True) Then
                Me.TicketNumberField = value
                Me.RaisePropertyChanged("TicketNumber")
            End If
        End Set
    End Property
#End Region
End Class
End Namespace

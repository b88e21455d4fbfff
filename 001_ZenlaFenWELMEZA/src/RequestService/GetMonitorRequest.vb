' A serializable request contract that pairs the caller's property and service identifiers with
' two optional inputs that shape the result: a string array of fields and a report definition
' object. Each setter is guarded by a comparison and calls the inherited RaisePropertyChanged only
' when the value changes. The two Integers compare by value, while the array and the report
' definition compare by reference.
Imports CVPS_Objects

Namespace RequestService
''' <summary>
''' Request class used to return the various monitor categorizations for the current Property.
''' </summary>
<System.Serializable(),
 System.Diagnostics.DebuggerStepThrough(),
 System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"),
 System.Runtime.Serialization.DataContractAttribute(Name:="GetMonitorRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>
Public Class GetMonitorRequest
    Inherits SecuredRequest

    ''' <summary>
    ''' The array field starts as Nothing, which is not the same as an empty array. OptionalField
    ''' lets a stream without it deserialize with Nothing.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private FieldsetField() As String

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private PropertyIdField As Integer

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private ReportDefinitionField As ReportDefinitionContract

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private ServiceCallerIdField As Integer

#Region "Properties"
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property Fieldset() As String()
        Get
            Return Me.FieldsetField
        End Get
        Set
            ' ReferenceEquals compares array identity only. Changing an element inside the current
            ' array raises nothing, while assigning a new array with the same elements raises
            ' Fieldset.
            If (Object.ReferenceEquals(Me.FieldsetField, value) <> True) Then
                Me.FieldsetField = value
                Me.RaisePropertyChanged("Fieldset")
            End If
        End Set
    End Property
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
    ''' Allows specifics about the fieldset being returned for monitoring.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property ReportDefinition() As ReportDefinitionContract
        Get
            Return Me.ReportDefinitionField
        End Get
        Set
            ' This is also a reference check, so reassigning the same report definition instance
            ' after editing it does not notify.
            If (Object.ReferenceEquals(Me.ReportDefinitionField, value) <> True) Then
                Me.ReportDefinitionField = value
                Me.RaisePropertyChanged("ReportDefinition")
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
            If (Me.ServiceCallerIdField.Equals(value) <> True) Then
                Me.ServiceCallerIdField = value
                Me.RaisePropertyChanged("ServiceCallerId")
            End If
        End Set
    End Property
#End Region
End Class
End Namespace

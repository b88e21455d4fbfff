' A serializable request contract that names a rate by identifier for the caller's property and
' service, with an optional device identifier. Each property sits over a private field. The setter
' compares the incoming value with the stored one, and only when they differ does it store the
' value and call the inherited RaisePropertyChanged.
Imports CVPS_Objects

Namespace RequestService
<System.Serializable(),
 System.Diagnostics.DebuggerStepThrough(),
 System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"),
 System.Runtime.Serialization.DataContractAttribute(Name:="SetDefaultRateRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests")>
Public Class SetDefaultRateRequest
    Inherits SecuredRequest

    ''' <summary>
    ''' This DeviceId is Nullable, unlike the Integer DeviceId in the pickup and update requests, so
    ''' a caller can send Nothing instead of a device number. The default is Nothing.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private DeviceIdField As Nullable(Of Integer)

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private PropertyIdField As Integer

    ''' <summary>
    ''' RateId is a plain Integer, so it always carries a number, which is 0 if never set.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private RateIdField As Integer

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private ServiceCallerIdField As Integer

#Region "Properties"
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property DeviceId() As Nullable(Of Integer)
        Get
            Return Me.DeviceIdField
        End Get
        Set
            ' Nothing compared with Nothing is equal, so clearing a device ID that is already
            ' empty raises no notification.
            If (Me.DeviceIdField.Equals(value) <> True) Then
                Me.DeviceIdField = value
                Me.RaisePropertyChanged("DeviceId")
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
    Public Property RateId() As Integer
        Get
            Return Me.RateIdField
        End Get
        Set
            If (Me.RateIdField.Equals(value) <> True) Then
                Me.RateIdField = value
                Me.RaisePropertyChanged("RateId")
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

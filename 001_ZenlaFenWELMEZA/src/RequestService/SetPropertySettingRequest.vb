' Carries a setting name and value pair for the SetPropertySettingRequest contract, with a
' DeviceId string, a property id and a service caller id, extending the inherited secured request.
' Each of the three strings and both integers goes through a setter that assigns the value and
' then calls the inherited RaisePropertyChanged, but only when the new value is not the stored
' one.
Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Runtime.Serialization

Namespace RequestService
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
 System.Runtime.Serialization.DataContractAttribute(Name:="SetPropertySettingRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
 System.SerializableAttribute()>  _
Public Class SetPropertySettingRequest
    Inherits ZenlaFen.WELMEZA.RequestService.SecuredRequest
    
    ''' <summary>
    ''' Here DeviceId is a String, unlike the Integer DeviceId in other requests, so it is compared
    ''' by reference and may be Nothing.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private DeviceIdField As String
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private PropertyIdField As Integer
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private ServiceCallerIdField As Integer
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private SettingNameField As String
    
    ''' <summary>
    ''' A plain string: no conversion or validation of the text happens here, and Nothing is sent as
    ''' nil.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private SettingValueField As String
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property DeviceId() As String
        Get
            Return Me.DeviceIdField
        End Get
        Set
            ' Nothing over Nothing is skipped, but assigning a new string with the same text as
            ' the stored one still notifies.
            If (Object.ReferenceEquals(Me.DeviceIdField, value) <> true) Then
                Me.DeviceIdField = value
                Me.RaisePropertyChanged("DeviceId")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property PropertyId() As Integer
        Get
            Return Me.PropertyIdField
        End Get
        Set
            ' Value check on an Integer, so with the default of 0 the first assignment of a
            ' nonzero id is what notifies.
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
            If (Me.ServiceCallerIdField.Equals(value) <> true) Then
                Me.ServiceCallerIdField = value
                Me.RaisePropertyChanged("ServiceCallerId")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property SettingName() As String
        Get
            Return Me.SettingNameField
        End Get
        Set
            If (Object.ReferenceEquals(Me.SettingNameField, value) <> true) Then
                Me.SettingNameField = value
                Me.RaisePropertyChanged("SettingName")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property SettingValue() As String
        Get
            Return Me.SettingValueField
        End Get
        Set
            ' Changing SettingValue from Nothing to "30" raises, and assigning that same string
            ' instance again does not.
            If (Object.ReferenceEquals(Me.SettingValueField, value) <> true) Then
                Me.SettingValueField = value
                Me.RaisePropertyChanged("SettingValue")
            End If
        End Set
    End Property
End Class

End Namespace

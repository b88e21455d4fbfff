' Carries a guest type record as a data contract exchanged with a remote service: an id, a name, a
' self-parking flag and a system guest type enum value. Setters raise PropertyChanged only when
' the stored value actually changes. Members the contract does not declare are held in
' ExtensionData, so they are written back when the object is sent again.
Imports System.Runtime.Serialization

Namespace RequestService

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Runtime.Serialization.DataContractAttribute(Name:="GuestTypeContract", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Common"),  _
 System.SerializableAttribute()>  _
Partial Public Class GuestTypeContract
    Inherits Object
    Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Marked NonSerialized, so unknown members survive only a data contract round-trip, not a
    ''' binary one.
    ''' </summary>
    <System.NonSerializedAttribute()>  _
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private IdField As Integer
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private IsSelfParkingField As Boolean
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private NameField As String
    
    ''' <summary>
    ''' When a binary stream omits this field, it takes the enum value whose underlying number is
    ''' zero.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private SystemGuestTypeIdField As ZenlaFen.WELMEZA.RequestService.SystemGuestTypeEnum
    
    <Global.System.ComponentModel.BrowsableAttribute(false)>  _
    Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set
            Me.extensionDataField = value
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Id() As Integer
        Get
            Return Me.IdField
        End Get
        Set
            ' Value comparison: assigning the stored id again does nothing, and an Id never sent
            ' reads as 0.
            If (Me.IdField.Equals(value) <> true) Then
                Me.IdField = value
                Me.RaisePropertyChanged("Id")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property IsSelfParking() As Boolean
        Get
            Return Me.IsSelfParkingField
        End Get
        Set
            If (Me.IsSelfParkingField.Equals(value) <> true) Then
                Me.IsSelfParkingField = value
                Me.RaisePropertyChanged("IsSelfParking")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Name() As String
        Get
            Return Me.NameField
        End Get
        Set
            ' Compared by reference: a different String instance with the same text still replaces
            ' NameField and raises Name, while Nothing over Nothing raises nothing.
            If (Object.ReferenceEquals(Me.NameField, value) <> true) Then
                Me.NameField = value
                Me.RaisePropertyChanged("Name")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property SystemGuestTypeId() As ZenlaFen.WELMEZA.RequestService.SystemGuestTypeEnum
        Get
            Return Me.SystemGuestTypeIdField
        End Get
        Set
            ' Enum Equals compares the underlying values, so re-assigning the same member is
            ' ignored and no event is raised.
            If (Me.SystemGuestTypeIdField.Equals(value) <> true) Then
                Me.SystemGuestTypeIdField = value
                Me.RaisePropertyChanged("SystemGuestTypeId")
            End If
        End Set
    End Property
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' Raises PropertyChanged with this instance as sender; with no handler attached, the
    ''' RaiseEvent is a no-op, so setters call it unconditionally.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class
End Namespace

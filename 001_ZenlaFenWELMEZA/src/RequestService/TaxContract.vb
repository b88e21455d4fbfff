' Carries one tax line as a data contract exchanged with a remote service: an id, a description
' and a decimal amount. Each setter stores the value and raises PropertyChanged only when it
' differs from the current one. Members the contract does not declare are kept in ExtensionData
' for the return trip.
Imports System.Runtime.Serialization

Namespace RequestService

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Runtime.Serialization.DataContractAttribute(Name:="TaxContract", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Common"),  _
 System.SerializableAttribute()>  _
Partial Public Class TaxContract
    Inherits Object
    Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Marked NonSerialized, so unknown members are kept only when the object goes through the data
    ''' contract serializer.
    ''' </summary>
    <System.NonSerializedAttribute()>  _
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
    
    ''' <summary>
    ''' OptionalField lets a binary stream without this field still load, leaving the amount at
    ''' zero.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private AmountField As Decimal
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private DescriptionField As String
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private IdField As Integer
    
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
    Public Property Amount() As Decimal
        Get
            Return Me.AmountField
        End Get
        Set
            ' Decimal.Equals ignores scale: with 5.0 stored, assigning 5.00 counts as unchanged,
            ' so the field keeps 5.0 and no event fires.
            If (Me.AmountField.Equals(value) <> true) Then
                Me.AmountField = value
                Me.RaisePropertyChanged("Amount")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Description() As String
        Get
            Return Me.DescriptionField
        End Get
        Set
            ' Compared by reference, so equal text in a new String instance still raises
            ' Description.
            If (Object.ReferenceEquals(Me.DescriptionField, value) <> true) Then
                Me.DescriptionField = value
                Me.RaisePropertyChanged("Description")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Id() As Integer
        Get
            Return Me.IdField
        End Get
        Set
            If (Me.IdField.Equals(value) <> true) Then
                Me.IdField = value
                Me.RaisePropertyChanged("Id")
            End If
        End Set
    End Property
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' The name passed in must match the property name exactly, since listeners use it to decide
    ''' which value to re-read.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class
End Namespace

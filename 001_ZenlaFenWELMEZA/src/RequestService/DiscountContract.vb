' Carries one discount record between this client and a remote service as a data contract, and
' notifies bound UI or other listeners when a value changes. Each wire value lives in a private
' backing field exposed through a property marked as a data member. Each setter compares the
' incoming value with the stored one and, only when they differ, stores it and raises
' PropertyChanged through RaisePropertyChanged. Members the contract does not declare are held in
' ExtensionData, so a received object can be sent back without losing them.
Imports System.Runtime.Serialization

Namespace RequestService

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Runtime.Serialization.DataContractAttribute(Name:="DiscountContract", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Common"),  _
 System.SerializableAttribute()>  _
Partial Public Class DiscountContract
    Inherits Object
    Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Holds incoming members that have no property here; because it is marked NonSerialized, a
    ''' binary round-trip drops it and only the data contract serializer carries it.
    ''' </summary>
    <System.NonSerializedAttribute()>  _
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
    
    ''' <summary>
    ''' OptionalField lets an older binary-serialized stream that lacks this field still load,
    ''' leaving it at its default (zero here, Nothing or False for the others); every field below
    ''' carries the same attribute.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private AmountField As Decimal
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private ConfigAmountField As Decimal
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private ConfigComplimentaryHoursField As Decimal
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private ConfigFlatFeeField As Decimal
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private ConfigPercentageField As Decimal
    
    ''' <summary>
    ''' Plain Integer, so an id that was never sent reads as 0, with no way to tell that apart from
    ''' a real 0.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private ConfigRateIdField As Integer
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private ConfigValidHoursField As Integer
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private DescriptionField As String
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private DiscountNumberField As String
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private GroupDescriptionField As String
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private GroupIdField As Integer
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private IdField As Integer
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private IsActiveField As Boolean
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private IsOverrideField As Boolean
    
    ''' <summary>
    ''' Nullable so an absent issue can be told apart from an issue numbered 0; the other Integer
    ''' fields cannot make that distinction.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private IssueIdField As System.Nullable(Of Integer)
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private NotesField As String
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private ParcsValidationIdField As String
    
    <Global.System.ComponentModel.BrowsableAttribute(false)>  _
    Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set
            Me.extensionDataField = value
        End Set
    End Property
    
    ''' <summary>
    ''' DataMember has no Name or Order here, so the wire element is named after the property and
    ''' members are ordered alphabetically; renaming a property changes the message shape.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Amount() As Decimal
        Get
            Return Me.AmountField
        End Get
        Set
            ' Decimal.Equals compares numeric value and ignores scale: with 1.0 stored, assigning
            ' 1.00 counts as unchanged, so the field keeps 1.0 and no event fires.
            If (Me.AmountField.Equals(value) <> true) Then
                Me.AmountField = value
                ' The string must match the property name exactly, because bindings look the
                ' property up by this name when they re-read it.
                Me.RaisePropertyChanged("Amount")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property ConfigAmount() As Decimal
        Get
            Return Me.ConfigAmountField
        End Get
        Set
            If (Me.ConfigAmountField.Equals(value) <> true) Then
                Me.ConfigAmountField = value
                Me.RaisePropertyChanged("ConfigAmount")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property ConfigComplimentaryHours() As Decimal
        Get
            Return Me.ConfigComplimentaryHoursField
        End Get
        Set
            If (Me.ConfigComplimentaryHoursField.Equals(value) <> true) Then
                Me.ConfigComplimentaryHoursField = value
                Me.RaisePropertyChanged("ConfigComplimentaryHours")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property ConfigFlatFee() As Decimal
        Get
            Return Me.ConfigFlatFeeField
        End Get
        Set
            If (Me.ConfigFlatFeeField.Equals(value) <> true) Then
                Me.ConfigFlatFeeField = value
                Me.RaisePropertyChanged("ConfigFlatFee")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property ConfigPercentage() As Decimal
        Get
            Return Me.ConfigPercentageField
        End Get
        Set
            If (Me.ConfigPercentageField.Equals(value) <> true) Then
                Me.ConfigPercentageField = value
                Me.RaisePropertyChanged("ConfigPercentage")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property ConfigRateId() As Integer
        Get
            Return Me.ConfigRateIdField
        End Get
        Set
            ' Integer.Equals is a value comparison, so re-assigning the same id is a no-op with no
            ' notification.
            If (Me.ConfigRateIdField.Equals(value) <> true) Then
                Me.ConfigRateIdField = value
                Me.RaisePropertyChanged("ConfigRateId")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property ConfigValidHours() As Integer
        Get
            Return Me.ConfigValidHoursField
        End Get
        Set
            If (Me.ConfigValidHoursField.Equals(value) <> true) Then
                Me.ConfigValidHoursField = value
                Me.RaisePropertyChanged("ConfigValidHours")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Description() As String
        Get
            Return Me.DescriptionField
        End Get
        Set
            ' Strings are compared by reference, not by content: assigning a different String
            ' instance with the same text still replaces the field and raises Description, while
            ' assigning Nothing over Nothing raises nothing.
            If (Object.ReferenceEquals(Me.DescriptionField, value) <> true) Then
                Me.DescriptionField = value
                Me.RaisePropertyChanged("Description")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property DiscountNumber() As String
        Get
            Return Me.DiscountNumberField
        End Get
        Set
            ' Same reference comparison as Description, so a freshly built string equal to the
            ' stored text still counts as a change.
            If (Object.ReferenceEquals(Me.DiscountNumberField, value) <> true) Then
                Me.DiscountNumberField = value
                Me.RaisePropertyChanged("DiscountNumber")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property GroupDescription() As String
        Get
            Return Me.GroupDescriptionField
        End Get
        Set
            If (Object.ReferenceEquals(Me.GroupDescriptionField, value) <> true) Then
                Me.GroupDescriptionField = value
                Me.RaisePropertyChanged("GroupDescription")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property GroupId() As Integer
        Get
            Return Me.GroupIdField
        End Get
        Set
            If (Me.GroupIdField.Equals(value) <> true) Then
                Me.GroupIdField = value
                Me.RaisePropertyChanged("GroupId")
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
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property IsActive() As Boolean
        Get
            Return Me.IsActiveField
        End Get
        Set
            ' Boolean comparison, so only a real flip between True and False notifies listeners.
            If (Me.IsActiveField.Equals(value) <> true) Then
                Me.IsActiveField = value
                Me.RaisePropertyChanged("IsActive")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property IsOverride() As Boolean
        Get
            Return Me.IsOverrideField
        End Get
        Set
            If (Me.IsOverrideField.Equals(value) <> true) Then
                Me.IsOverrideField = value
                Me.RaisePropertyChanged("IsOverride")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property IssueId() As System.Nullable(Of Integer)
        Get
            Return Me.IssueIdField
        End Get
        Set
            ' Nullable Equals treats two empty values as equal and treats an empty value as
            ' different from 0, so going from Nothing to 0 raises IssueId, while Nothing to
            ' Nothing does not.
            If (Me.IssueIdField.Equals(value) <> true) Then
                Me.IssueIdField = value
                Me.RaisePropertyChanged("IssueId")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Notes() As String
        Get
            Return Me.NotesField
        End Get
        Set
            If (Object.ReferenceEquals(Me.NotesField, value) <> true) Then
                Me.NotesField = value
                Me.RaisePropertyChanged("Notes")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property ParcsValidationId() As String
        Get
            Return Me.ParcsValidationIdField
        End Get
        Set
            ' Reference comparison again: a listener may be told of a change even though the text
            ' is the same.
            If (Object.ReferenceEquals(Me.ParcsValidationIdField, value) <> true) Then
                Me.ParcsValidationIdField = value
                Me.RaisePropertyChanged("ParcsValidationId")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Handlers run synchronously on the thread that called the setter, before the setter returns.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' Protected so that a partial part or a derived class can raise notifications for values it
    ''' computes; RaiseEvent does nothing when no handler is attached, so setters can call it
    ''' without checking.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        ' The sender is this instance, and each change gets a new PropertyChangedEventArgs
        ' carrying only the property name.
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class
End Namespace

' Carries a username and password, plus optional module, property and tenant ids, as a request
' read and written by a data contract serializer. Each setter stores a value only when it differs
' from the current one and then raises PropertyChanged, comparing strings by reference and the
' nullable ids by value. Members of an incoming payload that this class does not recognise are
' kept in ExtensionData, so they are written back out on the next send.
Option Strict On
Option Explicit On


Namespace UserService
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="LoginRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Users"),  _
     System.SerializableAttribute()>  _
    Partial Public Class LoginRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized keeps this holder out of binary serialization. The data contract
        ''' serializer fills it with unrecognised members and writes them back when the request is
        ''' sent again.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' The three ids are Nullable, so each can be left unset; an unset id is serialized as nil,
        ''' not as 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ModuleIdField As System.Nullable(Of Integer)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PasswordField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As System.Nullable(Of Integer)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TenantIdField As System.Nullable(Of Integer)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UsernameField As String
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ModuleId() As System.Nullable(Of Integer)
            Get
                Return Me.ModuleIdField
            End Get
            Set
                ' Nullable Equals compares values. Nothing to Nothing is silent, Nothing to 3
                ' notifies, and 3 to 3 is silent.
                If (Me.ModuleIdField.Equals(value) <> true) Then
                    Me.ModuleIdField = value
                    Me.RaisePropertyChanged("ModuleId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Password() As String
            Get
                Return Me.PasswordField
            End Get
            Set
                ' This is a reference comparison, so entering the same text again as a new string
                ' instance still stores it and raises PropertyChanged with the name Password.
                If (Object.ReferenceEquals(Me.PasswordField, value) <> true) Then
                    Me.PasswordField = value
                    Me.RaisePropertyChanged("Password")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PropertyId() As System.Nullable(Of Integer)
            Get
                Return Me.PropertyIdField
            End Get
            Set
                If (Me.PropertyIdField.Equals(value) <> true) Then
                    Me.PropertyIdField = value
                    Me.RaisePropertyChanged("PropertyId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TenantId() As System.Nullable(Of Integer)
            Get
                Return Me.TenantIdField
            End Get
            Set
                If (Me.TenantIdField.Equals(value) <> true) Then
                    Me.TenantIdField = value
                    Me.RaisePropertyChanged("TenantId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Username() As String
            Get
                Return Me.UsernameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.UsernameField, value) <> true) Then
                    Me.UsernameField = value
                    Me.RaisePropertyChanged("Username")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Only handlers attached to this instance hear the event. The event arguments carry the
        ''' property name, not the old or the new value.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' With no handlers attached, RaiseEvent does nothing, so the setters behave the same
            ' whether or not anything is bound.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace

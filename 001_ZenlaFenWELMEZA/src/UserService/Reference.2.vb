' Defines the data shapes and the client used to call a remote user directory service through WCF.
' The DataContract classes hold the values that DataContractSerializer writes to the wire and
' reads back. The request classes defined here all derive from SecuredRequest, so each one carries
' an authentication token. KnownType entries on that base let the serializer accept the derived
' types wherever the base is declared. UserServiceClient builds a channel from configuration or
' from a given binding and address, then passes each request object through the channel and
' returns the matching response object.
Option Strict On
Option Explicit On

Imports System
Imports System.Runtime.Serialization

Namespace UserService
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="UserAccessSettingContract", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Users"),  _
     System.SerializableAttribute()>  _
    Partial Public Class UserAccessSettingContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds XML elements in an incoming message that this contract does not declare. When the
        ''' same object is serialized again, those elements are written back out, so data added by a
        ''' newer service survives a round trip. It is marked NonSerialized so that binary
        ''' serialization under SerializableAttribute skips it. DataContractSerializer handles it
        ''' through IExtensibleDataObject instead.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets binary deserialization accept a stream without this field and leave
        ''' the default in place. It does not make the member optional on the wire for
        ''' DataContractSerializer. The array may be Nothing or empty, and the setter treats those
        ''' as two different values.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AllowedPropertiesField() As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IsSubSetPropertiesField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ModuleIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RoleIdField As Integer
        
        ''' <summary>
        ''' Browsable(False) hides the raw extension data from property grids and designers. Unlike
        ''' the data members, this setter raises no PropertyChanged, because the value is round-trip
        ''' payload and not user-visible state.
        ''' </summary>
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
        ''' The getter returns the stored array itself and not a copy. Writing into its elements
        ''' changes this contract without raising PropertyChanged. Because the setter compares by
        ''' reference, assigning the same array instance again also raises nothing; only a different
        ''' array instance triggers the event.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property AllowedProperties() As Integer()
            Get
                Return Me.AllowedPropertiesField
            End Get
            Set
                If (Object.ReferenceEquals(Me.AllowedPropertiesField, value) <> true) Then
                    Me.AllowedPropertiesField = value
                    Me.RaisePropertyChanged("AllowedProperties")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Sent along with AllowedProperties. The shown code applies no meaning to it on this side;
        ''' it only stores and serializes the flag.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IsSubSetProperties() As Boolean
            Get
                Return Me.IsSubSetPropertiesField
            End Get
            Set
                ' Value-type members compare with Equals, so assigning the current value again is
                ' a no-op. For example, setting True twice raises PropertyChanged only the first
                ' time.
                If (Me.IsSubSetPropertiesField.Equals(value) <> true) Then
                    Me.IsSubSetPropertiesField = value
                    Me.RaisePropertyChanged("IsSubSetProperties")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ModuleId() As Integer
            Get
                Return Me.ModuleIdField
            End Get
            Set
                If (Me.ModuleIdField.Equals(value) <> true) Then
                    Me.ModuleIdField = value
                    Me.RaisePropertyChanged("ModuleId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property RoleId() As Integer
            Get
                Return Me.RoleIdField
            End Get
            Set
                If (Me.RoleIdField.Equals(value) <> true) Then
                    Me.RoleIdField = value
                    Me.RaisePropertyChanged("RoleId")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Declared separately on each root contract class. Derived request classes reach it only
        ''' through the protected RaisePropertyChanged method of their base.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' VB's RaiseEvent does nothing when no handler is attached, so setters can call this
        ''' freely on objects nobody observes. The property name passed in must match the property's
        ''' spelling exactly for data binding to refresh the right field.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ModuleRoleContract", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Users"),  _
     System.SerializableAttribute()>  _
    Partial Public Class ModuleRoleContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Same extension-data round-trip holder as in UserAccessSettingContract, excluded from
        ''' binary serialization in the same way.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ModuleIdField As Integer
        
        ''' <summary>
        ''' Pairs a role identifier with its module and a display name. The string is compared by
        ''' reference in the setter, so assigning an equal but distinct string instance still raises
        ''' PropertyChanged.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RoleIdField As Integer
        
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
        Public Property ModuleId() As Integer
            Get
                Return Me.ModuleIdField
            End Get
            Set
                If (Me.ModuleIdField.Equals(value) <> true) Then
                    Me.ModuleIdField = value
                    Me.RaisePropertyChanged("ModuleId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Name() As String
            Get
                Return Me.NameField
            End Get
            Set
                ' Object.ReferenceEquals treats two Nothing values as equal. Setting Nothing over
                ' Nothing is therefore silent, while replacing Nothing with an empty string raises
                ' the event.
                If (Object.ReferenceEquals(Me.NameField, value) <> true) Then
                    Me.NameField = value
                    Me.RaisePropertyChanged("Name")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property RoleId() As Integer
            Get
                Return Me.RoleIdField
            End Get
            Set
                If (Me.RoleIdField.Equals(value) <> true) Then
                    Me.RoleIdField = value
                    Me.RaisePropertyChanged("RoleId")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="FeatureContract", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Users"),  _
     System.SerializableAttribute()>  _
    Partial Public Class FeatureContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Extension-data holder for FeatureContract, kept out of binary serialization like the
        ''' others.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' A 64-bit identifier, unlike the Integer module and role identifiers in the other
        ''' contracts. Code copying between them must not narrow it without a range check.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FeatureIdField As Long
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NameField As String
        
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
        ''' Long.Equals compares values, so the event fires only when the numeric identifier
        ''' actually changes.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property FeatureId() As Long
            Get
                Return Me.FeatureIdField
            End Get
            Set
                If (Me.FeatureIdField.Equals(value) <> true) Then
                    Me.FeatureIdField = value
                    Me.RaisePropertyChanged("FeatureId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Name() As String
            Get
                Return Me.NameField
            End Get
            Set
                ' The reference comparison means a change notification can fire even when the text
                ' is unchanged but the string instance is new, for example after reading the same
                ' name again from a response.
                If (Object.ReferenceEquals(Me.NameField, value) <> true) Then
                    Me.NameField = value
                    Me.RaisePropertyChanged("Name")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SecuredRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts"),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(GetUserRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(GetUserAccessRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ValidateUserTokenRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(GetUsersRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(SaveUserRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(RemoveUserRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(GetAvailableRolesRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ResetPasswordRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ChangePasswordRequest)),  _
     System.SerializableAttribute()>  _
    Partial Public Class SecuredRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Base class for the request messages defined here. The KnownType list above tells
        ''' DataContractSerializer which derived types may appear where a SecuredRequest is
        ''' expected. A new derived request type must be added there, or serializing it through a
        ''' base-typed member fails.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' The one member shared by every derived request. Because it lives in the base contract's
        ''' namespace and not in the derived one, its element is written under that namespace inside
        ''' each derived message.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AuthenticationTokenField As String
        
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
        ''' Callers set this on each request object before sending. The shown code neither validates
        ''' nor fills it; an unset token is sent as Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property AuthenticationToken() As String
            Get
                Return Me.AuthenticationTokenField
            End Get
            Set
                If (Object.ReferenceEquals(Me.AuthenticationTokenField, value) <> true) Then
                    Me.AuthenticationTokenField = value
                    Me.RaisePropertyChanged("AuthenticationToken")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Derived request classes inherit this event and raise it through RaisePropertyChanged.
        ''' They do not declare their own event.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected, not Private, so that the setters in GetUserRequest, SaveUserRequest and the
        ''' other subclasses can raise change notifications on the inherited event.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetUserRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Users"),  _
     System.SerializableAttribute()>  _
    Partial Public Class GetUserRequest
        Inherits SecuredRequest
        
        ''' <summary>
        ''' Carries two lookup keys, email and username. The shown code does not require either one,
        ''' and both may be Nothing when the request is sent.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EmailField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UsernameField As String
        
        ''' <summary>
        ''' Setting this raises PropertyChanged through the base class's protected method. Handlers
        ''' attached to a GetUserRequest instance therefore see both base and derived property
        ''' names.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Email() As String
            Get
                Return Me.EmailField
            End Get
            Set
                If (Object.ReferenceEquals(Me.EmailField, value) <> true) Then
                    Me.EmailField = value
                    Me.RaisePropertyChanged("Email")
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
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetUserAccessRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Users"),  _
     System.SerializableAttribute()>  _
    Partial Public Class GetUserAccessRequest
        Inherits SecuredRequest
        
        ''' <summary>
        ''' Requests the access settings for a single user, named only by username plus the
        ''' inherited token.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UsernameField As String
        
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
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ValidateUserTokenRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Users"),  _
     System.SerializableAttribute()>  _
    Partial Public Class ValidateUserTokenRequest
        Inherits SecuredRequest
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetUsersRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Users"),  _
     System.SerializableAttribute()>  _
    Partial Public Class GetUsersRequest
        Inherits SecuredRequest
        
        ''' <summary>
        ''' Nullable, so the request can express no module filter as Nothing, which is different
        ''' from a module with id 0. Nullable(Of Integer).Equals treats two Nothing values as equal
        ''' and Nothing as unequal to 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ModuleIdField As System.Nullable(Of Integer)
        
        ''' <summary>
        ''' A plain Integer, so it is always sent. An unset value goes out as 0 and not as an absent
        ''' element.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TenantIdField As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ModuleId() As System.Nullable(Of Integer)
            Get
                Return Me.ModuleIdField
            End Get
            Set
                ' Switching from Nothing to 5 raises the event. Switching from 5 to 5 does not,
                ' and neither does Nothing to Nothing.
                If (Me.ModuleIdField.Equals(value) <> true) Then
                    Me.ModuleIdField = value
                    Me.RaisePropertyChanged("ModuleId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TenantId() As Integer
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
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SaveUserRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Users"),  _
     System.SerializableAttribute()>  _
    Partial Public Class SaveUserRequest
        Inherits SecuredRequest
        
        ''' <summary>
        ''' Holds a whole nested contract object. The setter compares it by reference, so editing
        ''' members of the same UserWithSettingsContract instance never raises UserInfo here.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UserInfoField As UserWithSettingsContract
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UserInfo() As UserWithSettingsContract
            Get
                Return Me.UserInfoField
            End Get
            Set
                ' Assigning the same UserWithSettingsContract instance again is silent. Only a new
                ' instance or Nothing in place of an instance notifies.
                If (Object.ReferenceEquals(Me.UserInfoField, value) <> true) Then
                    Me.UserInfoField = value
                    Me.RaisePropertyChanged("UserInfo")
                End If
            End Set
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="RemoveUserRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Users"),  _
     System.SerializableAttribute()>  _
    Partial Public Class RemoveUserRequest
        Inherits SecuredRequest
        
        ''' <summary>
        ''' Both identifiers are non-nullable Integers, so each is always serialized. Leaving one
        ''' unset sends 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ModuleIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UserIdToRemoveField As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ModuleId() As Integer
            Get
                Return Me.ModuleIdField
            End Get
            Set
                If (Me.ModuleIdField.Equals(value) <> true) Then
                    Me.ModuleIdField = value
                    Me.RaisePropertyChanged("ModuleId")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Identifies the user by numeric id, unlike GetUserRequest, which looks users up by email
        ''' or username.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UserIdToRemove() As Integer
            Get
                Return Me.UserIdToRemoveField
            End Get
            Set
                If (Me.UserIdToRemoveField.Equals(value) <> true) Then
                    Me.UserIdToRemoveField = value
                    Me.RaisePropertyChanged("UserIdToRemove")
                End If
            End Set
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetAvailableRolesRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Users"),  _
     System.SerializableAttribute()>  _
    Partial Public Class GetAvailableRolesRequest
        Inherits SecuredRequest
        
        ''' <summary>
        ''' Nullable for the same reason as in GetUsersRequest: Nothing means no module was given,
        ''' as distinct from module 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ModuleIdField As System.Nullable(Of Integer)
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ModuleId() As System.Nullable(Of Integer)
            Get
                Return Me.ModuleIdField
            End Get
            Set
                If (Me.ModuleIdField.Equals(value) <> true) Then
                    Me.ModuleIdField = value
                    Me.RaisePropertyChanged("ModuleId")
                End If
            End Set
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ResetPasswordRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Users"),  _
     System.SerializableAttribute()>  _
    Partial Public Class ResetPasswordRequest
        Inherits SecuredRequest
        
        ''' <summary>
        ''' The only payload besides the token is the target user's numeric id. An unset value is
        ''' sent as 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TargetUserIdField As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TargetUserId() As Integer
            Get
                Return Me.TargetUserIdField
            End Get
            Set
                If (Me.TargetUserIdField.Equals(value) <> true) Then
                    Me.TargetUserIdField = value
                    Me.RaisePropertyChanged("TargetUserId")
                End If
            End Set
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ChangePasswordRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Users"),  _
     System.SerializableAttribute()>  _
    Partial Public Class ChangePasswordRequest
        Inherits SecuredRequest
        
        ''' <summary>
        ''' Identifies the target user by email and by name as two separate strings. The shown code
        ''' does not require both.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TargetUserEmailField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TargetUserNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TargetUserNewPasswordField As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TargetUserEmail() As String
            Get
                Return Me.TargetUserEmailField
            End Get
            Set
                If (Object.ReferenceEquals(Me.TargetUserEmailField, value) <> true) Then
                    Me.TargetUserEmailField = value
                    Me.RaisePropertyChanged("TargetUserEmail")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TargetUserName() As String
            Get
                Return Me.TargetUserNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.TargetUserNameField, value) <> true) Then
                    Me.TargetUserNameField = value
                    Me.RaisePropertyChanged("TargetUserName")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The new password travels in this string member like any other data member. Each distinct
        ''' string instance assigned raises PropertyChanged, passing the member name to any handler.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TargetUserNewPassword() As String
            Get
                Return Me.TargetUserNewPasswordField
            End Get
            Set
                ' Reference comparison again: assigning a freshly built string with the same
                ' characters still replaces the field and notifies.
                If (Object.ReferenceEquals(Me.TargetUserNewPasswordField, value) <> true) Then
                    Me.TargetUserNewPasswordField = value
                    Me.RaisePropertyChanged("TargetUserNewPassword")
                End If
            End Set
        End Property
    End Class
End Namespace

Namespace UserService
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Partial Public Class UserServiceClient
        Inherits System.ServiceModel.ClientBase(Of ZenlaFen.WELMEZA.UserService.IUserService)
        Implements ZenlaFen.WELMEZA.UserService.IUserService
        
        ''' <summary>
        ''' ClientBase reads the endpoint for the IUserService contract from the application
        ''' configuration. If no matching endpoint can be resolved, construction throws.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Chooses a named endpoint element from configuration, for when several endpoints serve
        ''' the same contract.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Uses the binding and behaviors of the named configuration endpoint but sends to the
        ''' given address string instead of the configured one.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Same as the string overload, but takes an EndpointAddress, which can also carry identity
        ''' and headers.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the client entirely in code with no configuration lookup. The binding must match
        ''' what the service exposes at that address.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Each operation passes the request to the channel and blocks until the response arrives.
        ''' ClientBase opens the channel on first use. A service fault or communication error
        ''' surfaces as an exception. After such an error the client can be left in the Faulted
        ''' state, and further calls then fail until a new client is created.
        ''' </summary>
        Public Function Login(ByVal request As ZenlaFen.WELMEZA.UserService.LoginRequest) As ZenlaFen.WELMEZA.UserService.LoginResponse Implements ZenlaFen.WELMEZA.UserService.IUserService.Login
            Return MyBase.Channel.Login(request)
        End Function
        
        ''' <summary>
        ''' Forwards a ChangePasswordRequest. The client does not check its target fields or token;
        ''' whatever the object holds is serialized as is.
        ''' </summary>
        Public Function [ChangePassword](ByVal request As ZenlaFen.WELMEZA.UserService.ChangePasswordRequest) As ZenlaFen.WELMEZA.UserService.ChangePasswordResponse Implements ZenlaFen.WELMEZA.UserService.IUserService.ChangePassword
            Return MyBase.Channel.ChangePassword(request)
        End Function
        
        ''' <summary>
        ''' The response type is declared with the service contract. This method only passes the
        ''' request through and returns the channel's result unchanged.
        ''' </summary>
        Public Function [GetUser](ByVal request As ZenlaFen.WELMEZA.UserService.GetUserRequest) As ZenlaFen.WELMEZA.UserService.GetUserResponse Implements ZenlaFen.WELMEZA.UserService.IUserService.GetUser
            Return MyBase.Channel.GetUser(request)
        End Function
        
        ''' <summary>
        ''' Forwards the username-only access request and returns the channel's
        ''' GetUserAccessResponse unchanged.
        ''' </summary>
        Public Function [GetUserAccess](ByVal request As ZenlaFen.WELMEZA.UserService.GetUserAccessRequest) As ZenlaFen.WELMEZA.UserService.GetUserAccessResponse Implements ZenlaFen.WELMEZA.UserService.IUserService.GetUserAccess
            Return MyBase.Channel.GetUserAccess(request)
        End Function
        
        ''' <summary>
        ''' The request carries nothing but the inherited AuthenticationToken, so the token alone
        ''' decides the outcome on the service side.
        ''' </summary>
        Public Function ValidateUserToken(ByVal request As ZenlaFen.WELMEZA.UserService.ValidateUserTokenRequest) As ZenlaFen.WELMEZA.UserService.ValidateUserTokenResponse Implements ZenlaFen.WELMEZA.UserService.IUserService.ValidateUserToken
            Return MyBase.Channel.ValidateUserToken(request)
        End Function
        
        ''' <summary>
        ''' A GetUsersRequest with ModuleId set to Nothing is sent without a module value, and
        ''' TenantId is always sent, even when it is 0.
        ''' </summary>
        Public Function [GetUsers](ByVal request As ZenlaFen.WELMEZA.UserService.GetUsersRequest) As ZenlaFen.WELMEZA.UserService.GetUsersResponse Implements ZenlaFen.WELMEZA.UserService.IUserService.GetUsers
            Return MyBase.Channel.GetUsers(request)
        End Function
        
        ''' <summary>
        ''' The nested UserWithSettingsContract is serialized together with the request. Its
        ''' ExtensionData, if any, is written back out.
        ''' </summary>
        Public Function [SaveUser](ByVal request As ZenlaFen.WELMEZA.UserService.SaveUserRequest) As ZenlaFen.WELMEZA.UserService.SaveUserResponse Implements ZenlaFen.WELMEZA.UserService.IUserService.SaveUser
            Return MyBase.Channel.SaveUser(request)
        End Function
        
        ''' <summary>
        ''' Sends both ModuleId and UserIdToRemove. Unset values go out as 0, so callers should set
        ''' both explicitly.
        ''' </summary>
        Public Function [RemoveUser](ByVal request As ZenlaFen.WELMEZA.UserService.RemoveUserRequest) As ZenlaFen.WELMEZA.UserService.RemoveUserResponse Implements ZenlaFen.WELMEZA.UserService.IUserService.RemoveUser
            Return MyBase.Channel.RemoveUser(request)
        End Function
        
        ''' <summary>
        ''' ModuleId on the request may be Nothing. The client passes either case through unchanged.
        ''' </summary>
        Public Function GetAvailableRoles(ByVal request As ZenlaFen.WELMEZA.UserService.GetAvailableRolesRequest) As ZenlaFen.WELMEZA.UserService.GetAvailableRolesResponse Implements ZenlaFen.WELMEZA.UserService.IUserService.GetAvailableRoles
            Return MyBase.Channel.GetAvailableRoles(request)
        End Function
        
        ''' <summary>
        ''' Last operation of the client, forwarding the reset request by target user id in the same
        ''' synchronous way as the others.
        ''' </summary>
        Public Function ResetPassword(ByVal request As ZenlaFen.WELMEZA.UserService.ResetPasswordRequest) As ZenlaFen.WELMEZA.UserService.ResetPasswordResponse Implements ZenlaFen.WELMEZA.UserService.IUserService.ResetPassword
            Return MyBase.Channel.ResetPassword(request)
        End Function
    End Class
End Namespace

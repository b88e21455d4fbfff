' Defines the data shapes exchanged with a remote user-directory service. A shared response base
' carries a success flag, a numeric code and two error texts. Per-operation response types inherit
' it and add payloads, and the user, role and access records those payloads hold are defined here
' too. Every type works with the data contract serializer through its DataContract and DataMember
' attributes, and with formatter-based serialization through Serializable. Unknown incoming
' members are kept in ExtensionData so they survive a round trip. Each data-member setter stores
' its value and raises PropertyChanged only when the value differs, comparing reference types by
' identity and value types by Equals.
Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Runtime.Serialization


Namespace UserService
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="BaseResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contrac"& _ 
        "ts"),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.UserService.ChangePasswordResponse)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.UserService.GetUserResponse)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.UserService.GetUserAccessResponse)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.UserService.ValidateUserTokenResponse)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.UserService.GetUsersResponse)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.UserService.SaveUserResponse)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.UserService.RemoveUserResponse)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.UserService.GetAvailableRolesResponse)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.UserService.ResetPasswordResponse)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.UserService.LoginResponse))>  _
    Partial Public Class BaseResponse
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds members that arrived in a message but have no matching DataMember in this class,
        ''' so sending the same object back out carries them along. NonSerialized keeps this field
        ''' out of formatter-based serialization, where only the declared fields travel.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField on this and the other backing fields lets formatter-based deserialization
        ''' accept a stream that lacks the field. The field is then left at its default (Nothing for
        ''' strings) instead of the read failing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private BriefErrorMessageField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ErrorMessageField As String
        
        ''' <summary>
        ''' Defaults to False, so a message that omits this member deserializes as an unsuccessful
        ''' response whatever payload it carries.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IsSuccessField As Boolean
        
        ''' <summary>
        ''' Defaults to 0 when the member is absent, so an omitted code cannot be told apart from an
        ''' explicit 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MessageCodeField As Long
        
        ''' <summary>
        ''' Browsable(False) hides this from property grids and designers. The setter stores
        ''' whatever it is given and raises no PropertyChanged, unlike the data-member properties
        ''' below.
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
        ''' DataMember sits on the property, not the field, so the data contract serializer reads
        ''' and writes through these accessors. Deserialization therefore runs the setter, and it
        ''' can raise PropertyChanged before any handler is attached.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property BriefErrorMessage() As String
            Get
                Return Me.BriefErrorMessageField
            End Get
            Set
                ' Compares reference identity, not text. A different String instance holding equal
                ' text, such as one built at runtime, still raises the event. Assigning the same
                ' instance, or Nothing over Nothing, does not.
                If Object.ReferenceEquals(Me.BriefErrorMessageField, value) <> true Then
                    Me.BriefErrorMessageField = value
                    Me.RaisePropertyChanged("BriefErrorMessage")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ErrorMessage() As String
            Get
                Return Me.ErrorMessageField
            End Get
            Set
                ' Same identity rule as BriefErrorMessage: two separately built copies of the same
                ' message both count as changes.
                If Object.ReferenceEquals(Me.ErrorMessageField, value) <> true Then
                    Me.ErrorMessageField = value
                    Me.RaisePropertyChanged("ErrorMessage")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IsSuccess() As Boolean
            Get
                Return Me.IsSuccessField
            End Get
            Set
                ' Booleans compare by value. Setting True twice on a fresh instance raises the
                ' event once, and setting False first raises nothing, because False is already the
                ' default.
                If (Me.IsSuccessField.Equals(value) <> true) Then
                    Me.IsSuccessField = value
                    Me.RaisePropertyChanged("IsSuccess")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property MessageCode() As Long
            Get
                Return Me.MessageCodeField
            End Get
            Set
                ' Long values compare by value. Setting 0 on a fresh instance raises nothing,
                ' while setting 42 and then 42 again raises exactly once.
                If (Me.MessageCodeField.Equals(value) <> true) Then
                    Me.MessageCodeField = value
                    Me.RaisePropertyChanged("MessageCode")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Raised by the data-member setters of this class and of every response type that inherits
        ''' from it. Handlers run synchronously inside the setter call.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected so derived response classes notify through this single inherited event instead
        ''' of declaring their own. The propertyName string must match the property name exactly,
        ''' because binding consumers match on it. RaiseEvent with no subscribers does nothing.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' The sender is Me, so a handler attached to a derived response receives the derived
            ' instance, not a BaseResponse.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ChangePasswordResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.S"& _ 
        "ervices.Contracts.Users")>  _
    Partial Public Class ChangePasswordResponse
        Inherits ZenlaFen.WELMEZA.UserService.BaseResponse
        
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetUserResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services"& _ 
        ".Contracts.Users")>  _
    Partial Public Class GetUserResponse
        Inherits ZenlaFen.WELMEZA.UserService.BaseResponse
        
        ''' <summary>
        ''' Declared as UserWithSettingsContract, the subclass of UserContract that also carries
        ''' access settings. It is Nothing when the message omits the member.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UserField As UserWithSettingsContract
        
        ''' <summary>
        ''' Access entries returned alongside the user. Nothing, for an omitted member, is distinct
        ''' from an empty array.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UserAccessField() As UserAccessContract
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property User() As UserWithSettingsContract
            Get
                Return Me.UserField
            End Get
            Set
                ' Identity comparison, then the RaisePropertyChanged inherited from BaseResponse.
                ' Assigning a new object with identical contents still raises the event.
                If Object.ReferenceEquals(Me.UserField, value) <> true Then
                    Me.UserField = value
                    Me.RaisePropertyChanged("User")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UserAccess() As UserAccessContract()
            Get
                Return Me.UserAccessField
            End Get
            Set
                ' Arrays compare by reference. Replacing an element in place, as in UserAccess(0)
                ' = x, raises nothing, so assign a new array when a change must be observed.
                If Object.ReferenceEquals(Me.UserAccessField, value) <> true Then
                    Me.UserAccessField = value
                    Me.RaisePropertyChanged("UserAccess")
                End If
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetUserAccessResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.S"& _ 
        "ervices.Contracts.Users")>  _
    Partial Public Class GetUserAccessResponse
        Inherits ZenlaFen.WELMEZA.UserService.BaseResponse
        
        ''' <summary>
        ''' Carries only the access list, using the same element type that GetUserResponse returns
        ''' next to its user record.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UserAccessField() As UserAccessContract
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UserAccess() As UserAccessContract()
            Get
                Return Me.UserAccessField
            End Get
            Set
                ' Reference comparison on the array. Sorting or editing the existing array in
                ' place notifies no one.
                If Object.ReferenceEquals(Me.UserAccessField, value) <> true Then
                    Me.UserAccessField = value
                    Me.RaisePropertyChanged("UserAccess")
                End If
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ValidateUserTokenResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory."& _ 
        "Web.Services.Contracts.Users")>  _
    Partial Public Class ValidateUserTokenResponse
        Inherits ZenlaFen.WELMEZA.UserService.BaseResponse
        
        ''' <summary>
        ''' Declared as UserContract, but UserContract lists UserWithSettingsContract as a known
        ''' type. The serializer may therefore materialize that subclass here, and a TryCast tells
        ''' which one arrived.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UserField As UserContract
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property User() As UserContract
            Get
                Return Me.UserField
            End Get
            Set
                ' The notification goes through the inherited BaseResponse event, so the same
                ' handler sees changes to User and to IsSuccess.
                If Object.ReferenceEquals(Me.UserField, value) <> true Then
                    Me.UserField = value
                    Me.RaisePropertyChanged("User")
                End If
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetUsersResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Servi"& _ 
        "ces.Contracts.Users")>  _
    Partial Public Class GetUsersResponse
        Inherits ZenlaFen.WELMEZA.UserService.BaseResponse
        
        ''' <summary>
        ''' A list of user records, each with its own access settings. Nothing, for an omitted
        ''' member, differs from an empty array of zero users.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UsersField() As UserWithSettingsContract
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Users() As UserWithSettingsContract()
            Get
                Return Me.UsersField
            End Get
            Set
                ' A new array instance raises the event even when its elements equal the old ones,
                ' because only identity is checked.
                If Object.ReferenceEquals(Me.UsersField, value) <> true Then
                    Me.UsersField = value
                    Me.RaisePropertyChanged("Users")
                End If
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SaveUserResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Servi"& _ 
        "ces.Contracts.Users")>  _
    Partial Public Class SaveUserResponse
        Inherits ZenlaFen.WELMEZA.UserService.BaseResponse
        
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="RemoveUserResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Servi"& _ 
        "ces.Contracts.Users")>  _
    Partial Public Class RemoveUserResponse
        Inherits ZenlaFen.WELMEZA.UserService.BaseResponse
        
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetAvailableRolesResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory."& _ 
        "Web.Services.Contracts.Users")>  _
    Partial Public Class GetAvailableRolesResponse
        Inherits ZenlaFen.WELMEZA.UserService.BaseResponse
        
        ''' <summary>
        ''' An array of ModuleRoleContract entries, left Nothing when the member is absent from the
        ''' message.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ModuleRolesField() As ModuleRoleContract
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ModuleRoles() As ModuleRoleContract()
            Get
                Return Me.ModuleRolesField
            End Get
            Set
                ' Reference check on the array, so in-place element edits raise no notification.
                If Object.ReferenceEquals(Me.ModuleRolesField, value) <> true Then
                    Me.ModuleRolesField = value
                    Me.RaisePropertyChanged("ModuleRoles")
                End If
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ResetPasswordResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.S"& _ 
        "ervices.Contracts.Users")>  _
    Partial Public Class ResetPasswordResponse
        Inherits ZenlaFen.WELMEZA.UserService.BaseResponse
        
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="LoginResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Servic"& _ 
        "es.Contracts.Users")>  _
    Partial Public Class LoginResponse
        Inherits ZenlaFen.WELMEZA.UserService.BaseResponse
        
        ''' <summary>
        ''' The token text exactly as received, Nothing when the member is absent. Nothing here
        ''' parses or checks it.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AuthenticationTokenField As String
        
        ''' <summary>
        ''' A RoleContract, which does not inherit BaseResponse and raises its own PropertyChanged,
        ''' separate from this response's event.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UserRoleField As RoleContract
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property AuthenticationToken() As String
            Get
                Return Me.AuthenticationTokenField
            End Get
            Set
                ' Identity comparison, so a token string rebuilt with identical text still counts
                ' as a change.
                If Object.ReferenceEquals(Me.AuthenticationTokenField, value) <> true Then
                    Me.AuthenticationTokenField = value
                    Me.RaisePropertyChanged("AuthenticationToken")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UserRole() As RoleContract
            Get
                Return Me.UserRoleField
            End Get
            Set
                ' Replacing the role object raises UserRole on this response. Edits made inside
                ' the existing RoleContract raise only that object's own event.
                If Object.ReferenceEquals(Me.UserRoleField, value) <> true Then
                    Me.UserRoleField = value
                    Me.RaisePropertyChanged("UserRole")
                End If
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="RoleContract", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Service"& _ 
        "s.Contracts.Users")>  _
    Partial Public Class RoleContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' RoleContract stands alone rather than inheriting BaseResponse, so it keeps its own
        ''' ExtensionData, event and RaisePropertyChanged. Unknown incoming role members survive a
        ''' round trip through this field.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' An array of FeatureContract entries belonging to this role. It is Nothing when the
        ''' member is absent.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FeaturesField() As FeatureContract
        
        ''' <summary>
        ''' A plain Integer, so a missing member and an explicit 0 both read as 0. Compare
        ''' UserContract.UserId, which is nullable.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ModuleIdField As Integer
        
        ''' <summary>
        ''' Display text as received. It is compared by reference in the setter, like the other
        ''' strings.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NameField As String
        
        ''' <summary>
        ''' Also 0 when absent, the same rule as ModuleId.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RoleIdField As Integer
        
        ''' <summary>
        ''' Hidden from designers, and it raises no change event, matching the BaseResponse version.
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
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Features() As FeatureContract()
            Get
                Return Me.FeaturesField
            End Get
            Set
                ' Reference comparison on the Features array. Assign a new array to have bound
                ' lists refresh.
                If Object.ReferenceEquals(Me.FeaturesField, value) <> true Then
                    Me.FeaturesField = value
                    Me.RaisePropertyChanged("Features")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ModuleId() As Integer
            Get
                Return Me.ModuleIdField
            End Get
            Set
                ' Integer comparison by value. Setting 5 over 5 raises nothing, and setting 0 on a
                ' fresh instance raises nothing either.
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
                ' Identity comparison on the role name string.
                If Object.ReferenceEquals(Me.NameField, value) <> true Then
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
                ' Same value rule as ModuleId.
                If (Me.RoleIdField.Equals(value) <> true) Then
                    Me.RoleIdField = value
                    Me.RaisePropertyChanged("RoleId")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' This event belongs to RoleContract alone. Subscribing to a LoginResponse does not
        ''' deliver changes made inside its UserRole object.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' RoleContract's own notifier. It has no relation to BaseResponse.RaisePropertyChanged
        ''' despite the identical signature.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="UserWithSettingsContract", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Director"& _ 
        "y.Web.Services.Contracts.Users")>  _
    Partial Public Class UserWithSettingsContract
        Inherits ZenlaFen.WELMEZA.UserService.UserContract
        
        ''' <summary>
        ''' Adds an access-settings array to the inherited UserContract members. The fields,
        ''' ExtensionData and PropertyChanged event all come from UserContract, so one handler
        ''' observes both sets of properties.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UserAccessSettingsField() As UserAccessSettingContract
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UserAccessSettings() As UserAccessSettingContract()
            Get
                Return Me.UserAccessSettingsField
            End Get
            Set
                ' Calls UserContract.RaisePropertyChanged, which is protected there for this
                ' purpose. Arrays compare by identity, as elsewhere.
                If Object.ReferenceEquals(Me.UserAccessSettingsField, value) <> true Then
                    Me.UserAccessSettingsField = value
                    Me.RaisePropertyChanged("UserAccessSettings")
                End If
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="UserAccessContract", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.S"& _ 
        "ervices.Contracts.Users")>  _
    Partial Public Class UserAccessContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' A standalone record with its own unknown-member store and its own event, used in the
        ''' UserAccess arrays of both GetUserResponse and GetUserAccessResponse.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' 0 when absent, with no way to tell that from an explicit 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ApplicationIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ApplicationNameField As String
        
        ''' <summary>
        ''' This Boolean and the other two below default to False when their members are missing
        ''' from the message.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private HasHumanUserInterfaceField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IsSingleInstancePerPropertyField As Boolean
        
        ''' <summary>
        ''' Defaults to 0 when absent, just as ApplicationId does.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ModuleIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ModuleNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RequiresAuthenticationField As Boolean
        
        ''' <summary>
        ''' Stored exactly as received. Nothing here validates it or turns it into a Uri.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UrlField As String
        
        ''' <summary>
        ''' Hidden from designers, and it raises no change event.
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
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ApplicationId() As Integer
            Get
                Return Me.ApplicationIdField
            End Get
            Set
                ' Integer comparison by value before notifying.
                If (Me.ApplicationIdField.Equals(value) <> true) Then
                    Me.ApplicationIdField = value
                    Me.RaisePropertyChanged("ApplicationId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ApplicationName() As String
            Get
                Return Me.ApplicationNameField
            End Get
            Set
                ' Identity comparison on the string, so equal text in a different instance still
                ' notifies.
                If Object.ReferenceEquals(Me.ApplicationNameField, value) <> true Then
                    Me.ApplicationNameField = value
                    Me.RaisePropertyChanged("ApplicationName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property HasHumanUserInterface() As Boolean
            Get
                Return Me.HasHumanUserInterfaceField
            End Get
            Set
                ' Boolean comparison by value, so only a real flip raises the event.
                If (Me.HasHumanUserInterfaceField.Equals(value) <> true) Then
                    Me.HasHumanUserInterfaceField = value
                    Me.RaisePropertyChanged("HasHumanUserInterface")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IsSingleInstancePerProperty() As Boolean
            Get
                Return Me.IsSingleInstancePerPropertyField
            End Get
            Set
                ' Same value rule as the other Booleans in this class.
                If (Me.IsSingleInstancePerPropertyField.Equals(value) <> true) Then
                    Me.IsSingleInstancePerPropertyField = value
                    Me.RaisePropertyChanged("IsSingleInstancePerProperty")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ModuleId() As Integer
            Get
                Return Me.ModuleIdField
            End Get
            Set
                ' Integer comparison by value.
                If (Me.ModuleIdField.Equals(value) <> true) Then
                    Me.ModuleIdField = value
                    Me.RaisePropertyChanged("ModuleId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ModuleName() As String
            Get
                Return Me.ModuleNameField
            End Get
            Set
                ' Identity comparison on the module name string.
                If Object.ReferenceEquals(Me.ModuleNameField, value) <> true Then
                    Me.ModuleNameField = value
                    Me.RaisePropertyChanged("ModuleName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property RequiresAuthentication() As Boolean
            Get
                Return Me.RequiresAuthenticationField
            End Get
            Set
                ' Value comparison, so setting False on a fresh instance raises nothing.
                If (Me.RequiresAuthenticationField.Equals(value) <> true) Then
                    Me.RequiresAuthenticationField = value
                    Me.RaisePropertyChanged("RequiresAuthentication")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Url() As String
            Get
                Return Me.UrlField
            End Get
            Set
                ' Identity comparison on the URL string.
                If Object.ReferenceEquals(Me.UrlField, value) <> true Then
                    Me.UrlField = value
                    Me.RaisePropertyChanged("Url")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Raised by the data-member setters of this class. It is separate from the events on the
        ''' responses that hold these records.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' The notifier used by every data-member setter of UserAccessContract.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="UserContract", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Service"& _ 
        "s.Contracts.Users"),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ZenlaFen.WELMEZA.UserService.UserWithSettingsContract))>  _
    Partial Public Class UserContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' UserContract declares UserWithSettingsContract as a known type. Any member typed
        ''' UserContract may therefore carry that subclass on the wire, and the serializer will
        ''' recognize it.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EmailAddressField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FirstNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LastNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MobileNumberField As String
        
        ''' <summary>
        ''' 0 when the member is absent.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TenantIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TenantNameField As String
        
        ''' <summary>
        ''' Nullable, so a missing or nil member leaves it Nothing, which stays distinct from 0,
        ''' unlike TenantId.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UserIdField As System.Nullable(Of Integer)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UsernameField As String
        
        ''' <summary>
        ''' Hidden from designers, and its setter raises no notification.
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
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EmailAddress() As String
            Get
                Return Me.EmailAddressField
            End Get
            Set
                ' Identity comparison on the e-mail string, with no format check.
                If Object.ReferenceEquals(Me.EmailAddressField, value) <> true Then
                    Me.EmailAddressField = value
                    Me.RaisePropertyChanged("EmailAddress")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property FirstName() As String
            Get
                Return Me.FirstNameField
            End Get
            Set
                If Object.ReferenceEquals(Me.FirstNameField, value) <> true Then
                    Me.FirstNameField = value
                    Me.RaisePropertyChanged("FirstName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property LastName() As String
            Get
                Return Me.LastNameField
            End Get
            Set
                If Object.ReferenceEquals(Me.LastNameField, value) <> true Then
                    Me.LastNameField = value
                    Me.RaisePropertyChanged("LastName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property MobileNumber() As String
            Get
                Return Me.MobileNumberField
            End Get
            Set
                If Object.ReferenceEquals(Me.MobileNumberField, value) <> true Then
                    Me.MobileNumberField = value
                    Me.RaisePropertyChanged("MobileNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TenantId() As Integer
            Get
                Return Me.TenantIdField
            End Get
            Set
                ' Integer comparison by value.
                If (Me.TenantIdField.Equals(value) <> true) Then
                    Me.TenantIdField = value
                    Me.RaisePropertyChanged("TenantId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TenantName() As String
            Get
                Return Me.TenantNameField
            End Get
            Set
                If Object.ReferenceEquals(Me.TenantNameField, value) <> true Then
                    Me.TenantNameField = value
                    Me.RaisePropertyChanged("TenantName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UserId() As System.Nullable(Of Integer)
            Get
                Return Me.UserIdField
            End Get
            Set
                ' Nullable Equals treats Nothing and Nothing as equal, so no event fires. Going
                ' from Nothing to 7 raises the event, and setting 7 over 7 raises nothing.
                If (Me.UserIdField.Equals(value) <> true) Then
                    Me.UserIdField = value
                    Me.RaisePropertyChanged("UserId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Username() As String
            Get
                Return Me.UsernameField
            End Get
            Set
                ' Identity comparison on the username string.
                If Object.ReferenceEquals(Me.UsernameField, value) <> true Then
                    Me.UsernameField = value
                    Me.RaisePropertyChanged("Username")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Shared with UserWithSettingsContract, whose setter notifies through this same event.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected so that UserWithSettingsContract can raise this class's event for its own
        ''' property.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace

' Defines the request and reply shapes that a data contract serializer exchanges with an SMS
' service. Each of the three request types derives from SecuredRequest, which carries
' AuthenticationToken. CheckProviderStatusResponse derives from this namespace's BaseResponse,
' which carries the success flag, a code and the error text. KnownType lists on both bases let a
' value declared as the base type be read back as one of the listed derived types. Each class
' reaches an ExtensionData holder that keeps incoming members it does not recognise, so they
' survive a read-modify-write round trip. Setters store a value only when it differs from the
' current one, then notify through RaisePropertyChanged.
Option Strict On
Option Explicit On


Namespace SmsService
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SecuredRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts"& _ 
        ""),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(SendSmsMessageRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(SendTicketSmsMessageRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(CheckProviderStatusRequest)),  _
     System.SerializableAttribute()>  _
    Partial Public Class SecuredRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized keeps this holder out of binary serialization. The data contract
        ''' serializer fills it through ExtensionData with members it did not recognise and writes
        ''' them back out when the object is sent again.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField keeps binary deserialization working when a stored payload lacks this
        ''' field; the field then stays Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AuthenticationTokenField As String
        
        ''' <summary>
        ''' IExtensibleDataObject requires this property, and the serializer reads and writes it.
        ''' Unlike the data members, it raises no PropertyChanged.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' DataMember makes the public property, not the private field, the serialized member, so
        ''' the member name on the wire is AuthenticationToken.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property AuthenticationToken() As String
            Get
                Return Me.AuthenticationTokenField
            End Get
            Set
                ' Strings are compared by reference, not by content. Assigning Nothing over
                ' Nothing raises nothing, but assigning an equal string that is a different
                ' instance, such as one built by concatenation, stores it and raises
                ' PropertyChanged anyway.
                If (Object.ReferenceEquals(Me.AuthenticationTokenField, value) <> true) Then
                    Me.AuthenticationTokenField = value
                    Me.RaisePropertyChanged("AuthenticationToken")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Every class deriving from SecuredRequest shares this event. Those classes raise it
        ''' through RaisePropertyChanged, because a VB event can be raised only inside the class
        ''' that declares it.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' RaiseEvent does nothing when no handler is attached, so no null check is needed. The
            ' name passed has to match the property name for bindings to pick the change up.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SendSmsMessageRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Sms"& _ 
        "Svc"),  _
     System.SerializableAttribute()>  _
    Partial Public Class SendSmsMessageRequest
        Inherits ZenlaFen.WELMEZA.SmsService.SecuredRequest
        
        ''' <summary>
        ''' Body and Message are independent fields here. Setting one neither fills nor clears the
        ''' other, and either may be sent as Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private BodyField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MessageField As ZenlaFen.WELMEZA.SmsService.SmsMessageContract
        
        ''' <summary>
        ''' The id is Nullable, so a request can leave it unset; an unset value is written as nil
        ''' rather than as 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As System.Nullable(Of Integer)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ToField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private VirtualNumberField As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Body() As String
            Get
                Return Me.BodyField
            End Get
            Set
                If (Object.ReferenceEquals(Me.BodyField, value) <> true) Then
                    Me.BodyField = value
                    Me.RaisePropertyChanged("Body")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' This holds a reference to the caller's SmsMessageContract, so later changes to that
        ''' object alter this request's payload. The nested object's own PropertyChanged is not
        ''' forwarded to this request.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Message() As ZenlaFen.WELMEZA.SmsService.SmsMessageContract
            Get
                Return Me.MessageField
            End Get
            Set
                If (Object.ReferenceEquals(Me.MessageField, value) <> true) Then
                    Me.MessageField = value
                    Me.RaisePropertyChanged("Message")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PropertyId() As System.Nullable(Of Integer)
            Get
                Return Me.PropertyIdField
            End Get
            Set
                ' Nullable Equals compares values, unlike the reference check on strings. Nothing
                ' to Nothing and 5 to 5 raise no event, while Nothing to 0 or 5 to 7 stores the
                ' value and raises PropertyChanged.
                If (Me.PropertyIdField.Equals(value) <> true) Then
                    Me.PropertyIdField = value
                    Me.RaisePropertyChanged("PropertyId")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The brackets escape the VB keyword To. The serialized member name and the string passed
        ''' to RaisePropertyChanged are both the bare name To.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property [To]() As String
            Get
                Return Me.ToField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ToField, value) <> true) Then
                    Me.ToField = value
                    Me.RaisePropertyChanged("To")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property VirtualNumber() As String
            Get
                Return Me.VirtualNumberField
            End Get
            Set
                ' Each of the three request types declares VirtualNumber as its own field rather
                ' than inheriting it, so the three properties are separate members that happen to
                ' share a name.
                If (Object.ReferenceEquals(Me.VirtualNumberField, value) <> true) Then
                    Me.VirtualNumberField = value
                    Me.RaisePropertyChanged("VirtualNumber")
                End If
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SendTicketSmsMessageRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Sms"& _ 
        "Svc"),  _
     System.SerializableAttribute()>  _
    Partial Public Class SendTicketSmsMessageRequest
        Inherits ZenlaFen.WELMEZA.SmsService.SecuredRequest
        
        ''' <summary>
        ''' This type has the same Body, Message and VirtualNumber trio as SendSmsMessageRequest.
        ''' The recipient is TargetPhone instead of To, and a ticket number takes the place of the
        ''' property id. The two classes share nothing beyond SecuredRequest.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private BodyField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MessageField As ZenlaFen.WELMEZA.SmsService.SmsMessageContract
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TargetPhoneField As String
        
        ''' <summary>
        ''' The ticket number is a string, so leading zeros or letters pass through untouched, and
        ''' no numeric check happens on this side.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TargetTicketNumberField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private VirtualNumberField As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Body() As String
            Get
                Return Me.BodyField
            End Get
            Set
                If (Object.ReferenceEquals(Me.BodyField, value) <> true) Then
                    Me.BodyField = value
                    Me.RaisePropertyChanged("Body")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Message() As ZenlaFen.WELMEZA.SmsService.SmsMessageContract
            Get
                Return Me.MessageField
            End Get
            Set
                If (Object.ReferenceEquals(Me.MessageField, value) <> true) Then
                    Me.MessageField = value
                    Me.RaisePropertyChanged("Message")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TargetPhone() As String
            Get
                Return Me.TargetPhoneField
            End Get
            Set
                If (Object.ReferenceEquals(Me.TargetPhoneField, value) <> true) Then
                    Me.TargetPhoneField = value
                    Me.RaisePropertyChanged("TargetPhone")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TargetTicketNumber() As String
            Get
                Return Me.TargetTicketNumberField
            End Get
            Set
                If (Object.ReferenceEquals(Me.TargetTicketNumberField, value) <> true) Then
                    Me.TargetTicketNumberField = value
                    Me.RaisePropertyChanged("TargetTicketNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property VirtualNumber() As String
            Get
                Return Me.VirtualNumberField
            End Get
            Set
                If (Object.ReferenceEquals(Me.VirtualNumberField, value) <> true) Then
                    Me.VirtualNumberField = value
                    Me.RaisePropertyChanged("VirtualNumber")
                End If
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="CheckProviderStatusRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Sms"& _ 
        "Svc"),  _
     System.SerializableAttribute()>  _
    Partial Public Class CheckProviderStatusRequest
        Inherits ZenlaFen.WELMEZA.SmsService.SecuredRequest
        
        ''' <summary>
        ''' ProviderToken is separate from the inherited AuthenticationToken. Each has its own
        ''' setter, and either can be left Nothing independently.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ProviderTokenField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private VirtualNumberField As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ProviderToken() As String
            Get
                Return Me.ProviderTokenField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ProviderTokenField, value) <> true) Then
                    Me.ProviderTokenField = value
                    Me.RaisePropertyChanged("ProviderToken")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property VirtualNumber() As String
            Get
                Return Me.VirtualNumberField
            End Get
            Set
                If (Object.ReferenceEquals(Me.VirtualNumberField, value) <> true) Then
                    Me.VirtualNumberField = value
                    Me.RaisePropertyChanged("VirtualNumber")
                End If
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SmsMessageContract", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Sms"& _ 
        "Svc"),  _
     System.SerializableAttribute()>  _
    Partial Public Class SmsMessageContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' SmsMessageContract is standalone rather than a SecuredRequest, so it declares its own
        ''' extension holder, event and RaisePropertyChanged. When nested inside a request, it is
        ''' serialized as a child object.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private BodyField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FromField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ToField As String
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Body() As String
            Get
                Return Me.BodyField
            End Get
            Set
                If (Object.ReferenceEquals(Me.BodyField, value) <> true) Then
                    Me.BodyField = value
                    Me.RaisePropertyChanged("Body")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property From() As String
            Get
                Return Me.FromField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FromField, value) <> true) Then
                    Me.FromField = value
                    Me.RaisePropertyChanged("From")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' This is the same keyword escape as SendSmsMessageRequest.To. This To belongs to the
        ''' nested message, so one request can carry two different recipient values.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property [To]() As String
            Get
                Return Me.ToField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ToField, value) <> true) Then
                    Me.ToField = value
                    Me.RaisePropertyChanged("To")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Each SmsMessageContract raises this on its own instance only, so a request holding the
        ''' message does not hear about changes made to it.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="BaseResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts"& _ 
        ""),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(SendSmsMessageResponse)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(CheckProviderStatusResponse)),  _
     System.SerializableAttribute()>  _
    Partial Public Class BaseResponse
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' This BaseResponse is a separate type from UserService.BaseResponse; the reservation
        ''' replies inherit that other type, not this one.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private BriefErrorMessageField As String
        
        ''' <summary>
        ''' BriefErrorMessage and ErrorMessage are independent strings. Either, both or neither may
        ''' be filled, and neither setter derives one from the other.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ErrorMessageField As String
        
        ''' <summary>
        ''' IsSuccess is a Boolean, so a fresh instance starts as False, and a reply that omits the
        ''' member also leaves it False.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IsSuccessField As Boolean
        
        ''' <summary>
        ''' MessageCode is a Long that defaults to 0. A missing member leaves it at 0, which cannot
        ''' be told apart from an explicit code of 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MessageCodeField As Long
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property BriefErrorMessage() As String
            Get
                Return Me.BriefErrorMessageField
            End Get
            Set
                If (Object.ReferenceEquals(Me.BriefErrorMessageField, value) <> true) Then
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
                If (Object.ReferenceEquals(Me.ErrorMessageField, value) <> true) Then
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
                ' The comparison is by value. Setting False on a fresh instance raises no event,
                ' because the field already holds False, and only a change from False to True or
                ' back notifies.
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
                ' Setting 0 on a fresh instance is silent, setting 42 stores it and notifies, and
                ' setting 42 again does nothing.
                If (Me.MessageCodeField.Equals(value) <> true) Then
                    Me.MessageCodeField = value
                    Me.RaisePropertyChanged("MessageCode")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="CheckProviderStatusResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Sms"& _ 
        "Svc"),  _
     System.SerializableAttribute()>  _
    Partial Public Class CheckProviderStatusResponse
        Inherits ZenlaFen.WELMEZA.SmsService.BaseResponse
        
        ''' <summary>
        ''' StatusResponse is a plain string beside the inherited IsSuccess and error members, and
        ''' this class adds no rule tying them together.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private StatusResponseField As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property StatusResponse() As String
            Get
                Return Me.StatusResponseField
            End Get
            Set
                If (Object.ReferenceEquals(Me.StatusResponseField, value) <> true) Then
                    Me.StatusResponseField = value
                    Me.RaisePropertyChanged("StatusResponse")
                End If
            End Set
        End Property
    End Class
End Namespace

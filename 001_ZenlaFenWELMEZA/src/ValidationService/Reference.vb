' Defines the client side of a validation web service: request and response data contracts, plus a
' client whose three operations each send one request object over a channel and return the
' matching response. Every request inherits an AuthenticationToken from SecuredRequest, and every
' response inherits success and error fields from BaseResponse. Each data class keeps unknown
' incoming members in ExtensionData and raises PropertyChanged only when a setter sees a new
' value. The create response returns a ValidationCode string, and the lookup and apply requests
' carry a field of the same name and type.
Option Strict On
Option Explicit On


Namespace ValidationService
    
    ''' <summary>
    ''' The KnownType list lets the data contract serializer write and read the three derived
    ''' requests wherever SecuredRequest is the declared type. A new request subclass sent through a
    ''' base-typed member needs its own entry here, or the serializer rejects it as an unexpected
    ''' type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Serializable(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SecuredRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Servic"& _
        "es.Contracts"),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(LookupValidationRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ApplyOneTimeValidationRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(CreateOneTimeValidationRequest))>  _
    Public Class SecuredRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds members that arrived in the data but that this class does not declare, so a
        ''' read-then-write round trip keeps them. NonSerialized keeps this field out of the binary
        ''' serialization that the Serializable attribute turns on.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets binary deserialization of data that lacks this field succeed, leaving
        ''' the token Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AuthenticationTokenField As String
        
        ''' <summary>
        ''' Browsable(false) hides this from property grids. The serializer fills and reads it, no
        ''' change event is raised, and callers normally leave it untouched.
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
        ''' All three derived requests inherit this token, so it is filled the same way for each
        ''' call. The setter compares by reference: assigning a different String instance with the
        ''' same text still stores it and raises PropertyChanged, while assigning Nothing over
        ''' Nothing raises nothing.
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
        ''' The event is declared once here rather than in each subclass. Visual Basic lets only the
        ''' declaring class raise an event, which is why derived setters go through
        ''' RaisePropertyChanged.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Each setter passes its own property name as a literal, and it must match the property
        ''' exactly for bound listeners to refresh. With no subscribers RaiseEvent does nothing, so
        ''' a setter costs only its comparison when nobody listens.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Request sent by LookupValidation; it adds two Integer ids and a ValidationCode to the
    ''' inherited token.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Serializable(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="LookupValidationRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web"& _
        ".Services.Contracts.Validations")>  _
    Public Class LookupValidationRequest
        Inherits SecuredRequest
        
        ''' <summary>
        ''' An Integer field defaults to 0, so an id never assigned is sent as 0, just like an
        ''' explicit 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServiceCallerIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ValidationCodeField As String
        
        ''' <summary>
        ''' Value-type setters compare with Equals. If the field holds 5, setting 5 stores nothing
        ''' and raises no event; setting 6 stores 6 and raises PropertyChanged with the name
        ''' PropertyId.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PropertyId() As Integer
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
        Public Property ValidationCode() As String
            Get
                Return Me.ValidationCodeField
            End Get
            Set
                ' Reference comparison, as for AuthenticationToken: a freshly built string with
                ' the same characters still counts as a change.
                If (Object.ReferenceEquals(Me.ValidationCodeField, value) <> true) Then
                    Me.ValidationCodeField = value
                    Me.RaisePropertyChanged("ValidationCode")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Carries the same ids and code as the lookup request plus PaidDateTime.
    ''' ApplyOneTimeValidation sends it, and its response adds nothing to the base fields.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Serializable(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ApplyOneTimeValidationRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Di"& _
        "rectory.Web.Services.Contracts.Validations")>  _
    Public Class ApplyOneTimeValidationRequest
        Inherits SecuredRequest
        
        ''' <summary>
        ''' Date defaults to Date.MinValue, so an unset PaidDateTime is still sent with that value
        ''' rather than left out.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PaidDateTimeField As Date
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServiceCallerIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ValidationCodeField As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PaidDateTime() As Date
            Get
                Return Me.PaidDateTimeField
            End Get
            Set
                ' Date.Equals compares ticks and ignores Kind. Assigning the same ticks with Utc
                ' instead of Local therefore counts as no change: the stored Kind stays as it was
                ' and no event fires.
                If (Me.PaidDateTimeField.Equals(value) <> true) Then
                    Me.PaidDateTimeField = value
                    Me.RaisePropertyChanged("PaidDateTime")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PropertyId() As Integer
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
        Public Property ValidationCode() As String
            Get
                Return Me.ValidationCodeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ValidationCodeField, value) <> true) Then
                    Me.ValidationCodeField = value
                    Me.RaisePropertyChanged("ValidationCode")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Carries what CreateOneTimeValidation needs to issue a validation: two ids, an expiry, a
    ''' group and a type from enums, and a Decimal amount. The matching response returns the issued
    ''' code.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Serializable(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="CreateOneTimeValidationRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.D"& _
        "irectory.Web.Services.Contracts.Validations")>  _
    Public Class CreateOneTimeValidationRequest
        Inherits SecuredRequest
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServiceCallerIdField As Integer
        
        ''' <summary>
        ''' Unlike ValidationContract.ValidThruDateTime, this is not nullable, so a create request
        ''' always sends some expiry. Leaving it unset sends Date.MinValue.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ValidThruDateTimeField As Date
        
        ''' <summary>
        ''' An enum field starts at the underlying value 0 whether or not the enum names a member
        ''' with that value.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ValidationGroupField As ValidationGroupEnum
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ValidationTypeField As ValidationTypeEnum
        
        ''' <summary>
        ''' Named ValidationValue here, but the same amount comes back as Value on
        ''' ValidationContract.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ValidationValueField As Decimal
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PropertyId() As Integer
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
        Public Property ValidThruDateTime() As Date
            Get
                Return Me.ValidThruDateTimeField
            End Get
            Set
                If (Me.ValidThruDateTimeField.Equals(value) <> true) Then
                    Me.ValidThruDateTimeField = value
                    Me.RaisePropertyChanged("ValidThruDateTime")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ValidationGroup() As ValidationGroupEnum
            Get
                Return Me.ValidationGroupField
            End Get
            Set
                ' Enum Equals compares the underlying values, so re-assigning the current member
                ' raises nothing.
                If (Me.ValidationGroupField.Equals(value) <> true) Then
                    Me.ValidationGroupField = value
                    Me.RaisePropertyChanged("ValidationGroup")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ValidationType() As ValidationTypeEnum
            Get
                Return Me.ValidationTypeField
            End Get
            Set
                If (Me.ValidationTypeField.Equals(value) <> true) Then
                    Me.ValidationTypeField = value
                    Me.RaisePropertyChanged("ValidationType")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ValidationValue() As Decimal
            Get
                Return Me.ValidationValueField
            End Get
            Set
                ' Decimal.Equals compares numeric value, not scale. With 1.0 stored, assigning
                ' 1.00 counts as equal, so the field keeps 1.0 with its single decimal place and
                ' no event fires.
                If (Me.ValidationValueField.Equals(value) <> true) Then
                    Me.ValidationValueField = value
                    Me.RaisePropertyChanged("ValidationValue")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Common shape of every reply. Its KnownType entries let the three derived responses
    ''' deserialize where BaseResponse is the declared type. Each derived response adds its own
    ''' fields next to IsSuccess, MessageCode and the two error strings.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Serializable(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="BaseResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Servic"& _
        "es.Contracts"),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(LookupValidationResponse)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ApplyOneTimeValidationResponse)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(CreateOneTimeValidationResponse))>  _
    Public Class BaseResponse
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Kept out of binary serialization, as in SecuredRequest; it only holds members from a
        ''' data contract round trip.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private BriefErrorMessageField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ErrorMessageField As String
        
        ''' <summary>
        ''' Defaults to False, so a reply that omits this member reads as unsuccessful.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IsSuccessField As Boolean
        
        ''' <summary>
        ''' A Long, wider than the Integer ids used in the requests.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MessageCodeField As Long
        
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
        Public Property BriefErrorMessage() As String
            Get
                Return Me.BriefErrorMessageField
            End Get
            Set
                ' Reference comparison, so each newly received message string raises
                ' PropertyChanged even if its text repeats the last one.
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
    
    ''' <summary>
    ''' Returns the found validation as a nested ValidationContract. Validation stays Nothing if the
    ''' reply omits it, so test it before reading its members.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Serializable(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="LookupValidationResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Direct"& _
        "ory.Web.Services.Contracts.Validations")>  _
    Public Class LookupValidationResponse
        Inherits BaseResponse
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ValidationField As ValidationContract
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Validation() As ValidationContract
            Get
                Return Me.ValidationField
            End Get
            Set
                ' Replacing the nested object raises Validation only. Later edits to the nested
                ' object's own properties raise events on that object, not on this response.
                If (Object.ReferenceEquals(Me.ValidationField, value) <> true) Then
                    Me.ValidationField = value
                    Me.RaisePropertyChanged("Validation")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Adds no members. A reply to ApplyOneTimeValidation reports its outcome only through the
    ''' inherited BaseResponse fields.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Serializable(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ApplyOneTimeValidationRespon"& _
        "se", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts"& _
        ".Validations")>  _
    Public Class ApplyOneTimeValidationResponse
        Inherits BaseResponse
    End Class
    
    ''' <summary>
    ''' Returns the code of the newly created validation. The field stays Nothing if the reply omits
    ''' it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Serializable(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="CreateOneTimeValidationResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/ST"& _
        "S.Directory.Web.Services.Contracts.Validations")>  _
    Public Class CreateOneTimeValidationResponse
        Inherits BaseResponse
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ValidationCodeField As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ValidationCode() As String
            Get
                Return Me.ValidationCodeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ValidationCodeField, value) <> true) Then
                    Me.ValidationCodeField = value
                    Me.RaisePropertyChanged("ValidationCode")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Describes one stored validation as LookupValidation returns it. It has the same id, group
    ''' and type fields as CreateOneTimeValidationRequest and adds ValidationCode, but it names the
    ''' amount Value and lets the expiry be absent. It has its own ExtensionData and PropertyChanged
    ''' because it does not derive from either base class.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Serializable(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ValidationContract", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory."& _
        "Web.Services.Contracts.Validations")>  _
    Public Class ValidationContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Preserves unknown members of the nested validation separately from the enclosing
        ''' response's own ExtensionData.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PropertyIdField As Integer
        
        ''' <summary>
        ''' Nullable, so a validation without an expiry arrives as Nothing instead of Date.MinValue;
        ''' check HasValue before reading the date.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ValidThruDateTimeField As System.Nullable(Of Date)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ValidationCodeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ValidationGroupField As ValidationGroupEnum
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ValidationTypeField As ValidationTypeEnum
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ValueField As Decimal
        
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
        Public Property PropertyId() As Integer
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
        Public Property ValidThruDateTime() As System.Nullable(Of Date)
            Get
                Return Me.ValidThruDateTimeField
            End Get
            Set
                ' Nullable Equals treats two Nothing values as equal and Nothing against any date
                ' as different. Clearing a set expiry therefore raises the event once, and
                ' clearing it again raises nothing.
                If (Me.ValidThruDateTimeField.Equals(value) <> true) Then
                    Me.ValidThruDateTimeField = value
                    Me.RaisePropertyChanged("ValidThruDateTime")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ValidationCode() As String
            Get
                Return Me.ValidationCodeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ValidationCodeField, value) <> true) Then
                    Me.ValidationCodeField = value
                    Me.RaisePropertyChanged("ValidationCode")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ValidationGroup() As ValidationGroupEnum
            Get
                Return Me.ValidationGroupField
            End Get
            Set
                If (Me.ValidationGroupField.Equals(value) <> true) Then
                    Me.ValidationGroupField = value
                    Me.RaisePropertyChanged("ValidationGroup")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ValidationType() As ValidationTypeEnum
            Get
                Return Me.ValidationTypeField
            End Get
            Set
                If (Me.ValidationTypeField.Equals(value) <> true) Then
                    Me.ValidationTypeField = value
                    Me.RaisePropertyChanged("ValidationType")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Inside the setter, value names the implicit setter parameter, not this property. Because
        ''' Visual Basic names ignore case, adding a local or renaming the parameter here needs
        ''' care.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Value() As Decimal
            Get
                Return Me.ValueField
            End Get
            Set
                If (Me.ValueField.Equals(value) <> true) Then
                    Me.ValueField = value
                    Me.RaisePropertyChanged("Value")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Same role as in the two base classes: the only place that raises PropertyChanged for
        ''' this type.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Thin proxy over ClientBase. Each operation hands its request to Channel and returns the
    ''' service's reply synchronously. Transport failures and service faults surface as exceptions
    ''' thrown from the call, separate from the IsSuccess flag inside a reply that did arrive. An
    ''' instance should be closed after use, or aborted if its channel faulted; a faulted instance
    ''' cannot be reused.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class ValidationServiceClient
        Inherits System.ServiceModel.ClientBase(Of ZenlaFen.WELMEZA.ValidationService.IValidationService)
        Implements ZenlaFen.WELMEZA.ValidationService.IValidationService
        
        ''' <summary>
        ''' Uses the endpoint configured for this service contract in the application configuration.
        ''' ClientBase throws if the configuration has no such endpoint or more than one.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Selects one named endpoint element from configuration, which is needed when several are
        ''' defined for this contract.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Takes binding and behaviors from the named endpoint but sends to remoteAddress, given
        ''' here as a URI string.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Same as the string overload, but the caller supplies a ready EndpointAddress, which can
        ''' carry identity and headers as well as the URI.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Needs no configuration: both the binding and the address come from code.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Blocks until the service replies. The first call opens the channel if Open was not
        ''' called first. The ValidationCode in the returned response has the same type as the field
        ''' that LookupValidationRequest and ApplyOneTimeValidationRequest carry.
        ''' </summary>
        Public Function CreateOneTimeValidation(ByVal request As ZenlaFen.WELMEZA.ValidationService.CreateOneTimeValidationRequest) As ZenlaFen.WELMEZA.ValidationService.CreateOneTimeValidationResponse Implements ZenlaFen.WELMEZA.ValidationService.IValidationService.CreateOneTimeValidation
            Return MyBase.Channel.CreateOneTimeValidation(request)
        End Function
        
        ''' <summary>
        ''' Returns a response whose Validation holds the stored details, or Nothing if the reply
        ''' omits them.
        ''' </summary>
        Public Function LookupValidation(ByVal request As ZenlaFen.WELMEZA.ValidationService.LookupValidationRequest) As ZenlaFen.WELMEZA.ValidationService.LookupValidationResponse Implements ZenlaFen.WELMEZA.ValidationService.IValidationService.LookupValidation
            Return MyBase.Channel.LookupValidation(request)
        End Function
        
        ''' <summary>
        ''' The returned response has no fields of its own, so IsSuccess, MessageCode and the error
        ''' strings are the whole result.
        ''' </summary>
        Public Function ApplyOneTimeValidation(ByVal request As ZenlaFen.WELMEZA.ValidationService.ApplyOneTimeValidationRequest) As ZenlaFen.WELMEZA.ValidationService.ApplyOneTimeValidationResponse Implements ZenlaFen.WELMEZA.ValidationService.IValidationService.ApplyOneTimeValidation
            Return MyBase.Channel.ApplyOneTimeValidation(request)
        End Function
    End Class
End Namespace

' Defines the request and response message types for a remote properties service. There are
' requests for a module's tenants, for its properties (optionally for one tenant), for a single
' property, and for the property a ticket number resolves to, plus a response that returns
' tenants. Each request inherits SecuredRequest and the response inherits BaseResponse, both
' imported from UserService. Setters only store values, with no checks or change notification.
' Members are serialized under the contract name and namespace on each class, after the base-class
' members and in alphabetical order.
Imports ZenlaFen.WELMEZA.UserService

Namespace PropertyService

    ''' <summary>
    ''' A SERIALIZABLE class that is used in the request to get the tenants of an application module.
    ''' </summary>
    <Serializable()>
    <DebuggerStepThrough()>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <Global.System.Runtime.Serialization.DataContractAttribute(Name:="GetTenantsRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/RALRANOR.Directory.Web.Services.Contracts.PropertiesSvc")>
    Public Class GetTenantsRequest
        Inherits SecuredRequest

        ''' <summary>
        ''' OptionalField lets [Serializable] field-based formatters accept a payload without this
        ''' field. The field is then left at 0.
        ''' </summary>
        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ApplicationIdField As Integer

        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ModuleIdField As Integer

        ''' <summary>
        ''' DataMember sets no Name, so renaming this property changes the element the service
        ''' expects.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ApplicationId As Integer
            Get
                Return Me.ApplicationIdField
            End Get
            Set(value As Integer)
                Me.ApplicationIdField = value
            End Set
        End Property

        ''' <summary>
        ''' Like ApplicationId, an unset value is still sent as 0 because EmitDefaultValue is not
        ''' turned off.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ModuleId As Integer
            Get
                Return Me.ModuleIdField
            End Get
            Set(value As Integer)
                Me.ModuleIdField = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' A SERIALIZABLE class that is used in the request to get the properties of an application module, optionally for one tenant.
    ''' </summary>
    <Serializable()>
    <DebuggerStepThrough()>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <Global.System.Runtime.Serialization.DataContractAttribute(Name:="GetPropertiesRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/RALRANOR.Directory.Web.Services.Contracts.PropertiesSvc")>
    Public Class GetPropertiesRequest
        Inherits SecuredRequest

        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ApplicationIdField As Integer

        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ModuleIdField As Integer

        ''' <summary>
        ''' Nullable, unlike the two ids above. Nothing means no tenant was given and is written as
        ''' a nil element, which is not the same as tenant 0.
        ''' </summary>
        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>
        Private TenantIdField As Global.System.Nullable(Of Integer)

        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ApplicationId As Integer
            Get
                Return Me.ApplicationIdField
            End Get
            Set(value As Integer)
                Me.ApplicationIdField = value
            End Set
        End Property

        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ModuleId As Integer
            Get
                Return Me.ModuleIdField
            End Get
            Set(value As Integer)
                Me.ModuleIdField = value
            End Set
        End Property

        ''' <summary>
        ''' Leave this as Nothing to ask for the module as a whole, or set it to restrict the
        ''' request to one tenant.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property TenantId As Global.System.Nullable(Of Integer)
            Get
                Return Me.TenantIdField
            End Get
            Set(value As Global.System.Nullable(Of Integer))
                Me.TenantIdField = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' A SERIALIZABLE class that is used in the request to get a single property by code name, external id or id.
    ''' </summary>
    <Serializable()>
    <DebuggerStepThrough()>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <Global.System.Runtime.Serialization.DataContractAttribute(Name:="GetPropertyRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/RALRANOR.Directory.Web.Services.Contracts.PropertiesSvc")>
    Public Class GetPropertyRequest
        Inherits SecuredRequest

        ''' <summary>
        ''' CodeName, ExternalId and PropertyId are three alternative lookup keys. This type does
        ''' not require exactly one of them, so any combination can be sent, including none.
        ''' </summary>
        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>
        Private CodeNameField As String

        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ExternalIdField As String

        ''' <summary>
        ''' Nullable, so an absent id is distinct from id 0, as with TenantId above.
        ''' </summary>
        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>
        Private PropertyIdField As Global.System.Nullable(Of Integer)

        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property CodeName As String
            Get
                Return Me.CodeNameField
            End Get
            Set(value As String)
                Me.CodeNameField = value
            End Set
        End Property

        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ExternalId As String
            Get
                Return Me.ExternalIdField
            End Get
            Set(value As String)
                Me.ExternalIdField = value
            End Set
        End Property

        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property PropertyId As Global.System.Nullable(Of Integer)
            Get
                Return Me.PropertyIdField
            End Get
            Set(value As Global.System.Nullable(Of Integer))
                Me.PropertyIdField = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' A SERIALIZABLE class that is used in the request to find the property that a ticket belongs to.
    ''' </summary>
    <Serializable()>
    <DebuggerStepThrough()>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <Global.System.Runtime.Serialization.DataContractAttribute(Name:="ResolveTicketToPropertyRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/RALRANOR.Directory.Web.Services.Contracts.PropertiesSvc")>
    Public Class ResolveTicketToPropertyRequest
        Inherits SecuredRequest

        ''' <summary>
        ''' A plain Integer, so it is sent as 0 when the caller does not set it.
        ''' </summary>
        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>
        Private CallingPropertyIdField As Integer

        ''' <summary>
        ''' Stored as given. Nothing is sent as nil, and no trimming or format check happens here.
        ''' </summary>
        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>
        Private TicketNumberField As String

        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property CallingPropertyId As Integer
            Get
                Return Me.CallingPropertyIdField
            End Get
            Set(value As Integer)
                Me.CallingPropertyIdField = value
            End Set
        End Property

        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property TicketNumber As String
            Get
                Return Me.TicketNumberField
            End Get
            Set(value As String)
                Me.TicketNumberField = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' A SERIALIZABLE class to use to return the result of a get tenants request.
    '''   Contains BaseResponse result through System.Runtime.Serialization.DataMemberAttribute
    ''' </summary>
    <Serializable()>
    <DebuggerStepThrough()>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    <Global.System.Runtime.Serialization.DataContractAttribute(Name:="GetTenantsResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/RALRANOR.Directory.Web.Services.Contracts.PropertiesSvc")>
    Public Class GetTenantsResponse
        Inherits BaseResponse

        ''' <summary>
        ''' The member is optional and not required, so the array is Nothing when the reply has no
        ''' Tenants element. Callers should check for Nothing before iterating.
        ''' </summary>
        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>
        Private TenantsField As TenantContract()

        ''' <summary>
        ''' An empty array and Nothing arrive differently: an empty element versus a nil or absent
        ''' one.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Tenants As TenantContract()
            Get
                Return Me.TenantsField
            End Get
            Set(value As TenantContract())
                Me.TenantsField = value
            End Set
        End Property

    End Class

End Namespace

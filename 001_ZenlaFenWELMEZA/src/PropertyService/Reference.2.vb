' Defines the client-side contract for a WCF property service and a time zone enumeration that
' travels in its data contracts. Each of the four operations (tenants, property lists, a single
' property, and resolving a ticket to a property) appears as a blocking method and a
' Task-returning method. The two methods in each pair share the same action URIs, so they are one
' operation on the wire. Each method takes one request object and returns one response object.
Option Strict Off
Option Explicit On

Imports System
Imports System.Runtime.Serialization

Namespace PropertyService
    
    ''' <summary>
    ''' ConfigurationName is the contract name that a client endpoint in configuration must name to
    ''' bind to this interface, so renaming it breaks existing config entries.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="PropertyService.IPropertyService")>  _
    Public Interface IPropertyService
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IPropertyService/GetTenants", ReplyAction:="http://tempuri.org/IPropertyService/GetTenantsResponse")>  _
        Function GetTenants(ByVal request As GetTenantsRequest) As GetTenantsResponse
        
        ''' <summary>
        ''' This has the same Action and ReplyAction as GetTenants, so WCF treats both as one
        ''' operation; callers pick blocking or Task-based invocation with no change on the service
        ''' side.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IPropertyService/GetTenants", ReplyAction:="http://tempuri.org/IPropertyService/GetTenantsResponse")>  _
        Function GetTenantsAsync(ByVal request As GetTenantsRequest) As System.Threading.Tasks.Task(Of GetTenantsResponse)
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IPropertyService/GetProperties", ReplyAction:="http://tempuri.org/IPropertyService/GetPropertiesResponse")>  _
        Function GetProperties(ByVal request As GetPropertiesRequest) As GetPropertiesResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IPropertyService/GetProperties", ReplyAction:="http://tempuri.org/IPropertyService/GetPropertiesResponse")>  _
        Function GetPropertiesAsync(ByVal request As GetPropertiesRequest) As System.Threading.Tasks.Task(Of GetPropertiesResponse)
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IPropertyService/GetProperty", ReplyAction:="http://tempuri.org/IPropertyService/GetPropertyResponse")>  _
        Function GetProperty(ByVal request As GetPropertyRequest) As GetPropertyResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IPropertyService/GetProperty", ReplyAction:="http://tempuri.org/IPropertyService/GetPropertyResponse")>  _
        Function GetPropertyAsync(ByVal request As GetPropertyRequest) As System.Threading.Tasks.Task(Of GetPropertyResponse)
        
        ''' <summary>
        ''' Like the other operations, it takes a single request object and returns a single
        ''' response object rather than separate parameters.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IPropertyService/ResolveTicketToProperty", ReplyAction:="http://tempuri.org/IPropertyService/ResolveTicketToPropertyResponse")>  _
        Function ResolveTicketToProperty(ByVal request As ResolveTicketToPropertyRequest) As ResolveTicketToPropertyResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IPropertyService/ResolveTicketToProperty", ReplyAction:="http://tempuri.org/IPropertyService/ResolveTicketToPropertyResponse")>  _
        Function ResolveTicketToPropertyAsync(ByVal request As ResolveTicketToPropertyRequest) As System.Threading.Tasks.Task(Of ResolveTicketToPropertyResponse)
        
    End Interface
    
    ''' <summary>
    ''' The Name and split Namespace string, joined at compile time, must match the service's schema
    ''' exactly, or values in received messages will not deserialize into this enum.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="TimeZoneEnum", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Servic"& _
        "es.Contracts.PropertiesSvc")>  _
    Public Enum TimeZoneEnum
        
        ''' <summary>
        ''' EnumMember without a Value serializes the member name, not the number, so renaming a
        ''' member changes what goes on the wire even though its numeric value is unchanged.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Utc = 1
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        GmtStandardTime = 2
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        GreenwichStandardTime = 3
        
        ''' <summary>
        ''' The values jump from 3 to 100 here; because each number is explicit, adding or
        ''' reordering members cannot shift the existing values.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        HawaiianStandardTime = 100
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        AlaskanStandardTime = 101
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        PacificStandardTime = 102
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        CentralStandardTime = 103
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        EasternStandardTime = 104
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        UsEasternStandardTime = 105
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        UsMountainStandardTime = 106
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        MountainStandardTime = 107
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        AtlanticStandardTime = 108
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        NewfoundlandStandardTime = 109
    End Enum
    
End Namespace

' Declares the group and the kind of a validation as data-contract enumerations exchanged with the
' validation service; each member is sent by its name.
Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization
Imports System.Runtime.Serialization
Namespace ValidationService

    ''' <summary>
    ''' Values start at 1 with no member for 0, so an unset field holds a value outside the contract
    ''' and cannot be serialized. ValidationTypeEnum below repeats the numbers of
    ''' RequestService.ValidationType (Time is 2 in both) but is a distinct type, so converting
    ''' between them needs an explicit cast.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ValidationGroupEnum", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Se"& _
        "rvices.Contracts.Validations")>  _
    Public Enum ValidationGroupEnum

        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute()> _
        Regular = 1

        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute()> _
        TransferPass = 2

        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute()> _
        GuestPass = 3
    End Enum

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ValidationTypeEnum", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Ser"& _
        "vices.Contracts.Validations")>  _
    Public Enum ValidationTypeEnum

        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute()> _
        Percentage = 1

        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute()> _
        Time = 2

        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute()> _
        Amount = 3
    End Enum


End Namespace

' Declares two enumerations that are exchanged with a remote service through data-contract
' serialization. One gives the kind of a validation and the other a vehicle's parking state. Each
' member is sent by its name, so renaming a member changes the value on the wire even if its
' number stays the same. VehicleStatusEnum starts at Arrived = 0, so an unset field of that type
' reads as Arrived, not Unknown = 7.
Option Strict Off
Option Explicit On

Imports System
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace RequestService
    
    ''' <summary>
    ''' Numbering starts at 1 and no member has the value 0. A field of this type left at its
    ''' default therefore holds 0, which matches no contract member, and serializing it fails
    ''' instead of sending a value. Assign Percentage, Time or Amount before the object is sent.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ValidationType", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts"& _ 
        ".Common")>  _
    Public Enum ValidationType
        
        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Percentage = 1
        
        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Time = 2
        
        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Amount = 3
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="VehicleStatusEnum", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts"& _ 
        ".Common")>  _
    Public Enum VehicleStatusEnum
        
        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Arrived = 0
        
        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Parked = 1
        
        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Requested = 2
        
        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Retrieved = 3
        
        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Delivered = 4
        
        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        ReParked = 5
        
        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        OutOfGarage = 6
        
        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Unknown = 7
    End Enum
End Namespace

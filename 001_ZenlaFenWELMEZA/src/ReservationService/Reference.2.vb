' Declares two reservation reply types that differ only in their contract name. Each adds an array
' of ReservationContract to UserService.BaseResponse. A data contract serializer fills
' Reservations through its setter when a reply is read, and callers read the array back
' afterwards.
Option Strict On
Option Explicit On


Namespace ReservationService
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetReservationsForPropertyResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts"& _ 
        ".Reservations"),  _
     System.SerializableAttribute()>  _
    Partial Public Class GetReservationsForPropertyResponse
        Inherits UserService.BaseResponse
        
        ''' <summary>
        ''' OptionalField lets a binary payload that lacks this field still deserialize, and the
        ''' field then stays Nothing, so callers must handle a missing array as well as an empty
        ''' one.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ReservationsField() As ReservationContract
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Reservations() As ReservationContract()
            Get
                Return Me.ReservationsField
            End Get
            Set
                ' Unlike the SmsService contracts, this setter raises no change notification. It
                ' stores the caller's array object itself, so later edits to that array's elements
                ' show through this response.
                Me.ReservationsField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetReservationsForSinglePropertyResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts"& _ 
        ".Reservations"),  _
     System.SerializableAttribute()>  _
    Partial Public Class GetReservationsForSinglePropertyResponse
        Inherits UserService.BaseResponse
        
        ''' <summary>
        ''' This type has the same field and the same rules as the first response type. Only the
        ''' contract name on the class differs, so the serialized element name differs too.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ReservationsField() As ReservationContract
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Reservations() As ReservationContract()
            Get
                Return Me.ReservationsField
            End Get
            Set
                Me.ReservationsField = value
            End Set
        End Property
    End Class
End Namespace

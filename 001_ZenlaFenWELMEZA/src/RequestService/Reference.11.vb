Namespace RequestService
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="FutureSingleRequestResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Partial Public Class FutureSingleRequestResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse
        
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="CancelRequestResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Partial Public Class CancelRequestResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse
        
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="PostTicketToHotelResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Partial Public Class PostTicketToHotelResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse
        
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ProcessPaymentResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Partial Public Class ProcessPaymentResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse
        
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GarageAccessResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Partial Public Class GarageAccessResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse
        
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="PairTicketsResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Partial Public Class PairTicketsResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse
        
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="CreateExternalValidationResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Partial Public Class CreateExternalValidationResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse
        
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SetTicketRatingResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Partial Public Class SetTicketRatingResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse
        
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SaveExternalRequestResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Partial Public Class SaveExternalRequestResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse
        
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="AssignValidationResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Partial Public Class AssignValidationResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse
        
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SaveDriverInfoResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Partial Public Class SaveDriverInfoResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse
        
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ChangeRateResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Partial Public Class ChangeRateResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse
        
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ResetMonthlyStatusResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Partial Public Class ResetMonthlyStatusResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse
        
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="AddMonthlyActivityResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Partial Public Class AddMonthlyActivityResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse
        
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SaveMonthlyParkerResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Partial Public Class SaveMonthlyParkerResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse
        
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SetPropertySettingResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Partial Public Class SetPropertySettingResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse
        
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SetDefaultRateResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Partial Public Class SetDefaultRateResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse
        
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="RemoveMonthlyParkerResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
     System.SerializableAttribute()>  _
    Partial Public Class RemoveMonthlyParkerResponse
        Inherits ZenlaFen.WELMEZA.RequestService.BaseResponse
        
    End Class
End Namespace

' The base data contracts that the WCF stand-ins of the user directory's family (UserService, EventHandlingService,
' ReservationService, SmsService, ValidationService) share, with the names and namespace of the product's proxies.
Namespace Sts
    <DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts")>
    Public Class SecuredRequest
        <DataMember> Public Property AuthenticationToken As String
    End Class

    <DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts")>
    Public Class BaseResponse
        <DataMember> Public Property BriefErrorMessage As String
        <DataMember> Public Property ErrorMessage As String
        <DataMember> Public Property IsSuccess As Boolean
        <DataMember> Public Property MessageCode As Long
    End Class
End Namespace

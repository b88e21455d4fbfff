' Stand-in for the user directory (WCF IUserService, basicHttpBinding): Login only. A sign-in succeeds only for a user
' of App_Data/accounts.txt (UserService rows) with its password; the token it gives (Store.MakeToken) is the one the
' other stand-ins accept.
<ServiceContract(Name:="IUserService", [Namespace]:="http://tempuri.org/")>
Public Interface IUserService
    <OperationContract(Action:="http://tempuri.org/IUserService/Login", ReplyAction:="http://tempuri.org/IUserService/LoginResponse")>
    Function Login(request As Users.LoginRequest) As Users.LoginResponse
End Interface

Public Class UserService
    Implements IUserService

    Public Function Login(request As Users.LoginRequest) As Users.LoginResponse Implements IUserService.Login
        Dim response As New Users.LoginResponse
        If Accepts("UserService", request.Username, request.Password) Then
            response.IsSuccess = True
            response.AuthenticationToken = MakeToken(request.Username, request.Password)
        Else
            response.BriefErrorMessage = "Login failed"
            response.ErrorMessage = "Invalid user name or password"
        End If
        Record("UserService", "Login", request.Username, request.PropertyId, request.ModuleId, response.IsSuccess)
        Return response
    End Function
End Class

Namespace Users
    <DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Users")>
    Public Class LoginRequest
        <DataMember> Public Property ModuleId As Integer?
        <DataMember> Public Property Password As String
        <DataMember> Public Property PropertyId As Integer?
        <DataMember> Public Property Username As String
    End Class

    <DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/STS.Directory.Web.Services.Contracts.Users")>
    Public Class LoginResponse
        Inherits Sts.BaseResponse
        <DataMember> Public Property AuthenticationToken As String
    End Class
End Namespace

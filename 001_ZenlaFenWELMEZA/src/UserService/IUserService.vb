Namespace UserService
    
    ''' <summary>
    ''' ConfigurationName must match the contract named on the client endpoint in config.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="UserService.IUserService")>  _
    Public Interface IUserService
        
        ''' <summary>
        ''' The Action and ReplyAction strings fix the SOAP actions on the wire, so renaming a
        ''' function here leaves message routing unchanged, while editing a string breaks matching
        ''' with the service unless the service changes too.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IUserService/Login", ReplyAction:="http://tempuri.org/IUserService/LoginResponse")>  _
        Function Login(ByVal request As LoginRequest) As LoginResponse
        
        ''' <summary>
        ''' Each operation takes one request object and returns one response object, so new inputs
        ''' are added to the message types rather than as extra parameters.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IUserService/ChangePassword", ReplyAction:="http://tempuri.org/IUserService/ChangePasswordResponse")>  _
        Function ChangePassword(ByVal request As ChangePasswordRequest) As ChangePasswordResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IUserService/GetUser", ReplyAction:="http://tempuri.org/IUserService/GetUserResponse")>  _
        Function GetUser(ByVal request As GetUserRequest) As GetUserResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IUserService/GetUserAccess", ReplyAction:="http://tempuri.org/IUserService/GetUserAccessResponse")>  _
        Function GetUserAccess(ByVal request As GetUserAccessRequest) As GetUserAccessResponse
        
        ''' <summary>
        ''' The contract sets no session mode and no initiating or terminating operations, so
        ''' ValidateUserToken can be called on a proxy without calling Login on it first.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IUserService/ValidateUserToken", ReplyAction:="http://tempuri.org/IUserService/ValidateUserTokenResponse")>  _
        Function ValidateUserToken(ByVal request As ValidateUserTokenRequest) As ValidateUserTokenResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IUserService/GetUsers", ReplyAction:="http://tempuri.org/IUserService/GetUsersResponse")>  _
        Function GetUsers(ByVal request As GetUsersRequest) As GetUsersResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IUserService/SaveUser", ReplyAction:="http://tempuri.org/IUserService/SaveUserResponse")>  _
        Function SaveUser(ByVal request As SaveUserRequest) As SaveUserResponse
        
        ''' <summary>
        ''' IsOneWay is not set on any operation, so each one waits for its ReplyAction message
        ''' before it returns.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IUserService/RemoveUser", ReplyAction:="http://tempuri.org/IUserService/RemoveUserResponse")>  _
        Function RemoveUser(ByVal request As RemoveUserRequest) As RemoveUserResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IUserService/GetAvailableRoles", ReplyAction:="http://tempuri.org/IUserService/GetAvailableRolesResponse")>  _
        Function GetAvailableRoles(ByVal request As GetAvailableRolesRequest) As GetAvailableRolesResponse
        
        ''' <summary>
        ''' These action URIs use the default tempuri.org namespace, and the service must use the
        ''' same namespace for the actions to match.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IUserService/ResetPassword", ReplyAction:="http://tempuri.org/IUserService/ResetPasswordResponse")>  _
        Function ResetPassword(ByVal request As ResetPasswordRequest) As ResetPasswordResponse
    End Interface
End Namespace

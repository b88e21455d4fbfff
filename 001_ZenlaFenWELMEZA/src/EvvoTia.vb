' EvvoTia: the session of the simple API. It signs in to the user directory (UserService.Login)
' on first use and holds the signed-in user, whose token the calls to the central services carry.
Namespace Global.EvvoTia

    ''' <summary>
    ''' The user signed in to the simple API, as the user directory's Login answered.
    ''' </summary>
    Public Class LoggedinUser
        Public Property AuthenticationToken As String
    End Class

    ''' <summary>
    ''' The simple API session of one module. With credentialsFromConfig, blank credentials are read
    ''' from the settings the product keeps for its API user (api_username_ticketless,
    ''' api_password_ticketless), and the property from api_propertyid.
    ''' </summary>
    Public Class SimpleApiApplicationContext
        Private ReadOnly _moduleId As Integer
        Private ReadOnly _username As String
        Private ReadOnly _password As String
        Private ReadOnly _credentialsFromConfig As Boolean
        Private ReadOnly _lock As New Object
        Private _currentUser As LoggedinUser

        Public Sub New(moduleId As Integer, username As String, password As String, credentialsFromConfig As Boolean)
            _moduleId = moduleId
            _username = username
            _password = password
            _credentialsFromConfig = credentialsFromConfig
        End Sub

        ''' <summary>
        ''' Signs in on first use. A failed sign-in throws, and the next use tries again.
        ''' </summary>
        Public ReadOnly Property CurrentUser As LoggedinUser
            Get
                SyncLock _lock
                    If _currentUser Is Nothing Then _currentUser = Login()
                    Return _currentUser
                End SyncLock
            End Get
        End Property

        Private Function Login() As LoggedinUser
            Dim request As New ZenlaFen.WELMEZA.UserService.LoginRequest With {.ModuleId = _moduleId, .Username = _username, .Password = _password}
            If _credentialsFromConfig Then
                Dim config As New ZenlaFen.CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
                If String.IsNullOrEmpty(request.Username) Then request.Username = config.GetConfigByKey("api_username_ticketless").ConfigValue
                If String.IsNullOrEmpty(request.Password) Then request.Password = config.GetConfigByKey("api_password_ticketless").ConfigValue
                request.PropertyId = CInt(config.GetConfigByKey("api_propertyid", "0").ConfigValue)
            End If

            Dim client As New ZenlaFen.WELMEZA.UserService.UserServiceClient
            Dim response = client.Login(request)
            client.Close()

            If response Is Nothing OrElse Not response.IsSuccess Then
                Throw New InvalidOperationException("Simple API login failed: " & If(response?.ErrorMessage, "no response"))
            End If
            Return New LoggedinUser With {.AuthenticationToken = response.AuthenticationToken}
        End Function
    End Class
End Namespace

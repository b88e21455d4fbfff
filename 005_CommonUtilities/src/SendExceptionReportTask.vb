Imports System.ServiceModel.Description
Imports System.ServiceModel
Imports System.IdentityModel.Selectors

''' <summary>
''' A client credential that provides support for our
''' <see cref="CustomSecurityTokenSerializer "/>
''' </summary>
Public Class CustomClientCredentials
    Inherits ClientCredentials

#Region "Public Constructor"
    ''' <summary>
    ''' Instantiate the <see cref="CustomClientCredentials "/>
    ''' </summary>
    ''' <param name="username">username credential</param>
    ''' <param name="password">password credential</param>
    Public Sub New(username As String, password As String)
        If String.IsNullOrEmpty(username) Or String.IsNullOrEmpty(password) Then
            Throw New ArgumentException("username or password is empty")
        End If

        Me.UserName.UserName = username
        Me.UserName.Password = password
    End Sub
#End Region

#Region "Protected Overriden Methods"
    ''' <summary>
    ''' Clone this instance of <see cref="CustomClientCredentials"/>
    ''' </summary>
    ''' <returns>A copy of this instance</returns>
    Protected Overrides Function CloneCore() As ClientCredentials
        Return New CustomClientCredentials(UserName.UserName, UserName.Password)
    End Function

    ''' <summary>
    ''' Create a token manager for our <see cref="CustomClientCredentials"/>
    ''' </summary>
    ''' <returns>A new <see cref="CustomClientCredentialsSecurityTokenManager"/></returns>
    Public Overrides Function CreateSecurityTokenManager() As SecurityTokenManager
        Return New CustomClientCredentialsSecurityTokenManager(Me)
    End Function
#End Region
End Class

''' <summary>
''' Security token manager that support for our
''' <see cref="CustomSecurityTokenSerializer "/>
''' </summary>
Public Class CustomClientCredentialsSecurityTokenManager
    Inherits ClientCredentialsSecurityTokenManager

    Public Sub New(customClientCredentials As CustomClientCredentials)
        MyBase.New(CType(customClientCredentials, ClientCredentials))
    End Sub

    Public Overrides Function CreateSecurityTokenSerializer(version As System.IdentityModel.Selectors.SecurityTokenVersion) As System.IdentityModel.Selectors.SecurityTokenSerializer
        Return New CustomSecurityTokenSerializer(version)
    End Function
End Class

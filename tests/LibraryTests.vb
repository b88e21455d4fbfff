Imports ZenlaFen.WELMEZA

''' <summary>
''' J59 and J60: the card gateway and the user-directory client, each through a short example against the stand-ins
''' that start.sh runs.
''' </summary>
Public Class LibraryTests

    <Fact>
    Public Sub ElriRia_ExchangesAnAuthTokenForAnAccessToken()
        Dim gateway As New ElriRia.ElriRia()
        ' GetAccessToken fills these ByRef outputs; accessToken receives the token.
        Dim ticket As String = "", invoice As String = "", response As String = "", errorCode As String = "", shortResponse As String = "", longResponse As String = ""
        Dim accessToken As String = ""
        Assert.True(gateway.GetAccessToken("Shift4P2PE/Shift4", "127.0.0.1", 5010, "client-guid", "auth-token-of-a-test", ticket, invoice, response, errorCode, shortResponse, longResponse, accessToken))
        Assert.NotEqual("", accessToken)

        accessToken = ""
        ' With an empty auth token the call returns False and leaves accessToken empty.
        Assert.False(gateway.GetAccessToken("Shift4P2PE/Shift4", "127.0.0.1", 5010, "client-guid", "", ticket, invoice, response, errorCode, shortResponse, longResponse, accessToken))
        Assert.Equal("", accessToken)
    End Sub

    <Fact>
    Public Sub UserServiceClient_LogsInOnlyWithTheRightPassword()
        ' The client is built from an explicit binding and address rather than from configuration.
        ' Only the right password yields success and a token.
        Dim client As New UserService.UserServiceClient(New ServiceModel.BasicHttpBinding(), New ServiceModel.EndpointAddress("http://127.0.0.1:8088/stubs/UserService.svc"))
        Dim reply As UserService.LoginResponse = client.Login(New UserService.LoginRequest With {.Username = "valet-api", .Password = "valet-api-secret"})
        Assert.True(reply.IsSuccess)
        Assert.False(String.IsNullOrEmpty(reply.AuthenticationToken))
        Assert.False(client.Login(New UserService.LoginRequest With {.Username = "valet-api", .Password = "wrong"}).IsSuccess)
    End Sub

End Class

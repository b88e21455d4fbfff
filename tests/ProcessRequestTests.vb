Imports System.Data.SqlClient
Imports System.Net
Imports CommonUtilities
Imports CommonUtilities.SerializationHelper
Imports RALVINIX
Imports ZenlaFen.CVPS_Objects

' The tests share the program's settings rows (api_propertyid, reservation_system, …), so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' J1: requests dispatched by method name through ProcessRequest, as the WCF host calls it, to RequestProcessor.
''' </summary>
Public Class ProcessRequestTests


    <Fact>
    Public Sub RunsTheHandlerNamedByTheRequest()
        Dim service As New ProcessRequest()
        ' A Log request with a message and a type must answer ResultError 0.
        Assert.Equal(0, service.ProcessRequest(Request("Log", "Message", "from a test", "Type", "Info")).ResultError)

        ' The location is inserted directly, so RetrieveLocations has a known row to find by id.
        Dim cmd As New SqlCommand("INSERT INTO Location (LocationDesc) VALUES (@Desc); SELECT SCOPE_IDENTITY()")
        cmd.Parameters.AddWithValue("@Desc", "Front door")
        Dim locationID As Integer = CInt(ConnectionHelper.ExecuteValueReturningCommand(cmd))
        Dim response As CVPSResponse = service.ProcessRequest(Request("RetrieveLocations", "LocationID", locationID))
        Assert.Equal(0, response.ResultError)
        ' Results holds the serialized list, and Single fails unless exactly one location matches
        ' the id.
        Assert.Equal("Front door", SerializationHelpers.Deserialize(Of List(Of Location))(response.Results).Single().LocationDesc)
    End Sub

    <Fact>
    Public Sub AnswersAnUnknownMethodWithAnError()
        ' A batch is answered in order with one response per request, and the unknown method does
        ' not stop the Log request after it.
        Dim responses As List(Of CVPSResponse) = New ProcessRequest().ProcessRequests(New List(Of CVPSRequest) From {Request("NoSuchHandler"), Request("Log", "Message", "m", "Type", "Debug")})
        ' An unknown method is answered with ResultError 1000 and a Message that names it.
        Assert.Equal(1000, responses(0).ResultError)
        Assert.Contains("NoSuchHandler", responses(0).Message)
        Assert.Equal(0, responses(1).ResultError)
    End Sub

    <Fact>
    Public Sub TheRunningProgramAnswersProcessRequestOverSoap()
        ' The envelope carries only a Method, so the reply must be the same unknown-method error,
        ' 1000 and the name, as the in-process call gives.
        Dim envelope As String = "<s:Envelope xmlns:s=""http://schemas.xmlsoap.org/soap/envelope/""><s:Body>" &
            "<ProcessRequest xmlns=""http://tempuri.org/""><Request xmlns:a=""http://schemas.datacontract.org/2004/07/ZenlaFen.CVPS_Objects"">" &
            "<a:Method>NoSuchHandler</a:Method></Request></ProcessRequest></s:Body></s:Envelope>"
        Using client As New WebClient()
            client.Headers("Content-Type") = "text/xml; charset=utf-8"
            client.Headers("SOAPAction") = """http://tempuri.org/IProcessRequest/ProcessRequest"""
            ' The program must already be running and listening locally for this call to be
            ' answered.
            Dim reply As String = client.UploadString("http://127.0.0.1:8088/ProcessRequest.svc", envelope)
            Assert.Contains("NoSuchHandler", reply)
            Assert.Contains(">1000<", reply)
        End Using
    End Sub

End Class

' Exposes service operations that pass each request to a WELMEZA.RequestProcessor, which fills in
' a response object handed to it. Any exception from the processor is logged and turned into a
' response with ResultError 1000 and a message holding the exception text, so callers get a
' response rather than a fault. The filled fields are then copied into a fresh response before it
' is returned.
Imports ZenlaFen

Public Class ProcessRequest
    Implements IProcessRequest

    Private _log As CommonUtilities.LogHandler = New CommonUtilities.LogHandler("BRAMEVEX")

    Function ProcessRequestReturnObject(Request As ZenlaFen.CVPS_Objects.CVPSRequest) As Object Implements IProcessRequest.ProcessRequestReturnObject
        Return String.Empty
    End Function

    Function ProcessRequest(Request As ZenlaFen.CVPS_Objects.CVPSRequest) As ZenlaFen.CVPS_Objects.CVPSResponse Implements IProcessRequest.ProcessRequest
        Dim Processor As New WELMEZA.RequestProcessor
        Dim Response As New CVPS_Objects.CVPSResponse
        Dim NewResponse As New CVPS_Objects.CVPSResponse
        Try
            ' The processor writes into Response rather than returning one, so fields it set
            ' before throwing are kept; only ResultError and Message are overwritten below.
            Processor.ProcessRequest(Request, Response)
        Catch ex As Exception
            Response.ResultError = 1000
            Response.Message = $"An error ocurred trying to process the request. WCF Method : ProcessRequestReturnList. Description: {ex.Message}. "
            _log.Error(Response.Message, ex)
        End Try
        NewResponse.Message = New String(Response.Message)
        NewResponse.Parameters = Response.Parameters
        NewResponse.ResultError = Response.ResultError
        NewResponse.Results = Response.Results
        NewResponse.MethodProcessed = Response.MethodProcessed
        Response = Nothing
        Return NewResponse
    End Function

    Public Function ProcessRequests(Requests As List(Of CVPS_Objects.CVPSRequest)) As List(Of CVPS_Objects.CVPSResponse) _
        Implements IProcessRequest.ProcessRequests
        Dim Processor As New WELMEZA.RequestProcessor
        Dim Response As New List(Of CVPS_Objects.CVPSResponse)
        ' One processor serves the whole batch, and a failure in one request does not stop the
        ' rest, so the result has one entry per request, in the same order.
        For Each Request In Requests
            Dim R As New CVPS_Objects.CVPSResponse
            Dim NewResponse As New CVPS_Objects.CVPSResponse
            Try
                Processor.ProcessRequest(Request, R)
            Catch ex As Exception
                R.ResultError = 1000
                ' Records the requested method so a failed entry can still be matched to its
                ' request.
                R.MethodProcessed = Request.Method
                R.Message =
                    $"An error ocurred trying to process the request. WCF Method : ProcessRequestReturnList. Description: {ex.Message}. "
                _log.Error(R.Message, ex)
            End Try
            NewResponse.Message = R.Message
            NewResponse.ResultError = R.ResultError
            NewResponse.Results = R.Results
            NewResponse.Parameters = R.Parameters
            NewResponse.MethodProcessed = R.MethodProcessed
            Response.Add(NewResponse)
        Next
        Return Response
    End Function

End Class

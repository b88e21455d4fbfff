Imports System.Data.SqlClient
Imports CommonUtilities
Imports ZenlaFen.CVPS_Objects

''' <summary>
''' What the test classes share: a request with its parameters given as name, value pairs, and a parameterized
''' statement whose first value comes back (the parameters are @p0, @p1, …).
''' </summary>
Friend Module TestData

    Friend Function Request(method As String, ParamArray parameters() As Object) As CVPSRequest
        Dim r As New CVPSRequest(method)
        For i As Integer = 0 To parameters.Length - 1 Step 2
            r.Parameters.Add(CStr(parameters(i)), parameters(i + 1))
        Next
        Return r
    End Function

    Friend Function Scalar(sql As String, ParamArray values() As Object) As String
        Dim cmd As New SqlCommand(sql)
        For i As Integer = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, values(i))
        Next
        Return ConnectionHelper.ExecuteValueReturningCommand(cmd)
    End Function

End Module

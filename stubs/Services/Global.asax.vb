' The REST calls among the stand-ins, answered before any handler runs: Parkonect's UpdateReservation and
' AddExternalRedeem (GETs under the Parkonect URL, ParkonectWS.asmx/...) and the SkiData car park's
' skidata/valet/healthcheck and skidata/valet/{ticket}/paymenttransaction (SkiData.vb).
Public Class [Global]
    Inherits HttpApplication

    Sub Application_BeginRequest(sender As Object, e As EventArgs)
        Dim path As String = Request.Path
        Dim answer As String = Nothing
        If path.EndsWith("/ParkonectWS.asmx/UpdateReservation", StringComparison.OrdinalIgnoreCase) Then
            answer = ParkonectWS.UpdateReservation(Request.QueryString)
        ElseIf path.EndsWith("/ParkonectWS.asmx/AddExternalRedeem", StringComparison.OrdinalIgnoreCase) Then
            answer = ParkonectWS.AddExternalRedeem(Request.QueryString)
        ElseIf path.Contains("/skidata/valet/") Then
            answer = SkiData.Answer(path.Substring(path.IndexOf("/skidata/valet/") + 15))
        End If
        If answer Is Nothing Then Return
        Response.ContentType = "application/json"
        Response.Write(answer)
        CompleteRequest()
    End Sub
End Class

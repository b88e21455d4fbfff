' Stand-in for the SkiData car park's REST API (GET <url>/valet/healthcheck and <url>/valet/{ticket}/paymenttransaction,
' JSON, served at /stubs/skidata): the tickets it knows are those of App_Data/skidata.txt. The amount due of a ticket
' is its fee per started hour (at least one) since it came in; an unknown ticket gets an error.
Public Module SkiData
    ''' <summary>The JSON answer to valet/&lt;route&gt;, or Nothing for a route it does not have.</summary>
    Public Function Answer(route As String) As String
        Dim json As New Script.Serialization.JavaScriptSerializer
        Dim parts As String() = route.Split("/"c)
        If route = "healthcheck" Then
            Return json.Serialize(New With {.success = True, .failed_check = "", .error = ""})
        ElseIf parts.Length <> 2 OrElse parts(1) <> "paymenttransaction" Then
            Return Nothing
        End If
        Dim tickets As List(Of String()) = Rows("skidata")
        Dim i As Integer = tickets.FindIndex(Function(r) r(0) = parts(0))
        If i < 0 Then
            Record("SkiData", "paymenttransaction", parts(0), "not found")
            Return json.Serialize(New With {.error = "Ticket " & parts(0) & " not found"})
        End If
        Dim since As Date = Date.Parse(tickets(i)(1), Globalization.CultureInfo.InvariantCulture)
        Dim hours As Integer = Math.Max(1, CInt(Math.Ceiling((Now - since).TotalHours)))
        Dim due As Long = hours * Long.Parse(tickets(i)(2))
        Record("SkiData", "paymenttransaction", parts(0), hours, due)
        Return json.Serialize(New With {.error = "", .parking_transaction_id = i + 1, .is_payment_outstanding = due > 0, .Is_present_in_car_park = True,
                                        .amount_due_in_cents = due, .end_of_rate_time = since.AddHours(hours).ToString("s"), .tariff_code = 1, .tariff_name = "Hourly"})
    End Function
End Module

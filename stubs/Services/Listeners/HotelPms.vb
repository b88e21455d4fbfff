' The hotel PMS interface: messages end in "<EOF>"; each gets one reply "TYPE|..|SUCC|Y or N|APPM|text|..|RCNT|0|".
' - "PNG" (the ping): SUCC Y, APPM the number of postings taken so far.
' - A posting, fixed width as RequestProcessor writes it: post code 3, guest name 40, room 8, registration 12, amount
'   in cents 10 (a void starts with "-"), item 10, comment 18, blanks 16, sales outlet 10, then tax and tip or fee.
'   It is taken (SUCC Y) and added to the room's balance when it names a room and an amount other than 0 and, for a
'   void, the room has that much to take back; APPM then gives the new balance and RNUM the posting's number.
'   Otherwise SUCC N and APPM says why.
Module HotelPms
    ' Room -> balance in cents.
    Private ReadOnly Rooms As New ConcurrentDictionary(Of String, Long)
    Private Posted As Integer = 0

    Sub Serve(client As TcpClient)
        Dim stream As NetworkStream = client.GetStream()
        Dim buffer(8191) As Byte
        Dim pending As String = ""
        Do
            Dim read As Integer = stream.Read(buffer, 0, buffer.Length)
            If read = 0 Then Return
            pending &= Latin1.GetString(buffer, 0, read)
            Dim i As Integer = pending.IndexOf("<EOF>")
            Do While i >= 0
                Dim reply As Byte() = Latin1.GetBytes(Answer(pending.Substring(0, i)))
                stream.Write(reply, 0, reply.Length)
                pending = pending.Substring(i + 5)
                i = pending.IndexOf("<EOF>")
            Loop
        Loop
    End Sub

    Function Answer(message As String) As String
        If message = "PNG" Then
            Record("HotelPms", "PNG", Posted)
            Return $"TYPE|PING|SUCC|Y|APPM|{Posted} postings|RCNT|0|"
        End If
        Dim room As String = Mid(message, 44, 8).Trim(), amountText As String = Mid(message, 64, 10).Trim()
        Dim cents As Long, problem As String = "", number As Integer = 0
        If message.Length < 137 Then
            problem = "Message too short"
        ElseIf room = "" Then
            problem = "No room number"
        ElseIf Not Long.TryParse(amountText, cents) OrElse cents = 0 Then
            problem = "Bad amount " & amountText
        ElseIf cents < 0 AndAlso Rooms.GetOrAdd(room, 0) + cents < 0 Then
            problem = $"Room {room} has no {-cents / 100D:0.00} to take back"
        Else
            Rooms.AddOrUpdate(room, cents, Function(k, v) v + cents)
            number = Interlocked.Increment(Posted)
        End If
        Record("HotelPms", "POST", Left(message, 3), Mid(message, 4, 40).Trim(), room, Mid(message, 52, 12).Trim(), amountText, Mid(message, 84, 18).Trim(), Mid(message, 118, 10), Mid(message, 128).Trim(), If(problem = "", "Y", "N"), problem)
        If problem <> "" Then Return $"TYPE|POST|SUCC|N|APPM|{problem}|RCNT|0|"
        Return $"TYPE|POST|SUCC|Y|APPM|Posted {cents / 100D:0.00} to room {room}, balance {Rooms(room) / 100D:0.00}|RNUM|{number}|RCNT|0|"
    End Function
End Module

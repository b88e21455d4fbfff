' The SMTP sink: takes every mail and writes it as sent, after the DATA command's dot-unstuffing, to
' $VALET_RUN_DIR/mail/<n>.eml with the envelope as X-Envelope-From/X-Envelope-To lines on top; Smtp.log records the
' number, sign-in name, envelope and subject of each. It offers STARTTLS (the listeners' certificate) and AUTH PLAIN
' and LOGIN, as the product's mail code with a login wants them, and takes any sign-in; a client may also send plain.
Module Smtp
    ' The mails are numbered on from those already in the folder.
    Private Count As Integer = If(Directory.Exists(Path.Combine(Folder, "mail")), Directory.GetFiles(Path.Combine(Folder, "mail"), "*.eml").Length, 0)

    Sub Serve(client As TcpClient)
        Dim stream As Stream = client.GetStream()
        Dim reader As New StreamReader(stream, Latin1)
        Dim writer As New StreamWriter(stream, Latin1) With {.NewLine = vbCrLf, .AutoFlush = True}
        Dim sender As String = "", recipients As New List(Of String), user As String = ""
        writer.WriteLine("220 127.0.0.1 stand-in SMTP ready")
        Do
            Dim line As String = reader.ReadLine()
            If line Is Nothing Then Return
            Dim verb As String = line.Split(" "c)(0).ToUpperInvariant()
            Select Case verb
                Case "EHLO", "HELO"
                    writer.WriteLine("250-127.0.0.1")
                    If TypeOf stream Is NetworkStream Then writer.WriteLine("250-STARTTLS")
                    writer.WriteLine("250 AUTH PLAIN LOGIN")
                Case "STARTTLS"
                    writer.WriteLine("220 Ready to start TLS")
                    stream = Cards.Secure(stream)
                    reader = New StreamReader(stream, Latin1)
                    writer = New StreamWriter(stream, Latin1) With {.NewLine = vbCrLf, .AutoFlush = True}
                Case "AUTH"
                    Dim words As String() = line.Split(" "c)
                    If words.Length > 1 AndAlso words(1).ToUpperInvariant() = "LOGIN" Then
                        writer.WriteLine("334 VXNlcm5hbWU6")
                        user = Latin1.GetString(Convert.FromBase64String(reader.ReadLine()))
                        writer.WriteLine("334 UGFzc3dvcmQ6")
                        reader.ReadLine()
                    Else
                        If words.Length < 3 Then
                            writer.WriteLine("334 ")
                            words = {"", "", reader.ReadLine()}
                        End If
                        user = Latin1.GetString(Convert.FromBase64String(words(2))).Split(ChrW(0)).Skip(1).FirstOrDefault()
                    End If
                    ' Any sign-in is accepted: the password is read and dropped and the reply is
                    ' always 235, where a real server checks the credentials and refuses wrong
                    ' ones.
                    writer.WriteLine("235 Authentication successful")
                Case "MAIL"
                    sender = Address(line)
                    recipients.Clear()
                    writer.WriteLine("250 OK")
                Case "RCPT"
                    ' Every recipient is taken with 250 without any check of the address, and MAIL
                    ' or RCPT need no EHLO first, where a real server can refuse either.
                    recipients.Add(Address(line))
                    writer.WriteLine("250 OK")
                Case "DATA"
                    If recipients.Count = 0 Then
                        writer.WriteLine("503 No recipients")
                        Continue Do
                    End If
                    writer.WriteLine("354 End data with <CR><LF>.<CR><LF>")
                    Dim mail As New StringBuilder($"X-Envelope-From: {sender}{vbCrLf}X-Envelope-To: {String.Join(", ", recipients)}{vbCrLf}")
                    Do
                        line = reader.ReadLine()
                        If line Is Nothing Then Return
                        If line = "." Then Exit Do
                        mail.Append(If(line.StartsWith("."), line.Substring(1), line)).Append(vbCrLf)
                    Loop
                    Dim n As Integer = Interlocked.Increment(Count)
                    Directory.CreateDirectory(Path.Combine(Folder, "mail"))
                    File.WriteAllText(Path.Combine(Folder, "mail", n & ".eml"), mail.ToString(), Latin1)
                    Dim subject As Match = Regex.Match(mail.ToString(), "^Subject: (.*)$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                    Record("Smtp", n, user, sender, String.Join(",", recipients), subject.Groups(1).Value.TrimEnd())
                    writer.WriteLine($"250 OK queued as {n}")
                Case "RSET"
                    recipients.Clear()
                    writer.WriteLine("250 OK")
                Case "NOOP"
                    writer.WriteLine("250 OK")
                Case "QUIT"
                    writer.WriteLine("221 Bye")
                    Return
                Case Else
                    writer.WriteLine("502 Command not implemented")
            End Select
        Loop
    End Sub

    Private Function Address(line As String) As String
        Dim m As Match = Regex.Match(line, "<([^>]*)>")
        Return If(m.Success, m.Groups(1).Value, line.Substring(line.IndexOf(":"c) + 1).Trim())
    End Function
End Module

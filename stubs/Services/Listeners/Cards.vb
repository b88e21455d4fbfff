' The card processors on one port, told apart by what comes first: a Shift4 message framed STX..ETX LRC (Shift4P2PE and
' Shift4EMV over plain TCP, Shift4 over TLS), a PC Charge XML_FILE (over TLS), an Elavon ProtoBase post (HTTPS) or a
' FreedomPay POSRequest (HTTP). TLS uses the listeners' certificate (MakeCertificate), whose subject the product's
' certificate checks accept.
' Payment services, so plain: a card (number, track data ";PAN=YYMM" or a token given out here) that fails the Luhn
' check is declined, and so is a sale of an amount that is not above 0; an approved sale gets a reference that
' one void takes back. Each records what it was sent and answered (Shift4.log, PCCharge.log, Elavon.log,
' FreedomPay.log).
Module Cards
    Private ReadOnly FS As Char = ChrW(28)
    ' Token -> card number; sale reference -> amount, until voided (Shift4, Elavon; FreedomPay's voids); PC Charge
    ' sales (merchant|sequence) not voided or settled yet.
    Private ReadOnly Tokens As New ConcurrentDictionary(Of String, String)
    Private ReadOnly Sales As New ConcurrentDictionary(Of String, Decimal)
    Private ReadOnly Unsettled As New ConcurrentDictionary(Of String, Decimal)
    Public ReadOnly Certificate As X509Certificate2 = MakeCertificate()

    Sub Serve(client As TcpClient)
        Dim first(0) As Byte
        If client.Client.Receive(first, 0, 1, SocketFlags.Peek) = 0 Then Return
        Dim stream As Stream = client.GetStream()
        Dim overTls As Boolean = first(0) = &H16
        If overTls Then stream = Secure(stream)
        Do
            Dim request As String = ReadMessage(stream)
            If request Is Nothing Then Return
            Dim http As Boolean = Not request.StartsWith(ChrW(2)) AndAlso Not request.StartsWith("<")
            Dim reply As String = If(request.StartsWith(ChrW(2)), Shift4(request, overTls), If(http, Web(request, overTls), PcCharge(request)))
            Dim bytes As Byte() = Latin1.GetBytes(reply)
            stream.Write(bytes, 0, bytes.Length)
            stream.Flush()
            If http Then Return
        Loop
    End Sub

    ''' <summary>One whole message: a Shift4 frame, an XML_FILE or an HTTP request with its body; Nothing when closed.</summary>
    Function ReadMessage(stream As Stream) As String
        Dim buffer(16383) As Byte
        Dim text As String = ""
        Do
            Dim read As Integer = stream.Read(buffer, 0, buffer.Length)
            If read = 0 Then Return Nothing
            text &= Latin1.GetString(buffer, 0, read)
            If text.StartsWith(ChrW(2)) Then
                Dim etx As Integer = text.IndexOf(ChrW(3))
                If etx > 0 AndAlso text.Length > etx + 1 Then Return text.Substring(0, etx + 2)
            ElseIf text.StartsWith("<") Then
                If text.Contains("</XML_FILE>") Then Return text
            Else
                Dim headEnd As Integer = text.IndexOf(vbCrLf & vbCrLf)
                Dim length As Match = Regex.Match(text, "^Content-Length:\s*(\d+)", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                If headEnd > 0 AndAlso text.Length - headEnd - 4 >= If(length.Success, CInt(length.Groups(1).Value), 0) Then Return text
            End If
        Loop
    End Function

    ' ===== Shift4 =====

    ''' <summary>
    ''' A Shift4 request "$0" command(2) ticket(12) then the rest of the header, and fields FS+number+data. The reply
    ''' keeps the first 16 characters; at 17 "N" for done, else "E" and a six-digit code with the text in field 999.
    ''' </summary>
    Function Shift4(frame As String, secure As Boolean) As String
        Dim body As String = frame.Substring(1, frame.IndexOf(ChrW(3)) - 1)
        Dim lrc As Integer = 0
        For Each c As Char In body
            lrc = lrc Xor AscW(c)
        Next
        Dim parts As String() = body.Split(FS)
        Dim header As String = parts(0), command As String = Mid(header, 3, 2), invoice As String = ""
        Dim fields As New Dictionary(Of String, String)
        For Each part As String In parts.Skip(1)
            If part.Length >= 3 Then fields(part.Substring(0, 3)) = part.Substring(3)
        Next
        Dim card As String = Nothing
        ' Shift4 (TLS): "N000000000" merchant "0000000000" invoice(10) card; Shift4P2PE/EMV: "N" 29 zeros invoice(10).
        Dim m As Match = Regex.Match(header, "^.{16}N0{9}.*?0{10}(\d{10})(\d*)$")
        If secure AndAlso m.Success Then
            invoice = m.Groups(1).Value
            card = m.Groups(2).Value
        Else
            invoice = Mid(header, 47, 10)
        End If
        If String.IsNullOrEmpty(card) Then card = TrackCard(body)
        If String.IsNullOrEmpty(card) AndAlso fields.ContainsKey("039") Then Tokens.TryGetValue(Left(fields("039"), 16), card)
        Dim block As String = If(fields.ContainsKey("001"), fields("001"), "")

        Dim problem As String = "", reply As String = "", note As String = ""
        If AscW(frame(frame.Length - 1)) <> lrc Then
            problem = "000001BAD LRC"
        ElseIf Not secure AndAlso command <> "CE" AndAlso (Not fields.ContainsKey("094") OrElse fields("094").Trim() = "") Then
            problem = "000002NO ACCESS TOKEN"
        Else
            Select Case command
                Case "CE"       ' access token for an auth token and client GUID
                    Dim auth As String = If(fields.ContainsKey("095"), fields("095"), "")
                    If auth.Length <= 51 OrElse auth.Substring(0, 51).Trim() = "" Then
                        problem = "000003INVALID AUTH TOKEN"
                    Else
                        reply = FS & "094" & Digest(auth.Substring(0, 51).Trim() & "|" & auth.Substring(51))
                    End If
                Case "E0", "CD"     ' token of a card: GetToken, card read (GetMetaToken, CardRead)
                    If Not Luhn(card) Then
                        problem = If(String.IsNullOrEmpty(card), "000004NO CARD READ", "000005INVALID CARD")
                    Else
                        Dim token As String = NewToken(card)
                        reply = FS & "001" & CardType(card) & Left(Mid(block, 3).PadRight(51), 51) & If(command = "CD", FS & "086" & "  " & token, FS & "039" & token)
                    End If
                Case "1D"       ' sale
                    Dim amounts As Match = Regex.Match(block, "(\d{14})(\d{14}) {11}")
                    Dim amount As Decimal = If(amounts.Success, CDec(amounts.Groups(1).Value) / 100, 0)
                    Dim approved As Boolean = Luhn(card) AndAlso amount > 0
                    Dim code As String = If(approved, (NextId() Mod 1000000).ToString("000000").PadRight(10), Space(10))
                    If approved Then Sales(invoice) = amount
                    note = If(approved, "approved " & code.Trim(), "declined") & " " & amount.ToString("0.00", CultureInfo.InvariantCulture)
                    reply = FS & "001" & If(Luhn(card), CardType(card), "??") & Left(Mid(block, 3).PadRight(51), 51) & " " & If(approved, "A", "D") & code
                    If Luhn(card) Then reply &= FS & "039" & NewToken(card)
                Case "08"       ' void by the sale's invoice
                    Dim amount As Decimal
                    If Not Sales.TryRemove(invoice, amount) Then problem = "000006INVOICE NOT FOUND"
                Case "96"       ' cancel what the terminal does
                Case Else
                    problem = "000007UNSUPPORTED " & command
            End Select
        End If
        Dim answer As String = If(problem = "", Left(header, 16) & "N" & Mid(header, 18) & reply, Left(header, 16) & "E" & Left(problem, 6) & FS & "999" & problem.Substring(6))
        Dim lrcOut As Integer = 3
        For Each c As Char In answer
            lrcOut = lrcOut Xor AscW(c)
        Next
        Record("Shift4", If(secure, "TLS", "TCP"), command, Mid(header, 5, 12).Trim(), invoice, If(card Is Nothing, "", Right(card, 4)), If(problem = "", "N " & note, problem))
        Return ChrW(2) & answer & ChrW(3) & ChrW(lrcOut)
    End Function

    ' ===== PC Charge =====

    ''' <summary>COMMAND 1 sale, 3 void by INTRN_SEQ_NUM, 31 settle the merchant's open sales, X1/X2 drawer sign off/on.</summary>
    Function PcCharge(request As String) As String
        Dim tag = Function(name As String) Regex.Match(request, "<" & name & ">(.*?)</" & name & ">").Groups(1).Value
        Dim command As String = tag("COMMAND"), merchant As String = tag("MERCH_NUM")
        Dim result As String, auth As String = "", sequence As String = tag("INTRN_SEQ_NUM")
        Select Case command
            Case "1"
                Dim card As String = tag("ACCT_NUM")
                If Tokens.ContainsKey(card) Then card = Tokens(card)
                If card = "" Then card = TrackCard(tag("TRACK_DATA"))
                Dim amount As Decimal
                Decimal.TryParse(tag("TRANS_AMOUNT"), NumberStyles.Number, CultureInfo.InvariantCulture, amount)
                If Not Luhn(card) Then
                    result = "DECLINED" : auth = "INVALID CARD"
                ElseIf amount <= 0 Then
                    result = "DECLINED" : auth = "INVALID AMOUNT"
                Else
                    result = "CAPTURED"
                    auth = (NextId() Mod 1000000).ToString("000000")
                    sequence = NextId().ToString()
                    Unsettled(merchant & "|" & sequence) = amount
                End If
            Case "3"
                Dim amount As Decimal
                result = If(Unsettled.TryRemove(merchant & "|" & sequence, amount), "VOIDED", "NOT FOUND")
            Case "31"
                Dim batch = Unsettled.Where(Function(s) s.Key.StartsWith(merchant & "|")).ToList()
                Dim amount As Decimal
                For Each sale In batch
                    Unsettled.TryRemove(sale.Key, amount)
                Next
                result = "Processed"
                sequence = NextId().ToString()
                auth = $"{batch.Count} sales {batch.Sum(Function(s) s.Value):0.00}"
            Case "X1", "X2"
                result = "Accepted"
            Case Else
                result = "UNSUPPORTED"
        End Select
        Record("PCCharge", command, merchant, tag("TICKET_NUM"), tag("TRANS_AMOUNT"), result, auth, sequence)
        Return $"<XML_FILE><XML_RESPONSE><RESULT>{result}</RESULT><AUTH_CODE>{auth}</AUTH_CODE><INTRN_SEQ_NUM>{sequence}</INTRN_SEQ_NUM><TICKET_NUM>{tag("TICKET_NUM")}</TICKET_NUM></XML_RESPONSE></XML_FILE>"
    End Function

    ' ===== HTTP: FreedomPay (plain) and Elavon (TLS) =====

    Function Web(request As String, secure As Boolean) As String
        Dim body As String = request.Substring(request.IndexOf(vbCrLf & vbCrLf) + 4)
        Dim answer As String = If(secure, Elavon(body), FreedomPay(body))
        Return $"HTTP/1.0 200 OK{vbCrLf}Content-Type: text/xml{vbCrLf}Content-Length: {Latin1.GetByteCount(answer)}{vbCrLf}Connection: close{vbCrLf}{vbCrLf}{answer}"
    End Function

    ''' <summary>A POSRequest; only RequestType Void is served: Decision A and ErrorCode 100 once per RequestId.</summary>
    Function FreedomPay(body As String) As String
        Dim request As XElement = XElement.Parse(body)
        Dim value = Function(name As String) If(request.Element(name)?.Value, "")
        Dim amount As Decimal
        Decimal.TryParse(value("ChargeAmount"), NumberStyles.Number, CultureInfo.InvariantCulture, amount)
        Dim code As String = "100"
        If value("RequestType") <> "Void" Then
            code = "102"
        ElseIf amount <= 0 OrElse value("RequestId") = "" Then
            code = "101"
        ElseIf Not Sales.TryAdd("FreedomPay void " & value("RequestId"), amount) Then
            code = "103"
        End If
        Record("FreedomPay", value("RequestType"), value("StoreId"), value("TerminalId"), value("InvoiceNumber"), value("RequestId"), value("ChargeAmount"), code)
        Return New XElement("POSResponse", New XElement("Decision", If(code = "100", "A", "R")), New XElement("ErrorCode", code),
                            New XElement("RequestId", value("RequestId")), New XElement("MerchantReferenceCode", value("MerchantReferenceCode"))).ToString()
    End Function

    ''' <summary>A ProtoBase batch of API_Field pairs; field 0001 is 37 (token), 02 (sale) or 11 (void by reference 0007).</summary>
    Function Elavon(body As String) As String
        Dim batch As XElement = XElement.Parse(body.Substring(body.IndexOf("<ProtoBase")))
        Dim fields As Dictionary(Of String, String) = batch.Descendants("API_Field").ToDictionary(Function(f) f.Element("Field_Number").Value, Function(f) f.Element("Field_Value").Value)
        Dim field = Function(number As String) If(fields.ContainsKey(number), fields(number), "")
        Dim card As String = field("0003")
        If Tokens.ContainsKey(card) Then card = Tokens(card) Else If Not card.All(AddressOf Char.IsDigit) Then card = TrackCard(card)
        Dim amount As Decimal
        Decimal.TryParse(field("0002"), NumberStyles.Number, CultureInfo.InvariantCulture, amount)
        Dim answer As New Dictionary(Of String, String) From {{"1003", "0000"}, {"1004", "APPROVED"}}
        Select Case field("0001")
            Case "37", "02"
                If Not Luhn(card) Then
                    answer("1003") = "0014" : answer("1004") = "INVALID CARD"
                ElseIf field("0001") = "02" AndAlso amount <= 0 Then
                    answer("1003") = "0013" : answer("1004") = "INVALID AMOUNT"
                Else
                    answer("0003") = NewToken(card)
                    answer("7007") = NextId().ToString()
                    If field("0001") = "02" Then
                        answer("0006") = (NextId() Mod 1000000).ToString("000000")
                        Sales("Elavon " & answer("7007")) = amount
                    End If
                End If
            Case "11"
                If Not Sales.TryRemove("Elavon " & field("0007"), amount) Then answer("1003") = "0001" : answer("1004") = "NOT FOUND"
            Case Else
                answer("1003") = "0012" : answer("1004") = "UNSUPPORTED"
        End Select
        Record("Elavon", field("0001"), field("0007"), field("0002"), If(card = "", "", Right(card, 4)), answer("1003"), answer("1004"))
        Return New XElement("ProtoBase_Transaction_Batch", New XElement("Transaction",
            answer.Select(Function(a) New XElement("API_Field", New XElement("Field_Number", a.Key), New XElement("Field_Value", a.Value))))).ToString()
    End Function

    ' ===== Cards =====

    ''' <summary>The card number in track 2 (";PAN=...") or track 1 ("%B...PAN^") data, or "".</summary>
    Function TrackCard(data As String) As String
        Dim m As Match = Regex.Match(If(data, ""), ";?(\d{12,19})=|%B(\d{12,19})\^")
        Return m.Groups(1).Value & m.Groups(2).Value
    End Function

    Function CardType(card As String) As String
        Select Case Left(card, 1)
            Case "4" : Return "VS"
            Case "5" : Return "MC"
            Case "3" : Return "AX"
            Case Else : Return "NS"
        End Select
    End Function

    ''' <summary>A 16-character token for the card, kept to stand for it later.</summary>
    Function NewToken(card As String) As String
        Dim token As String = "8" & NextId().ToString("0000000000") & Right(card, 4) & "T"
        Tokens(token) = card
        Return token
    End Function

    Function Digest(text As String) As String
        Return Convert.ToHexString(Security.Cryptography.SHA256.HashData(Encoding.UTF8.GetBytes(text))).Substring(0, 32)
    End Function

    ''' <summary>
    ''' The server side of TLS on the stream, with the listeners' certificate. TLS 1.0 and 1.1 stay on beside 1.2 and 1.3:
    ''' Mono's SmtpClient offers only TLS 1.0.
    ''' </summary>
    Function Secure(stream As Stream) As Net.Security.SslStream
        Dim tls As New Net.Security.SslStream(stream)
#Disable Warning SYSLIB0039
        tls.AuthenticateAsServer(New Net.Security.SslServerAuthenticationOptions With {.ServerCertificate = Certificate,
            .EnabledSslProtocols = Security.Authentication.SslProtocols.Tls Or Security.Authentication.SslProtocols.Tls11 Or Security.Authentication.SslProtocols.Tls12 Or Security.Authentication.SslProtocols.Tls13})
#Enable Warning SYSLIB0039
        Return tls
    End Function

    ''' <summary>
    ''' The certificate of the TLS listeners: $VALET_RUN_DIR/stubs/stand-in.pfx, made (with its stand-in.crt, which Mono
    ''' may be told to trust) when missing. Its subject holds the names the product's certificate checks look for.
    ''' </summary>
    Function MakeCertificate() As X509Certificate2
        Dim pfx As String = Path.Combine(Folder, "stubs", "stand-in.pfx")
        If File.Exists(pfx) Then Return X509CertificateLoader.LoadPkcs12FromFile(pfx, Nothing)
        Using rsa = Security.Cryptography.RSA.Create(2048)
            Dim request As New CertificateRequest("CN=BRAMEVEX-Shift4 PPCSignedByCA2 Elavon stand-in", rsa, Security.Cryptography.HashAlgorithmName.SHA256, Security.Cryptography.RSASignaturePadding.Pkcs1)
            Dim names As New SubjectAlternativeNameBuilder()
            names.AddIpAddress(IPAddress.Loopback)
            names.AddDnsName("localhost")
            names.AddDnsName("127.0.0.1")
            request.CertificateExtensions.Add(names.Build())
            request.CertificateExtensions.Add(New X509BasicConstraintsExtension(True, False, 0, False))
            Using made As X509Certificate2 = request.CreateSelfSigned(DateTimeOffset.Now.AddDays(-1), DateTimeOffset.Now.AddYears(5))
                Directory.CreateDirectory(Path.GetDirectoryName(pfx))
                File.WriteAllBytes(pfx, made.Export(X509ContentType.Pfx))
                File.WriteAllText(Path.ChangeExtension(pfx, ".crt"), made.ExportCertificatePem())
                Return X509CertificateLoader.LoadPkcs12(made.Export(X509ContentType.Pfx), Nothing)
            End Using
        End Using
    End Function
End Module

' Stand-ins for the TCP services outside the product, in one console program on 127.0.0.1:
' - an SMTP sink for the receipt, alert and forgot-password mails (Smtp.vb);
' - the hotel PMS interface: the "PNG" ping and the fixed-width postings (HotelPms.vb);
' - the card processors that ElriRia and RequestProcessor talk to on one port: Shift4 framed messages (plain TCP or
'   TLS), PC Charge XML over TLS, Elavon over HTTPS and FreedomPay over HTTP (Cards.vb).
' Each records what it was sent and answered, one line per message in $VALET_RUN_DIR/stubs/<name>.log (VALET_RUN_DIR
' defaults to /tmp/valet-run); the mails go to $VALET_RUN_DIR/mail/<n>.eml.
'
' Usage: OPENSSL_CONF=stubs/Services/Listeners/openssl.cnf dotnet stubs/Services/Listeners/bin/Listeners.dll SMTP_PORT PMS_PORT CARD_PORT
'   openssl.cnf lets TLS 1.0 through, the only TLS that Mono's SmtpClient speaks. The TLS certificate is kept in
'   $VALET_RUN_DIR/stubs/stand-in.pfx (made at start when missing) with stand-in.crt beside it;
'   Mono checks the certificate of mail (STARTTLS) and Elavon (HTTPS) servers against its trust store, so those two
'   reach these listeners only once stand-in.crt is trusted there (cert-sync --user stand-in.crt).
Module Program
    Public ReadOnly Folder As String = If(Environment.GetEnvironmentVariable("VALET_RUN_DIR"), "/tmp/valet-run")
    Public ReadOnly Latin1 As Encoding = Encoding.Latin1
    Private ReadOnly RecordLock As New Object
    Private LastId As Long = 1000

    Sub Main(args As String())
        If args.Length < 3 Then
            Console.Error.WriteLine("Usage: Listeners SMTP_PORT PMS_PORT CARD_PORT")
            Environment.Exit(2)
        End If
        Console.WriteLine($"TLS certificate {Cards.Certificate.Thumbprint}")
        Listen(CInt(args(0)), AddressOf Smtp.Serve)
        Listen(CInt(args(1)), AddressOf HotelPms.Serve)
        Listen(CInt(args(2)), AddressOf Cards.Serve)
        Console.WriteLine($"Listening on 127.0.0.1: SMTP {args(0)}, hotel PMS {args(1)}, card processors {args(2)}")
        Thread.Sleep(Timeout.Infinite)
    End Sub

    ''' <summary>Serves each connection to the port on a thread of its own.</summary>
    Sub Listen(port As Integer, serve As Action(Of TcpClient))
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Dim accept As New Thread(
            Sub()
                Do
                    Dim client As TcpClient = listener.AcceptTcpClient()
                    ThreadPool.QueueUserWorkItem(
                        Sub()
                            Try
                                serve(client)
                            Catch ex As Exception
                                Console.Error.WriteLine($"{Now:s} port {port}: {ex.GetType().Name}: {ex.Message} {ex.InnerException?.Message}")
                            Finally
                                client.Close()
                            End Try
                        End Sub)
                Loop
            End Sub) With {.IsBackground = True}
        accept.Start()
    End Sub

    ''' <summary>Appends one line of tab-separated fields to the record of a stand-in.</summary>
    Public Sub Record(name As String, ParamArray fields() As Object)
        SyncLock RecordLock
            Directory.CreateDirectory(Path.Combine(Folder, "stubs"))
            File.AppendAllText(Path.Combine(Folder, "stubs", name & ".log"), Now.ToString("yyyy-MM-dd HH:mm:ss") & vbTab & String.Join(vbTab, fields) & vbLf)
        End SyncLock
    End Sub

    Public Function NextId() As Long
        Return Interlocked.Increment(LastId)
    End Function

    ''' <summary>The Luhn check that card numbers pass.</summary>
    Public Function Luhn(pan As String) As Boolean
        If String.IsNullOrEmpty(pan) OrElse pan.Length < 12 OrElse Not pan.All(AddressOf Char.IsDigit) Then Return False
        Dim sum As Integer = 0
        For i As Integer = 0 To pan.Length - 1
            Dim d As Integer = AscW(pan(pan.Length - 1 - i)) - 48
            If i Mod 2 = 1 Then d = If(d * 2 > 9, d * 2 - 9, d * 2)
            sum += d
        Next
        Return sum Mod 10 = 0
    End Function
End Module

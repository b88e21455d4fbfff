' What the stand-ins of this web application share (it stands in for the SOAP, WCF and REST services outside the
' product, one .asmx or .svc per service, under /stubs):
' - the accounts and reservations they are given, in App_Data (accounts.txt, reservations.txt, skidata.txt);
' - the record of what each stand-in was sent and answered: one line per call in $VALET_RUN_DIR/stubs/<name>.log
'   (VALET_RUN_DIR defaults to /tmp/valet-run);
' - the sign-in token of the user directory, which any stand-in can check, and the Luhn check of card numbers.
' What each stand-in keeps beyond that lives in its own class, in memory.
Public Module Store
    Private ReadOnly RecordLock As New Object
    Private LastId As Long = 1000
    Private ReadOnly Cars As New ConcurrentDictionary(Of String, Boolean)

    ''' <summary>Appends one line of tab-separated fields to the record of a stand-in.</summary>
    Public Sub Record(name As String, ParamArray fields() As Object)
        Dim folder As String = Path.Combine(If(Environment.GetEnvironmentVariable("VALET_RUN_DIR"), "/tmp/valet-run"), "stubs")
        SyncLock RecordLock
            Directory.CreateDirectory(folder)
            File.AppendAllText(Path.Combine(folder, name & ".log"), Now.ToString("yyyy-MM-dd HH:mm:ss") & vbTab & String.Join(vbTab, fields) & vbLf)
        End SyncLock
    End Sub

    ''' <summary>A number not given out before by this application.</summary>
    Public Function NextId() As Long
        Return Threading.Interlocked.Increment(LastId)
    End Function

    ''' <summary>The rows of App_Data/name.txt split at "|", without blank lines and "#" comments.</summary>
    Public Function Rows(name As String) As List(Of String())
        Dim lines As String() = File.ReadAllLines(Path.Combine(HttpRuntime.AppDomainAppPath, "App_Data", name & ".txt"))
        Return lines.Where(Function(l) l.Trim() <> "" AndAlso Not l.StartsWith("#")).Select(Function(l) l.Split("|"c)).ToList()
    End Function

    ''' <summary>The row of reservations.txt with the barcode, or Nothing.</summary>
    Public Function Reservation(barcode As String) As String()
        Return Rows("reservations").FirstOrDefault(Function(r) String.Equals(r(0), barcode, StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>The secret of an account of a service in accounts.txt, or Nothing.</summary>
    Public Function Secret(service As String, account As String) As String
        Dim row As String() = Rows("accounts").FirstOrDefault(Function(r) r(0) = service AndAlso String.Equals(r(1), account, StringComparison.OrdinalIgnoreCase))
        Return If(row Is Nothing, Nothing, row(2))
    End Function

    ''' <summary>True when accounts.txt gives the account of the service that secret.</summary>
    Public Function Accepts(service As String, account As String, secret As String) As Boolean
        Dim known As String = Store.Secret(service, account)
        Return known IsNot Nothing AndAlso known = secret
    End Function

    ''' <summary>The token the user directory's Login gives: the user name and a digest of the credentials.</summary>
    Public Function MakeToken(user As String, password As String) As String
        Using sha = Security.Cryptography.SHA256.Create()
            Return user & "." & BitConverter.ToString(sha.ComputeHash(Text.Encoding.UTF8.GetBytes(user & "|" & password))).Replace("-", "").Substring(0, 32)
        End Using
    End Function

    ''' <summary>True for a token that Login gives for a user of accounts.txt.</summary>
    Public Function IsToken(token As String) As Boolean
        If String.IsNullOrEmpty(token) OrElse Not token.Contains(".") Then Return False
        Dim user As String = token.Substring(0, token.LastIndexOf("."c))
        Dim password As String = Secret("UserService", user)
        Return password IsNot Nothing AndAlso MakeToken(user, password) = token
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

    ''' <summary>
    ''' A car of a reservation partner enters (entering) or leaves the lot. Returns "" when the move fits what the
    ''' partner knows of the car (in after out, out after in), else why not.
    ''' </summary>
    Public Function Move(partner As String, reservation As String, entering As Boolean) As String
        If String.IsNullOrEmpty(reservation) Then Return "No reservation given."
        Dim key As String = partner & "|" & reservation
        Dim inside As Boolean = Cars.ContainsKey(key) AndAlso Cars(key)
        If entering = inside Then Return If(entering, "Reservation " & reservation & " is already in.", "Reservation " & reservation & " has not entered.")
        Cars(key) = entering
        Return ""
    End Function
End Module

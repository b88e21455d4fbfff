' Shared helpers for WPF image loading, SMTP mail, a database-side clock, HTTP and JSON calls, and
' rendering a SqlCommand as runnable T-SQL. GetSmallBitmapImage checks the image with ImageExists,
' then cleans its path with RemoveDoubleWhack. ImageExists and GetArrivalClientListFromUrl both
' probe a URL through the native wininet check before sending an HttpWebRequest. CommandAsSql
' formats each parameter value through ParameterValueForSQL. Most methods catch failures and
' return a fallback value, while SendEmail lets exceptions reach the caller.
Imports System.Web.Script.Serialization

Public Class UtilsHandler
    ''' <summary>
    ''' One logger shared by every method; SendEmail and CallRestJsonService write their progress
    ''' and errors through it.
    ''' </summary>
    Private Shared _log As LogHandler = New LogHandler("CVPS")

    ''' <summary>
    ''' Native connectivity probe called before an HTTP request; callers treat a zero return as
    ''' unreachable and any nonzero return as reachable.
    ''' </summary>
    <Runtime.InteropServices.DllImport("wininet.dll", EntryPoint:="InternetCheckConnectionA")>
    Private Shared Function InternetCheckConnection(ByVal lpszUrl As String, ByVal dwFlags As Integer, ByVal dwReserved As Integer) As Integer
    End Function


    ''' <summary>
    ''' Remove duplicate \\ in path
    ''' </summary>
    Public Shared Function RemoveDoubleWhack(ByVal path As String) As String
        ' The VB literals here hold three and two backslashes, so "\\srv\\img\\a.png" becomes
        ' "\srv\img\a.png" after both replacements.
        Dim filteredPath As String = path.Replace("\\\", "\")
        filteredPath = filteredPath.Replace("\\", "\")
        ' Collapsing also strips one backslash from a UNC prefix, so a leading backslash gets
        ' another one back: "\srv\img\a.png" becomes "\\srv\img\a.png". An empty path makes
        ' Substring throw here.
        If filteredPath.Substring(0, 1).Equals("\") Then
            filteredPath = String.Format("\{0}", filteredPath)
        End If
        If path.StartsWith("http") Then
            filteredPath = filteredPath.Replace("\", "/")
        End If
        Return filteredPath
    End Function

    ''' <summary>
    ''' check if file exists
    ''' </summary>
    Public Shared Function ImageExists(ByVal ImageFilePath As String) As Boolean
        Dim result As Boolean = True
        Dim objResponse As System.Net.HttpWebResponse = Nothing

        Try
            ' Only a path that starts with "http" selects the web check.
            If Not ImageFilePath.StartsWith("http") Then
                ' An empty local path skips the check and keeps the initial True.
                If Len(ImageFilePath) > 0 Then
                    ' Dir returns the matching file name, or an empty string when no file matches.
                    If Len(Dir(ImageFilePath, FileAttribute.Normal)) > 0 Then
                        result = True
                    Else
                        result = False
                    End If
                End If
            Else
                Try
                    ' The Integer result converts implicitly to Boolean, so any nonzero value
                    ' counts as reachable.
                    If InternetCheckConnection(ImageFilePath, 1, 0) Then
                        Dim request As System.Net.HttpWebRequest = System.Net.HttpWebRequest.Create(ImageFilePath)
                        ' GetResponse throws for error statuses such as 404, so the catch below
                        ' turns a missing web image into False.
                        objResponse = request.GetResponse
                        result = True
                    Else
                        result = False
                    End If

                Catch ex As Exception
                    result = False
                Finally
                    ' Closing the response releases the connection whether the request succeeded
                    ' or threw.
                    If Not objResponse Is Nothing Then
                        objResponse.Close()
                    End If
                    objResponse = Nothing
                End Try

            End If
        Catch ex As Exception

            result = False
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Get the text file and return the contents
    ''' </summary>
    Public Shared Function GetArrivalClientListFromUrl(ByVal Url As String) As String
        Dim result As String = String.Empty
        Dim objResponse As System.Net.HttpWebResponse = Nothing

        Try
            Try
                ' When the probe returns zero, no request is made and the method returns an empty
                ' string.
                If Not InternetCheckConnection(Url, 1, 0) = 0 Then
                    Dim request As System.Net.HttpWebRequest = System.Net.HttpWebRequest.Create(Url)
                    objResponse = request.GetResponse
                End If
            Catch ex As Exception

            Finally
                ' The read happens in Finally, so it runs only when a response was obtained. A
                ' request failure leaves objResponse Nothing and the result empty.
                If Not objResponse Is Nothing Then
                    ' Uses the system default encoding but lets a byte order mark in the stream
                    ' override it.
                    Dim sr As System.IO.StreamReader = New System.IO.StreamReader(objResponse.GetResponseStream, System.Text.Encoding.Default, True)

                    ' ReadToEnd consumes the whole stream, so this loop runs at most once.
                    While sr.Peek() >= 0
                        result = sr.ReadToEnd()
                    End While
                    sr = Nothing

                    objResponse.Close()

                End If
                objResponse = Nothing
            End Try
        Catch ex As Exception

        End Try
        Return result
    End Function

    ''' <summary>
    ''' create small image 80x80
    ''' </summary>
    Public Shared Function GetSmallBitmapImage(ByVal Path As String, Optional ByVal DecodePixelHeight As Integer = 80, Optional ByVal DecodePixelWidth As Integer = 80) As Windows.Media.Imaging.BitmapImage
        ' Returns Nothing when the image is missing or loading fails, so callers must check before
        ' binding the result.
        Dim source As Windows.Media.Imaging.BitmapImage = New Windows.Media.Imaging.BitmapImage
        Try
            If ImageExists(Path) Then
                ' WPF requires the decode size and source to be set between BeginInit and EndInit.
                ' Setting only one dimension lets WPF scale the other to keep the aspect ratio.
                source.BeginInit()
                ' A zero or negative size leaves that dimension unset.
                If DecodePixelHeight > 0 Then
                    source.DecodePixelHeight = DecodePixelHeight
                End If
                If DecodePixelWidth > 0 Then
                    source.DecodePixelWidth = DecodePixelWidth
                End If

                ' The path is cleaned first so a UNC or http path with doubled backslashes still
                ' forms a valid Uri.
                source.UriSource = New Uri(UtilsHandler.RemoveDoubleWhack(Path))
                source.EndInit()
            Else
                source = Nothing
            End If
        Catch ex As Exception
            source = Nothing
        End Try
        Return source
    End Function

    Public Shared Function GetCurrentMemory() As Long
        ' Private bytes of this process, in bytes.
        Return Diagnostics.Process.GetCurrentProcess.PrivateMemorySize64
    End Function

    ''' <summary>
    ''' SendEmail
    ''' </summary>
    Public Shared Sub SendEmail(ByVal _EmailAddresses As String, ByVal strAttachments As String, ByVal Title As String, ByVal From As String, ByVal Body As String, ByVal Server As String, ByVal Login As String, ByVal Password As String, ByVal port As String)
        Dim _EmailMessage As New System.Net.Mail.MailMessage()
        Try
            With _EmailMessage
                .From = New System.Net.Mail.MailAddress(From)
                'verify if there is more than one email in the config
                Dim strEmailArray() As String = _EmailAddresses.Split(";")
                For Each Email As String In strEmailArray
                    If Email <> "" Then
                        .To.Add(Email.Trim(" "))
                    End If
                Next
                .Subject = Title
                .Body = Body
                'attachments
                If Not strAttachments.Equals(String.Empty) Then
                    Dim strAttArray() As String = strAttachments.Split(";")
                    Dim attachment As String
                    For Each attachment In strAttArray
                        If attachment <> "" Then
                            .Attachments.Add(New System.Net.Mail.Attachment(attachment))
                        End If
                    Next
                End If

            End With

            ' An empty server builds the message but sends nothing.
            Select Case Server
                Case String.Empty
                Case Else
                    ' ServicePointManager is process-wide, so this callback stays in force for
                    ' every later TLS connection in the process, not only this send.
                    System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf AcceptAllCertifications
                    Dim _SMTPClient As New System.Net.Mail.SmtpClient()
                    ' With a login, the message is sent with explicit credentials and SSL on.
                    ' Without one, it uses the process's default credentials with SSL off.
                    If Not String.IsNullOrEmpty(Login) Then
                        _log.Info("Email sent  UseDefaultCredentials = False ")
                        System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf AcceptAllCertifications
                        _SMTPClient.UseDefaultCredentials = False
                        _SMTPClient.Credentials = New System.Net.NetworkCredential(Login, Password)
                        _SMTPClient.Host = Server
                        ' The port string is converted implicitly. A non-numeric value throws
                        ' to the caller, as a failed send does.
                        _SMTPClient.Port = port
                        _SMTPClient.EnableSsl = True
                        _SMTPClient.Send(_EmailMessage)
                    Else
                        _log.Info("Email sent  UseDefaultCredentials = True ")
                        _SMTPClient.UseDefaultCredentials = True
                        _SMTPClient.Host = Server
                        _SMTPClient.Port = port
                        _SMTPClient.EnableSsl = False
                        _SMTPClient.Send(_EmailMessage)
                    End If
            End Select
        Finally
            ' Disposing the message also disposes its attachments, which closes the attached files
            ' even when the send throws.
            _EmailMessage.Dispose()
        End Try
    End Sub

    Public Shared Function AcceptAllCertifications(ByVal sender As Object, ByVal certification As System.Security.Cryptography.X509Certificates.X509Certificate, ByVal chain As System.Security.Cryptography.X509Certificates.X509Chain, ByVal sslPolicyErrors As System.Net.Security.SslPolicyErrors) As Boolean
        ' Accepts the server certificate only when validation reported no policy errors; any error
        ' rejects it and the send fails.
        Return sslPolicyErrors = System.Net.Security.SslPolicyErrors.None
    End Function

    Public Shared Function Now(Optional ByVal conn As SqlClient.SqlConnection = Nothing) As DateTime
        Dim DateNow As DateTime
        Dim cmd As SqlClient.SqlCommand
        Dim ds As DataSet = Nothing
        Try
            ' The current time comes from the database, adjusted by a database function, so it
            ' does not depend on the local clock.
            cmd = New SqlClient.SqlCommand("select dbo.fn_GetDateTimeOffSetHours(getdate())")
            cmd.CommandType = CommandType.Text
            cmd.Parameters.Clear()
            ' Without a connection argument, the command goes to the helper with no connection
            ' set.
            If conn IsNot Nothing Then
                cmd.Connection = conn
            End If

            ds = ConnectionHelper.GetDataSetFromCommand(cmd)
            ' A failed query or an empty result leaves DateNow at DateTime.MinValue, which is what
            ' the caller then receives.
            If ds IsNot Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                DateNow = CDate(ds.Tables(0).Rows(0)(0))
            End If
        Catch ex As Exception
        Finally
            If cmd IsNot Nothing Then
                cmd.Dispose()
            End If
            cmd = Nothing
            If ds IsNot Nothing Then
                ds.Dispose()
                ds = Nothing
            End If
        End Try
        Return DateNow
    End Function

    ''' <summary>
    ''' Calls the configured REST service and interprets the JSON result
    ''' as an instance of type T.
    ''' </summary>
    ''' <typeparam name="T">The expected type of the returned object.</typeparam>
    ''' <param name="uri">The REST URI.</param>
    ''' <param name="requestBodyObject">A .NET object to serialize as JSON and use as the payload of this message (optional).</param>
    ''' <param name="method">The HTTP method. Default is PUT.</param>
    ''' <param name="username">The optional username for basic auth.</param>
    ''' <param name="password">The optional password for basic auth.</param>
    ''' <returns>A strongly-typed object of the expected return type.</returns>
    Public Shared Function CallRestJsonService(Of T)(ByVal uri As String, ByVal requestBodyObject As Object, Optional ByVal method As String = "PUT", Optional ByVal username As String = "", Optional ByVal password As String = "") As T
        ' These locals are late-bound Objects, so their member calls are resolved at run time.
        Dim jsonSerializer As Object, responseInstance As Object, sbuilder As Object, strBody As Object, sw As Object, responseContent As Object
        Try
            jsonSerializer = New JavaScriptSerializer()

            Dim request As System.Net.HttpWebRequest = System.Net.HttpWebRequest.Create(uri)
            ' 104857600 equals 100 × 1024 × 1024, which caps the JSON size the serializer accepts
            ' in either direction.
            jsonSerializer.MaxJsonLength = 104857600
            request.Method = method
            request.Accept = "application/json"
            request.ContentType = "application/json; charset=utf-8"
            If Not String.IsNullOrEmpty(username) Then
                ' The header is the Base64 of "user:pass" in the system default encoding. For
                ' example, "user" and "pw" give "Basic dXNlcjpwdw==". It is added only when a
                ' username is given.
                request.Headers("Authorization") = "Basic " & Convert.ToBase64String(System.Text.ASCIIEncoding.Default.GetBytes(Convert.ToString(username & Convert.ToString(":")) & password))
            End If
            ' Without a body object, no request stream is written and the request goes out with no
            ' content.
            If requestBodyObject IsNot Nothing Then

                sbuilder = New Text.StringBuilder()
                jsonSerializer.Serialize(requestBodyObject, sbuilder)
                strBody = sbuilder.ToString()
                _log.Info("CallRestJsonService : requestBody = {0}", strBody)

                ' ContentLength is the UTF-8 byte count, matching the writer below, which
                ' writes UTF-8 without a byte order mark.
                request.ContentLength = System.Text.Encoding.UTF8.GetByteCount(CStr(strBody))
                sw = New IO.StreamWriter(request.GetRequestStream, New System.Text.UTF8Encoding(False))
                sw.Write(strBody)
                sw.Close()
            End If

            Dim response As System.Net.HttpWebResponse = request.GetResponse()
            If response Is Nothing Then
                _log.Info("CallRestJsonService - response is nothing")
                Return Nothing
            End If

            responseContent = New IO.StreamReader(response.GetResponseStream).ReadToEnd.Trim()
            response.Close()
            _log.Info("CallRestJsonService responseContent : {0}", responseContent)
            ' The trimmed response text is parsed into T. Malformed JSON or a mismatched shape
            ' throws into the catch below.
            responseInstance = jsonSerializer.Deserialize(Of T)(responseContent)

            response = Nothing
            request = Nothing
        Catch ex As Exception
            ' Any failure, including an HTTP error status thrown by GetResponse, is logged, and
            ' the method returns Nothing, which is the default value of T.
            responseInstance = Nothing
            _log.Error("An error ocurred at CallRestJsonService.", ex)
        Finally
            jsonSerializer = Nothing
            sbuilder = Nothing
            strBody = Nothing
            sw = Nothing
            responseContent = Nothing
        End Try

        Return responseInstance
    End Function
    Public Shared Function ProcessRequest(ByVal URL As String, Optional ByVal requestBodyObject As Object = Nothing) As String
        Try
            Dim oJSONSerializer As JavaScriptSerializer
            Dim oRequest As Net.WebRequest
            Dim oTargetStream As IO.Stream
            Dim oWriteBuffer() As Byte
            Dim oResponse As System.Net.WebResponse
            Dim oResponseStream As IO.StreamReader
            Dim sResult As String

            oJSONSerializer = New JavaScriptSerializer
            ' Always sends a GET using the current process identity's default credentials.
            oRequest = System.Net.WebRequest.Create(URL)
            oRequest.Method = "GET"
            oRequest.Credentials = Net.CredentialCache.DefaultCredentials

            ' Make standard request to remote host
            If oRequest.Method <> "GET" Then
                oWriteBuffer = System.Text.UTF8Encoding.UTF8.GetBytes(oRequest.RequestUri.ToString())
                oRequest.ContentLength = oWriteBuffer.Length
                oRequest.ContentType = "application/json;"

                ' Write to request stream
                oTargetStream = oRequest.GetRequestStream()
                oTargetStream.Write(oWriteBuffer, 0, oWriteBuffer.Length)
                oTargetStream.Close()
            End If

            ' Read response
            oResponse = oRequest.GetResponse()
            ' The response body is read as text using the reader's default UTF-8 decoding.
            oResponseStream = New IO.StreamReader(oResponse.GetResponseStream())
            sResult = oResponseStream.ReadToEnd()

            oResponseStream.Close()

            Return sResult


        Catch ex As Exception
            ' On failure, the caller receives the exception text instead of the response body.
            Return ex.ToString
        End Try
    End Function
    Public Shared Function ParameterValueForSQL(ByVal sp As SqlClient.SqlParameter) As String

        Dim retval As String = ""

        ' Renders the parameter value as a T-SQL literal for CommandAsSql.
        Select Case sp.SqlDbType

            Case SqlDbType.Char, SqlDbType.DateTime, SqlDbType.NChar, _
             SqlDbType.NText, SqlDbType.NVarChar, SqlDbType.Text, _
             SqlDbType.VarChar, SqlDbType.Xml, SqlDbType.Date, _
             SqlDbType.Time, SqlDbType.DateTime2, SqlDbType.DateTimeOffset

                ' Text and date types are quoted, with embedded quotes doubled: O'Brien becomes
                ' 'O''Brien'. Dates are written with the current culture's ToString format.
                retval = "'" + sp.Value.ToString().Replace("'", "''") + "'"

            Case SqlDbType.Bit

                ' Bit values become 1 or 0 through ToBooleanOrDefault, with False as the fallback.
                retval = If(CBool(sp.Value.ToBooleanOrDefault(False)), "1", "0")

            Case Else

                ' Numbers and other types are written unquoted. For example, 42 stays 42.
                retval = sp.Value.ToString().Replace("'", "''")

        End Select

        Return retval

    End Function
    ''' <summary>
    ''' Builds a script that reproduces the command for a manual run. Text commands return their
    ''' text without parameter values. Other command types, apart from stored procedures, return an
    ''' empty string.
    ''' </summary>
    Public Shared Function CommandAsSql(ByVal sc As SqlClient.SqlCommand) As String

        Dim sql As New System.Text.StringBuilder()
        Dim firstParam As Boolean = True


        Select Case sc.CommandType

            Case CommandType.Text

                sql.AppendLine(sc.CommandText)

            Case CommandType.StoredProcedure

                ' For a procedure "p" with input @id = 5 and output @out, this produces: declare
                ' @return_value, declare @out = null, exec @return_value = [p] @id = 5, @out =
                ' @out output, then selects of the return value and @out.
                sql.AppendLine("declare @return_value int;")

                For Each sp As SqlClient.SqlParameter In sc.Parameters

                    If (sp.Direction = ParameterDirection.InputOutput) OrElse _
                     (sp.Direction = ParameterDirection.Output) Then

                        ' The variable reuses the parameter name and the SqlDbType name without
                        ' length or precision, so the name must start with "@" to be valid T-SQL.
                        sql.Append("declare " + sp.ParameterName + vbTab + sp.SqlDbType.ToString() + vbTab + "= ")

                        ' Output-only variables start as null, while InputOutput ones start with
                        ' the parameter's current value.
                        sql.AppendLine(If(sp.Direction = ParameterDirection.Output, "null", ParameterValueForSQL(sp)) + ";")

                    End If

                Next

                sql.AppendLine("exec @return_value = [" + sc.CommandText + "]")

                For Each sp As SqlClient.SqlParameter In sc.Parameters

                    If sp.Direction <> ParameterDirection.ReturnValue Then


                        ' firstParam puts a comma before every argument except the first.
                        ' ReturnValue parameters are left out because @return_value already
                        ' captures the return.
                        sql.Append(If(firstParam, vbTab, vbTab + ", "))

                        If firstParam Then firstParam = False

                        If sp.Direction = ParameterDirection.Input Then
                            sql.AppendLine(sp.ParameterName + " = " + ParameterValueForSQL(sp))
                        Else
                            ' Output and InputOutput arguments pass the declared variable so the
                            ' procedure can write back to it.
                            sql.AppendLine(sp.ParameterName + " = " + sp.ParameterName + " output")
                        End If
                    End If

                Next

                sql.AppendLine(";")
                ' Converting to varchar lets every captured value show as text in the results.
                sql.AppendLine("select 'Return Value' = convert(varchar, @return_value);")

                For Each sp As SqlClient.SqlParameter In sc.Parameters

                    If (sp.Direction = ParameterDirection.InputOutput) OrElse _
                     (sp.Direction = ParameterDirection.Output) Then

                        sql.AppendLine("select '" + sp.ParameterName + "' = convert(varchar, " + sp.ParameterName + ");")

                    End If

                Next

        End Select

        Return sql.ToString()

    End Function

End Class

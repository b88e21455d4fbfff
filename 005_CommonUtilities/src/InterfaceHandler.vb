' Talks to an external interface over TCP using pipe-delimited text. PingInterface sends a PNG
' request and reads the reply up to the |RCNT|0| end marker. ParseInterfaceResponse then pulls
' individual field values out of that reply by key. Results are reported as strings that begin
' with Success or Error.
Imports System.Net.Sockets
Imports System.Text


Public Class InterfaceHandler

    Protected Shared _log As New LogHandler("CVPS")

    ''' <summary>
    ''' Returns the text after the first occurrence of sSearch, up to the next carriage return, pipe
    ''' or end of string, or an empty string when sSearch is absent. For example, with sResponse
    ''' A|SUCC|Y|APPM|OK| and sSearch SUCC|, InStr gives 3, reading starts at 8 and stops at the
    ''' pipe at 9, yielding Y. The match is not anchored to a field boundary.
    ''' </summary>
    Public Shared Function ParseInterfaceResponse(sResponse As String, sSearch As String, Optional IsInteger As Boolean = False) As String

        Dim ParseString As String = String.Empty
        Dim inStrLocation As Int32 = 0
        Dim bFlag As Boolean = False

        inStrLocation = InStr(sResponse, sSearch)

        ' InStr is 1-based and returns 0 when the key is not found; any nonzero position converts
        ' to True.
        If inStrLocation Then
            Dim i As Integer = inStrLocation + sSearch.Length
            While i <= sResponse.Length And bFlag = False
                If Mid(sResponse, i, 1) <> vbCr And Mid(sResponse, i, 1) <> "|" Then
                    ParseString = ParseString & Mid(sResponse, i, 1)
                Else
                    bFlag = True
                End If
                i += 1
            End While
        End If


        ' A missing or non-numeric value becomes 0, so a missing key reads as 0 rather than as
        ' empty text.
        If IsInteger Then
            If Not IsNumeric(ParseString) Then
                ParseString = "0"
            End If
        End If
        Return ParseString

    End Function

    ''' <summary>
    ''' Success and the return value both start as error text; when a reply is parsed, both end up
    ''' holding the same Success:... or Error:No string. Exceptions from connecting or reading
    ''' propagate to the caller after Finally closes the socket.
    ''' </summary>
    Public Shared Function PingInterface(sHostIPAddress As String, iPortNumber As String, ByRef Success As String) As String

        Dim tcp As New TcpClient
        Dim ns As NetworkStream = Nothing
        Dim sMessage As String = String.Empty
        Dim sInterfaceRec As String = ""
        Success = "Error"
        Dim BytesToSend() As Byte
        Dim i As Integer
        Dim ReceiveBytes() As Byte
        Dim RecBytes As Integer
        Try

            If sHostIPAddress <> "" And iPortNumber <> 0 Then
                tcp.Connect(sHostIPAddress, iPortNumber)

                ns = tcp.GetStream
                ns.ReadTimeout = 5000

                If ns.CanWrite And ns.CanRead Then
                    ' Do a simple write.
                    sMessage = "PNG<EOF>"
                    BytesToSend = Encoding.ASCII.GetBytes(sMessage)
                    ns.Write(BytesToSend, 0, BytesToSend.Length)

                    ' Read the NetworkStream into a byte buffera.
                    ' if the interface has bytes for us, exits loop
                    i = 0
                    ' Waits up to about 5 seconds in 100 ms steps, with i counting elapsed
                    ' milliseconds; if nothing arrives, the Read below still blocks for up to the
                    ' 5000 ms ReadTimeout.
                    While Not ns.DataAvailable And i < 5000
                        System.Threading.Thread.Sleep(100)
                        i += 100
                    End While

                    ' Visual Basic array bounds are upper indices, so this buffer holds
                    ' ReceiveBufferSize + 1 bytes.
                    ReceiveBytes = New [Byte](tcp.ReceiveBufferSize) {}

                    ' Reads until the end marker arrives or the interface closes the connection.
                    Dim ReadCount As Integer
                    Do
                        ReadCount = ns.Read(ReceiveBytes, 0, CInt(tcp.ReceiveBufferSize))
                        sInterfaceRec &= System.Text.Encoding.ASCII.GetString(ReceiveBytes, 0, ReadCount)
                    Loop While ReadCount > 0 And Not sInterfaceRec.Contains("|RCNT|0|")
                    sInterfaceRec = Trim(sInterfaceRec)

                    If sInterfaceRec.Contains("|RCNT|0|") Then
                        RecBytes = InStr(sInterfaceRec, "|RCNT|0|")
                    End If

                    If RecBytes = 0 Then
                        sInterfaceRec = ""
                    Else
                        ' The marker is eight characters long, so keeping RecBytes + 7 characters
                        ' ends at its closing pipe and drops anything after it. With no marker,
                        ' RecBytes stays 0 and the reply is discarded, which later yields
                        ' Error:No.
                        sInterfaceRec = Mid(sInterfaceRec, 1, RecBytes + 7)
                    End If

                    _log.Info(String.Format("{0}:{1}", "sInterfaceRec", sInterfaceRec))

                    Dim Succ As String = ParseInterfaceResponse(sInterfaceRec, "SUCC|")

                    If Succ = "Y" Then
                        Success = String.Format("Success:{0}", ParseInterfaceResponse(sInterfaceRec, "APPM|"))
                        sMessage = Success
                        _log.Info(String.Format("{0}:{1}", "Success", Success))
                    Else
                        Success = "Error" + ":No"
                        _log.Info(String.Format("{0}:{1}", "Error", Success))
                        sMessage = Success
                    End If
                Else
                    _log.Info(String.Format("{0}:{1}", "sMessage", sMessage))
                    sMessage = "Error: Interface not available for accounting transaction."
                End If
            Else
                _log.Info(String.Format("{0}:{1}", "sMessage", sMessage))
                sMessage = "Error: Interface not available for accounting transaction. sHostIPAddress = Empty And iPortNumber = 0 "
            End If
        Finally
            If ns IsNot Nothing Then ns.Close()
            tcp.Close()
        End Try
        Return sMessage
    End Function

End Class

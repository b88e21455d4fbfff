' Reading and writing of TDS messages for the SQL Server stand-in (see Program.vb): packets, tokens, and the
' values of the types that the managed SqlClient sends and that result sets carry.

' One request from the client, read front to back.
Class TdsIn
    ReadOnly d As Byte()
    Public Pos As Integer

    Sub New(data As Byte())
        d = data
    End Sub

    ReadOnly Property More As Boolean
        Get
            Return Pos < d.Length
        End Get
    End Property

    Function Peek() As Integer
        Return d(Pos)
    End Function

    Function B() As Integer
        Pos += 1
        Return d(Pos - 1)
    End Function

    Function U16() As Integer
        Pos += 2
        Return BitConverter.ToUInt16(d, Pos - 2)
    End Function

    Function I32() As Integer
        Pos += 4
        Return BitConverter.ToInt32(d, Pos - 4)
    End Function

    Function I64() As Long
        Pos += 8
        Return BitConverter.ToInt64(d, Pos - 8)
    End Function

    Function Bytes(n As Integer) As Byte()
        Dim r(n - 1) As Byte
        Buffer.BlockCopy(d, Pos, r, 0, n)
        Pos += n
        Return r
    End Function

    Function Chars(n As Integer) As String
        Pos += n * 2
        Return Encoding.Unicode.GetString(d, Pos - n * 2, n * 2)
    End Function

    Function BStr() As String
        Return Chars(B())
    End Function

    Function Rest() As String
        Return Chars((d.Length - Pos) \ 2)
    End Function

    ' ALL_HEADERS (transaction descriptor, notifications) leads batches, RPCs and transaction requests.
    Sub SkipAllHeaders()
        Pos = BitConverter.ToInt32(d, 0)
    End Sub

    ' PLP: total length, then chunks up to a zero-length one. Nothing for NULL.
    Function Plp() As Byte()
        If I64() = -1 Then Return Nothing
        Dim ms As New MemoryStream()
        Do
            Dim n = I32()
            If n = 0 Then Return ms.ToArray()
            ms.Write(d, Pos, n)
            Pos += n
        Loop
    End Function

    ' One RPC parameter value: TYPE_INFO then the value, as the .NET value Npgsql sends (Nothing for NULL).
    Function Value() As Object
        Dim t = B()
        Select Case t
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24 ' intN, bitN, floatN, moneyN, datetimeN, uniqueidentifier
                B()
                Dim n = B()
                If n = 0 Then Return Nothing
                Dim v = Bytes(n)
                Select Case t
                    Case &H26
                        Select Case n
                            Case 1 : Return CShort(v(0))
                            Case 2 : Return BitConverter.ToInt16(v, 0)
                            Case 4 : Return BitConverter.ToInt32(v, 0)
                            Case Else : Return BitConverter.ToInt64(v, 0)
                        End Select
                    Case &H68 : Return v(0) <> 0
                    Case &H6D
                        If n = 4 Then Return BitConverter.ToSingle(v, 0)
                        Return BitConverter.ToDouble(v, 0)
                    Case &H6E
                        If n = 4 Then Return BitConverter.ToInt32(v, 0) / 10000D
                        Return ((CLng(BitConverter.ToInt32(v, 0)) << 32) Or BitConverter.ToUInt32(v, 4)) / 10000D
                    Case &H6F
                        If n = 4 Then Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(v, 0)).AddMinutes(BitConverter.ToUInt16(v, 2))
                        Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(v, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(v, 4) / 0.3))
                    Case Else : Return New Guid(v)
                End Select
            Case &H6A, &H6C ' decimal, numeric
                B() : B()
                Dim scale = B(), n = B()
                If n = 0 Then Return Nothing
                Dim sign = B()
                Dim m(15) As Byte
                Buffer.BlockCopy(Bytes(n - 1), 0, m, 0, n - 1)
                Return New Decimal(BitConverter.ToInt32(m, 0), BitConverter.ToInt32(m, 4), BitConverter.ToInt32(m, 8), sign = 0, CByte(scale))
            Case &H28 ' date
                If B() = 0 Then Return Nothing
                Return DateOnly.FromDayNumber(U24(Bytes(3), 0))
            Case &H29, &H2A, &H2B ' time, datetime2, datetimeoffset
                Dim scale = B(), n = B()
                If n = 0 Then Return Nothing
                Dim v = Bytes(n)
                Dim tl = If(t = &H29, n, If(t = &H2A, n - 3, n - 5))
                Dim ticks As Long = 0
                For i = tl - 1 To 0 Step -1
                    ticks = ticks * 256 + v(i)
                Next
                ticks *= CLng(Math.Pow(10, 7 - scale))
                If t = &H29 Then Return New TimeOnly(ticks)
                ' For datetimeoffset the last two bytes, the offset, are skipped, and the stored
                ' UTC value comes back as a Utc DateTime, so the client's offset is lost; SQL
                ' Server keeps it.
                Return New DateTime(U24(v, tl) * TimeSpan.TicksPerDay + ticks, If(t = &H2A, DateTimeKind.Unspecified, DateTimeKind.Utc))
            Case &HE7, &HEF, &HA7, &HAF, &HA5, &HAD ' nvarchar, nchar, varchar, char, varbinary, binary
                Dim max = U16()
                ' The parameter's collation is skipped here, and Decode reads every varchar, char
                ' and text value as code page 1252, while SQL Server takes the code page from the
                ' collation.
                If t <> &HA5 AndAlso t <> &HAD Then Pos += 5 ' collation
                Dim v As Byte()
                If max = &HFFFF Then
                    v = Plp()
                Else
                    Dim n = U16()
                    v = If(n = &HFFFF, Nothing, Bytes(n))
                End If
                Return Decode(t, v)
            Case &H63, &H23, &H22 ' ntext, text, image
                I32()
                If t <> &H22 Then Pos += 5
                Dim n = I32()
                Return Decode(t, If(n = -1, Nothing, Bytes(n)))
            Case &HF1 ' xml without schema
                B()
                Return Decode(&HE7, Plp())
            ' Any other TYPE_INFO, such as sql_variant or a table-valued parameter, ends in
            ' NotSupportedException here, whereas SQL Server accepts such parameters.
            Case Else
                Throw New NotSupportedException("TDS parameter type 0x" & t.ToString("X2") & " is not supported by the stand-in")
        End Select
    End Function

    Shared Function U24(v As Byte(), i As Integer) As Integer
        Return v(i) Or (CInt(v(i + 1)) << 8) Or (CInt(v(i + 2)) << 16)
    End Function

    Shared Function Decode(t As Integer, v As Byte()) As Object
        If v Is Nothing Then Return Nothing
        Select Case t
            Case &HE7, &HEF, &H63 : Return Encoding.Unicode.GetString(v)
            Case &HA7, &HAF, &H23 : Return Encoding.GetEncoding(1252).GetString(v)
            Case Else : Return v
        End Select
    End Function
End Class

' One response, built in memory and then sent in packets of the negotiated size.
Class TdsOut
    ReadOnly ms As New MemoryStream()
    Dim lastDone As Long = -1
    Public Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34} ' SQL_Latin1_General_CP1_CI_AS

    ReadOnly Property HasDone As Boolean
        Get
            Return lastDone >= 0
        End Get
    End Property

    Sub B(v As Integer)
        ms.WriteByte(CByte(v And 255))
    End Sub

    Sub U16(v As Integer)
        B(v) : B(v >> 8)
    End Sub

    Sub I32(v As Integer)
        Bytes(BitConverter.GetBytes(v))
    End Sub

    Sub I64(v As Long)
        Bytes(BitConverter.GetBytes(v))
    End Sub

    Sub Bytes(v As Byte())
        ms.Write(v, 0, v.Length)
    End Sub

    Sub BStr(s As String)
        B(s.Length) : Bytes(Encoding.Unicode.GetBytes(s))
    End Sub

    Sub UStr(s As String)
        U16(s.Length) : Bytes(Encoding.Unicode.GetBytes(s))
    End Sub

    ' A token with a two-byte length: Start writes the token and room for the length, Finish fills it in.
    Function Start(token As Integer) As Long
        B(token) : U16(0)
        Return ms.Position - 2
    End Function

    Sub Finish(at As Long)
        Dim n = CInt(ms.Position - at - 2)
        ms.GetBuffer()(CInt(at)) = CByte(n And 255)
        ms.GetBuffer()(CInt(at) + 1) = CByte(n >> 8)
    End Sub

    Sub EnvChange(type As Integer, newValue As String, oldValue As String)
        Dim p = Start(&HE3)
        B(type) : BStr(newValue) : BStr(oldValue)
        Finish(p)
    End Sub

    Sub EnvChange(type As Integer, newValue As Byte(), oldValue As Byte())
        Dim p = Start(&HE3)
        B(type) : B(newValue.Length) : Bytes(newValue) : B(oldValue.Length) : Bytes(oldValue)
        Finish(p)
    End Sub

    Sub [Error](number As Integer, cls As Integer, message As String)
        Dim p = Start(&HAA)
        I32(number) : B(1) : B(cls)
        UStr(If(message.Length > 4000, message.Substring(0, 4000), message))
        ' State, line number and server name are fixed values here, whereas SQL Server reports the
        ' real state, line and server.
        BStr("SqlServer") : BStr("") : I32(1)
        Finish(p)
    End Sub

    ' DONE (FD), DONEPROC (FE), DONEINPROC (FF). All carry "more" until ToArray clears it on the last one.
    Sub Done(token As Integer, status As Integer, curCmd As Integer, count As Long)
        lastDone = ms.Position
        B(token) : U16(status Or 1) : U16(curCmd) : I64(count)
    End Sub

    Function ToArray() As Byte()
        If lastDone >= 0 Then ms.GetBuffer()(CInt(lastDone) + 1) = CByte(ms.GetBuffer()(CInt(lastDone) + 1) And &HFE)
        Return ms.ToArray()
    End Function

    ' COLMETADATA for the columns of one result set.
    Sub ColMetadata(cols As List(Of Col))
        B(&H81) : U16(cols.Count)
        For Each c In cols
            ' Every column is declared nullable, where SQL Server reports each column's actual
            ' nullability.
            I32(0) : U16(&H9) ' nullable, updatability unknown
            Select Case c.Kind
                Case "int" : B(&H26) : B(4)
                Case "bigint" : B(&H26) : B(8)
                Case "smallint" : B(&H26) : B(2)
                Case "bit" : B(&H68) : B(1)
                ' Decimal columns always claim precision 38, where SQL Server sends the column's
                ' declared precision.
                Case "decimal" : B(&H6A) : B(17) : B(38) : B(c.Scale)
                Case "float" : B(&H6D) : B(8)
                Case "real" : B(&H6D) : B(4)
                Case "datetime" : B(If(c.Wide, &H2A, &H6F)) : B(If(c.Wide, 7, 8))
                Case "date" : B(&H28)
                Case "time" : B(&H29) : B(7)
                Case "guid" : B(&H24) : B(16)
                Case "binary" : B(&HA5) : U16(&HFFFF)
                ' Every string column carries the one fixed collation, where SQL Server sends the
                ' column's own collation.
                Case Else : B(&HE7) : U16(If(c.Wide, &HFFFF, 8000)) : Bytes(Collation)
            End Select
            BStr(c.Name)
        Next
    End Sub

    ' One ROW token.
    Sub Row(cols As List(Of Col), values As Object())
        B(&HD1)
        For i = 0 To cols.Count - 1
            Dim c = cols(i), v = values(i)
            Dim plp = c.Kind = "binary" OrElse (c.Kind = "string" AndAlso c.Wide)
            If v Is Nothing Then
                If plp Then
                    I64(-1)
                ElseIf c.Kind = "string" Then
                    U16(&HFFFF)
                Else
                    B(0)
                End If
                Continue For
            End If
            Select Case c.Kind
                Case "int" : B(4) : I32(CInt(v))
                Case "bigint" : B(8) : I64(CLng(v))
                Case "smallint" : B(2) : Bytes(BitConverter.GetBytes(CShort(v)))
                Case "bit" : B(1) : B(If(CBool(v), 1, 0))
                Case "decimal"
                    Dim d = CDec(v)
                    Dim m = Numerics.BigInteger.Parse(Math.Abs(d).ToString("F" & c.Scale, CultureInfo.InvariantCulture).Replace(".", "")).ToByteArray()
                    Dim m16(15) As Byte
                    Buffer.BlockCopy(m, 0, m16, 0, Math.Min(m.Length, 16))
                    B(17) : B(If(d < 0, 0, 1)) : Bytes(m16)
                Case "float" : B(8) : Bytes(BitConverter.GetBytes(CDbl(v)))
                Case "real" : B(4) : Bytes(BitConverter.GetBytes(CSng(v)))
                Case "datetime"
                    Dim dt = CDate(v)
                    If c.Wide Then
                        B(8) : Ticks(dt.TimeOfDay.Ticks) : Days(dt)
                    Else
                        Dim days = CInt((dt.Date - New DateTime(1900, 1, 1)).TotalDays)
                        Dim t = CLng(Math.Floor(dt.TimeOfDay.TotalMilliseconds * 0.3 + 0.5))
                        If t >= 300L * 86400 Then days += 1 : t = 0
                        B(8) : I32(days) : I32(CInt(t))
                    End If
                Case "date" : B(3) : Days(CDate(v))
                Case "time" : B(5) : Ticks(CType(v, TimeSpan).Ticks)
                Case "guid" : B(16) : Bytes(CType(v, Guid).ToByteArray())
                Case "binary" : PlpBytes(CType(v, Byte()))
                Case Else
                    Dim s = Encoding.Unicode.GetBytes(CStr(v))
                    If c.Wide Then
                        PlpBytes(s)
                    Else
                        U16(s.Length) : Bytes(s)
                    End If
            End Select
        Next
    End Sub

    Sub Ticks(t As Long)
        ms.Write(BitConverter.GetBytes(t), 0, 5)
    End Sub

    Sub Days(dt As DateTime)
        ms.Write(BitConverter.GetBytes(CInt(dt.Ticks \ TimeSpan.TicksPerDay)), 0, 3)
    End Sub

    Sub PlpBytes(v As Byte())
        I64(v.Length)
        If v.Length > 0 Then I32(v.Length) : Bytes(v)
        I32(0)
    End Sub
End Class

' A result column: its name as the client sees it, its SQL Server type, and what its values need.
Class Col
    Public Name As String
    Public Kind As String ' int bigint smallint bit decimal float real datetime date time guid binary string
    Public Scale As Integer ' decimal: the largest scale among the values
    Public Wide As Boolean ' string: nvarchar(max); datetime: datetime2, for values before 1753
End Class

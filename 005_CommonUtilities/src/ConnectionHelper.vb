' Runs SqlCommands against SQL Server and turns their results into DataSets, scalar strings and
' objects mapped by reflection. Each execution method first closes any open connection on the
' command that has no transaction. It then either keeps a command connection that already has a
' connection string, or attaches a new SqlConnection built from the given string or the configured
' default. GetDataSetFromCommand feeds DataSetToList, ConvertTo and CreateItem, which copy columns
' onto properties with the same names through DBHelper conversions. The shared log handler and
' retry settings are read by every call, and only GetDataSetFromCommand retries, and only on
' deadlocks.
Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Configuration
Imports System.Text
Imports System.Data.SqlClient

''' <summary>
''' All members are Shared. The default connection string is the "BRAMEVEXConnectionString" entry of
''' the configuration.
''' </summary>
Public Class ConnectionHelper
    ''' <summary>
    ''' Every method that logs writes through this single shared handler, so log output from
    ''' concurrent callers goes to the same place.
    ''' </summary>
    Private Shared _log As New LogHandler("BRAMEVEX")
    ''' <summary>
    ''' Upper bound of the attempt loop in GetDataSetFromCommand: 3 means one first attempt plus at
    ''' most two retries after a deadlock.
    ''' </summary>
    Private Shared _NumberOfTries As Integer = 3
    ''' <summary>
    ''' Pause in milliseconds handed to Thread.Sleep between deadlock retries; it is declared As
    ''' Object, so it is converted when passed to Sleep.
    ''' </summary>
    Private Shared _MillisecondsToWaitDeadLock As Object = 3000
    ''' <summary>
    ''' Read on every access; a missing entry yields "". If the read throws, DecryptDBCS has the
    ''' section read again from the file and the read is tried once more; an exception from that
    ''' second read is not caught.
    ''' </summary>
    Public Shared ReadOnly Property DefaultConnectionString() As String
        Get
            ' Starting from "" means both the missing-entry case and the retry path return a
            ' string, never Nothing.
            Dim strCS As String = ""
            Try
                strCS = If(System.Configuration.ConfigurationManager.ConnectionStrings("BRAMEVEXConnectionString") IsNot Nothing, System.Configuration.ConfigurationManager.ConnectionStrings("BRAMEVEXConnectionString").ConnectionString, "")
            Catch ex As Exception
                DecryptDBCS()
                strCS = If(System.Configuration.ConfigurationManager.ConnectionStrings("BRAMEVEXConnectionString") IsNot Nothing, System.Configuration.ConfigurationManager.ConnectionStrings("BRAMEVEXConnectionString").ConnectionString, "")
            End Try
            Return strCS
        End Get
    End Property
    ''' <summary>
    ''' The connection comes back unopened; opening, closing and disposing it are up to the caller.
    ''' </summary>
    Public Shared Function GetConnection(ByVal connection_string As String) As SqlClient.SqlConnection
        Return New SqlClient.SqlConnection(connection_string)
    End Function
    ''' <summary>
    ''' Has the connection strings section read again, and decrypted in memory, from the exe
    ''' configuration; the file keeps its protection. Errors are logged, not thrown.
    ''' </summary>
    Public Shared Sub DecryptDBCS()
        ' This call sits outside the Try, so a failure to open the exe configuration reaches the
        ' caller instead of being logged.
        Dim config As Configuration = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
        Dim section As ConfigurationSection
        Try
            section = config.ConnectionStrings

            ' A locked section is left as it is.
            If Not section Is Nothing AndAlso Not section.ElementInformation.IsLocked Then

                ' RefreshSection drops the cached copy, so the next ConfigurationManager read of
                ' connection strings reloads the section from the file.
                ConfigurationManager.RefreshSection(section.SectionInformation.SectionName)
            End If
        Catch ex As Exception
            _log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
        Finally
            ' Only the local references are cleared here; nothing is saved back to the
            ' configuration file.
            config = Nothing
            section = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' DefaultConnectionString is read from configuration at this call; the overload below would
    ''' also fall back to it for an empty string.
    ''' </summary>
    Public Shared Function GetDataSetFromCommand(ByVal cmd As SqlClient.SqlCommand) As DataSet
        Return GetDataSetFromCommand(cmd, DefaultConnectionString)
    End Function


    <XmlInclude(GetType(DBNull))>
    Public Shared Function GetDataSetFromCommand(ByRef cmd As SqlClient.SqlCommand, ByVal connection_string As String) As DataSet
        ' The DataSet is created before any attempt and filled by the first successful one; when
        ' cmd is Nothing the method returns Nothing instead.
        Dim ds As DataSet = New DataSet()
        If cmd IsNot Nothing Then
            Try
                If cmd.Connection IsNot Nothing Then
                    ' For commands whose text contains this procedure name, the connection string
                    ' is logged with any password masked by HidePassword.
                    If cmd.CommandText.Contains("syst.GetConfigSystemByKeyPrefixOrConfigKey") Then
                        _log.Info(String.Format("cmd.Connection.ConnectionString Inside GetDataSetFromCommand: {0}", HidePassword(cmd.Connection.ConnectionString)))
                    End If
                    ' Any open connection on the command without a transaction is closed first so each
                    ' attempt starts from a closed state; errors here are only logged.
                    If cmd.Transaction Is Nothing AndAlso cmd.Connection.State <> ConnectionState.Closed Then
                        cmd.Connection.Close()
                    End If

                End If

            Catch ex As Exception
                ' A failure while closing the old connection is logged at Info level only, and the
                ' attempts below still run.
                _log.Info(String.Format("First try {0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
            End Try

            ' Each attempt builds a new connection and adapter; Exit For after a successful Fill
            ' ends the loop, and the Finally and Using blocks still run on that exit.
            For i As Integer = 1 To _NumberOfTries
                Try
                    ' CommandTimeout is in seconds, so 100000 allows about 27.8 hours (100000 /
                    ' 3600) before the command times out.
                    cmd.CommandTimeout = 100000
                    ' An empty or Nothing connection_string falls back to DefaultConnectionString;
                    ' cnx is disposed at the end of each attempt even when it was attached to the
                    ' command.
                    Using cnx As New SqlClient.SqlConnection(If((Not String.IsNullOrEmpty(connection_string)), connection_string, DefaultConnectionString))
                        Using da As New SqlClient.SqlDataAdapter(cmd)
                            Try
                                ' A command connection that has a connection string is kept and
                                ' only opened. One with an empty string, or no connection at all,
                                ' is replaced by cnx.
                                If cmd.Connection IsNot Nothing Then
                                    If Not String.IsNullOrEmpty(cmd.Connection.ConnectionString) Then
                                        If cmd.Connection.State <> ConnectionState.Open Then
                                            'The connection component has already defined and open, so is the job of the caller to close it.
                                            cmd.Connection.Open()
                                        End If
                                    Else
                                        cmd.Connection = cnx
                                        cmd.Connection.Open()
                                    End If
                                Else
                                    cmd.Connection = cnx
                                    cmd.Connection.Open()
                                    If cmd.Connection.State <> ConnectionState.Open Then
                                        cmd.Connection.Open()
                                    End If
                                End If
                                ' This is an exact, case-sensitive match on the whole command
                                ' text, unlike the Contains check above, and it only controls
                                ' logging.
                                If cmd.CommandText.Equals("SELECT GroupID,ConfigValue FROM rpt.Automated_Reports WHERE ConfigKey='When_Time'") Then
                                    _log.Info(String.Format("{0}={1}", "cmd.Connection.ConnectionString", HidePassword(cmd.Connection.ConnectionString)))
                                End If
                                ' Fill leaves an already open connection open, so closing it is
                                ' left to the Finally below.
                                da.Fill(ds)
                                da.Dispose()
                                Exit For
                            Catch ex As Exception
                                ' The error is logged here and rethrown to the outer Catch, which
                                ' decides whether this attempt is retried.
                                _log.Error(ex.ToString())
                                Throw ex
                            Finally
                                ' Without a transaction the connection is closed after every
                                ' attempt, successful or not. With one it stays open for the
                                ' caller's commit or rollback.
                                If cmd.Transaction Is Nothing AndAlso cmd.Connection IsNot Nothing Then
                                    If cmd.Connection.State <> ConnectionState.Closed Then
                                        cmd.Connection.Close()
                                    End If
                                End If
                            End Try
                        End Using
                    End Using
                Catch ex As Exception

                    ' Only errors whose message contains "deadlock", in any case, are retried.
                    ' Every other error, and a deadlock on the last attempt, is rethrown at once,
                    ' so a timeout or a constraint violation gets a single attempt.
                    If Not ex.Message.ToLower().Contains("deadlock") OrElse i = _NumberOfTries Then
                        _log.Info(String.Format("CommonUtilies, ConnectionHelper. Method GetDataSetFromCommand, SP:{0} END, with Exception {1}.", cmd.CommandText, ex.Message), ex)
                        _log.Info(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name))
                        Throw ex
                    End If
                    ' The pause runs between attempts, up to 2 x 3000 ms = 6 seconds of waiting.
                    System.Threading.Thread.Sleep(_MillisecondsToWaitDeadLock)
                End Try
            Next
        Else
            ' A Nothing command is logged and Nothing is returned. Callers that go on to read
            ' ds.Tables, such as GetListFromCommand through DataSetToList, must expect that value.
            _log.Info(String.Format("cmd is nothing - {0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name))
            ds = Nothing
        End If

        Return ds

    End Function


    <SoapInclude(GetType(DBNull))>
    Private Shared Function SerializeSqlCommand(ByVal cmd As SqlClient.SqlCommand) As String

        ' Each parameter of the command is wrapped in an SQLParamSerializationWrapper, and the
        ' whole list is serialized to one XML string.
        Dim listOfDefaultValues As New List(Of SQLParamSerializationWrapper)()
        Dim str_ResultXml As String = ""
        Try
            For Each obj As SqlClient.SqlParameter In cmd.Parameters
                ' DBNull values are replaced by the text "NULL" in the command's own parameters,
                ' so the command is altered, not only its serialized form.
                If IsDBNull(obj.Value) Then
                    obj.Value = "NULL"
                End If

                Dim swrapper As New SQLParamSerializationWrapper(obj)
                listOfDefaultValues.Add(swrapper)
                swrapper = Nothing

            Next

            Using str_Writer As New StringWriter()
                Using xml_WriterXML As XmlWriter = XmlWriter.Create(str_Writer)

                    ' The serializer is built from the runtime type of the list, List(Of
                    ' SQLParamSerializationWrapper).
                    Dim serializer = New XmlSerializer(listOfDefaultValues.[GetType]())

                    serializer.Serialize(xml_WriterXML, listOfDefaultValues)

                End Using
                str_ResultXml = str_Writer.ToString()

            End Using
        Catch ex As Exception
            ' Any failure while wrapping or serializing yields an empty string rather than an
            ' exception.
            str_ResultXml = String.Empty

        End Try

        Return str_ResultXml
    End Function
    Public Shared Sub ExecuteNotReturningCommand(ByVal cmd As SqlClient.SqlCommand)
        ExecuteNotReturningCommand(cmd, DefaultConnectionString)
    End Sub
    Public Shared Sub ExecuteNotReturningCommand(ByVal cmd As SqlClient.SqlCommand, ByVal connection_string As String)
        Dim cnx = GetConnection(connection_string)

        Try
            ' Same pre-close as in GetDataSetFromCommand, but any error here is swallowed without
            ' logging.
            If cmd.Connection IsNot Nothing Then
                If cmd.Transaction Is Nothing AndAlso cmd.Connection.State <> ConnectionState.Closed Then
                    cmd.Connection.Close()
                End If

            End If
        Catch ex As Exception

        End Try
        PrintParametersAtLog(cmd)

        Try
            ' As in GetDataSetFromCommand, an empty connection_string falls back to the configured
            ' default before the connection is built.
            Using cnx2 As New SqlClient.SqlConnection(If(Not String.IsNullOrEmpty(connection_string), connection_string, DefaultConnectionString))
                'Used to check if a connection is already open by the user and the command already has connection, or if not.
                If cmd.Connection IsNot Nothing Then
                    If Not String.IsNullOrEmpty(cmd.Connection.ConnectionString) Then
                        If cmd.Connection.State <> ConnectionState.Open Then
                            'The connection component has already defined and open, so is the job of the caller to close it.
                            cmd.Connection.Open()
                        End If
                    Else
                        ' The new connection is attached to the command; it is disposed when the
                        ' Using block ends, while the command still refers to it.
                        cmd.Connection = cnx2
                        cnx2.Open()
                    End If


                Else
                    cmd.Connection = cnx2
                    cmd.Connection.Open()
                    If cmd.Connection.State <> ConnectionState.Open Then
                        cmd.Connection.Open()
                    End If
                End If

                ' The number of affected rows returned by ExecuteNonQuery is discarded;
                ' ExecuteNonQueryValueReturningCommand returns it instead.
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            Throw ex
        Finally
            ' A connection with a transaction attached stays open for the caller to commit or roll back.
            If cmd.Transaction Is Nothing AndAlso cmd.Connection.State <> ConnectionState.Closed Then
                cmd.Connection.Close()
            End If
            ' Without a transaction the command's connection is disposed and detached, even one
            ' the caller supplied, so the caller must set a new connection before running the
            ' command again.
            If cmd.Transaction Is Nothing Then cmd.Connection.Dispose() : cmd.Connection = Nothing
        End Try
    End Sub

    Public Shared Function ExecuteRowReturningCommand(ByVal cmd As SqlClient.SqlCommand, ByVal returningType As Type) As Object
        Return ExecuteRowReturningCommand(cmd, returningType, DefaultConnectionString)
    End Function

    ''' <summary>
    ''' Maps the first row of the result onto a new instance of returningType and returns Nothing
    ''' when there is no row. An empty connection_string is not replaced by the default here.
    ''' </summary>
    Public Shared Function ExecuteRowReturningCommand(ByVal cmd As SqlClient.SqlCommand, ByVal returningType As Type, ByVal connection_string As String) As Object
        Dim obj As Object = Nothing

        Try
            If cmd.Connection IsNot Nothing Then
                If cmd.Transaction Is Nothing AndAlso cmd.Connection.State <> ConnectionState.Closed Then
                    cmd.Connection.Close()
                End If

            End If
        Catch ex As Exception

        End Try
        PrintParametersAtLog(cmd)

        Try
            Using cnx2 As New SqlClient.SqlConnection(connection_string)
                If cmd.Connection IsNot Nothing Then
                    If Not String.IsNullOrEmpty(cmd.Connection.ConnectionString) Then
                        If cmd.Connection.State <> ConnectionState.Open Then
                            'The connection component has already defined and open, so is the job of the caller to close it.
                            cmd.Connection.Open()
                        End If
                    Else
                        cmd.Connection = cnx2
                        cmd.Connection.Open()
                    End If
                Else
                    cmd.Connection = cnx2
                    cmd.Connection.Open()
                    If cnx2.State <> ConnectionState.Open Then
                        cmd.Connection.Open()
                    End If
                End If
                Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader()
                If dr.Read() Then
                    ' Activator.CreateInstance needs a public parameterless constructor on
                    ' returningType, and a failure here is rethrown to the caller.
                    obj = Activator.CreateInstance(returningType)
                    Dim props As PropertyInfo() = returningType.GetProperties()
                    For Each pi As PropertyInfo In props
                        Try
                            ' dr(pi.Name) throws when no column has that name, and the empty Catch
                            ' below then skips that property. DBNull is not Nothing, so it passes
                            ' this check and goes to the DBHelper conversion.
                            If pi.CanWrite AndAlso dr(pi.Name) IsNot Nothing Then
                                ' The match is on the property's declared type, with separate If
                                ' blocks rather than ElseIf. A Nullable(Of Int32) property matches
                                ' none of them and keeps its default value.
                                If pi.PropertyType Is GetType(Int32) Then
                                    pi.SetValue(obj, DBHelper.ToInt32(dr(pi.Name)), Nothing)
                                End If
                                If pi.PropertyType Is GetType(Int64) Then
                                    pi.SetValue(obj, DBHelper.ToInt64(dr(pi.Name)), Nothing)
                                End If
                                If pi.PropertyType Is GetType(String) Then
                                    pi.SetValue(obj, DBHelper.ToString(dr(pi.Name)), Nothing)
                                End If
                                If pi.PropertyType Is GetType(Double) Then
                                    pi.SetValue(obj, DBHelper.ToDouble(dr(pi.Name)), Nothing)
                                End If
                                If pi.PropertyType Is GetType(Boolean) Then
                                    pi.SetValue(obj, DBHelper.ToBool(dr(pi.Name)), Nothing)
                                End If
                                If pi.PropertyType Is GetType(DateTime) Then
                                    pi.SetValue(obj, DBHelper.ToDateTime(dr(pi.Name)), Nothing)
                                End If
                                If pi.PropertyType Is GetType(Guid) Then
                                    pi.SetValue(obj, DBHelper.ToGuid(dr(pi.Name)), Nothing)
                                End If
                                If pi.PropertyType Is GetType(Decimal) Then
                                    pi.SetValue(obj, DBHelper.ToDecimal(dr(pi.Name)), Nothing)
                                End If
                                ' Enum properties have System.Enum as their base type, and they
                                ' receive DBHelper.ToInt32 of the column value.
                                If pi.PropertyType.BaseType Is GetType([Enum]) Then
                                    pi.SetValue(obj, DBHelper.ToInt32(dr(pi.Name)), Nothing)
                                End If
                            End If
                        Catch
                        End Try

                    Next
                End If
                ' Only the reader and cnx2 are closed here; when the command kept its own
                ' connection, that connection stays open after the call.
                dr.Close()
                dr.Dispose()
                dr = Nothing
                cnx2.Close()

            End Using
        Catch ex As Exception
            Throw ex
        End Try
        Return obj
    End Function


    Public Shared Function ExecuteValueReturningCommand(ByVal cmd As SqlClient.SqlCommand) As String
        Return ExecuteValueReturningCommand(cmd, DefaultConnectionString)
    End Function
    Public Shared Function ExecuteValueReturningCommand(ByVal cmd As SqlClient.SqlCommand, ByRef connection_string As String) As String
        Dim str As String = Nothing
        Try
            If cmd.Connection IsNot Nothing Then
                If cmd.Transaction Is Nothing AndAlso cmd.Connection.State <> ConnectionState.Closed Then
                    cmd.Connection.Close()
                End If

            End If
        Catch ex As Exception

        End Try
        Try
            PrintParametersAtLog(cmd)
            ' connection_string is ByRef, so an empty value is replaced by the default and the
            ' caller's variable receives the default string too.
            If String.IsNullOrEmpty(connection_string) Then
                connection_string = ConnectionHelper.DefaultConnectionString
            End If
            Using cnx As New Data.SqlClient.SqlConnection(connection_string)
                If cmd.Connection IsNot Nothing Then
                    If Not String.IsNullOrEmpty(cmd.Connection.ConnectionString) Then
                        If cmd.Connection.State <> ConnectionState.Open Then
                            'The connection component has already defined and open, so is the job of the caller to close it.
                            cmd.Connection.Open()
                        End If
                    Else
                        cmd.Connection = cnx
                        cmd.Connection.Open()
                    End If
                Else
                    cmd.Connection = cnx
                    cmd.Connection.Open()
                    If cmd.Connection.State <> ConnectionState.Open Then
                        cmd.Connection.Open()
                    End If
                End If
                Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader()
                If dr.Read() Then
                    ' Only the first column of the first row is read, so a query returning no rows
                    ' gives Nothing.
                    str = DBHelper.ToString(dr(0), Nothing)
                End If
                dr.Close()
                dr.Dispose()
                dr = Nothing
                cnx.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try
        Return str
    End Function
    Public Shared Function ExecuteNonQueryValueReturningCommand(ByVal cmd As SqlClient.SqlCommand) As String
        Return ExecuteNonQueryValueReturningCommand(cmd, DefaultConnectionString)
    End Function

    ''' <summary>
    ''' Returns the count from ExecuteNonQuery as text, for example "3" after three rows are
    ''' updated. It does not fall back to the default connection string when connection_string is
    ''' empty.
    ''' </summary>
    Public Shared Function ExecuteNonQueryValueReturningCommand(ByVal cmd As SqlClient.SqlCommand, ByVal connection_string As String) As String
        Dim str As String = Nothing
        Try
            If cmd.Connection IsNot Nothing Then
                If cmd.Transaction Is Nothing AndAlso cmd.Connection.State <> ConnectionState.Closed Then
                    cmd.Connection.Close()
                End If

            End If
        Catch ex As Exception

        End Try
        Try
            PrintParametersAtLog(cmd)
            Using cnx As New SqlClient.SqlConnection(connection_string)
                If cmd.Connection IsNot Nothing Then
                    If Not String.IsNullOrEmpty(cmd.Connection.ConnectionString) Then
                        If cmd.Connection.State <> ConnectionState.Open Then
                            'The connection component has already defined and open, so is the job of the caller to close it.
                            cmd.Connection.Open()
                        End If
                    Else
                        cmd.Connection = cnx
                        cmd.Connection.Open()
                    End If
                Else
                    cmd.Connection = cnx
                    cmd.Connection.Open()
                    If cmd.Connection.State <> ConnectionState.Open Then
                        cmd.Connection.Open()
                    End If
                End If
                ' ExecuteNonQuery returns -1 for statements that change no rows by count, such as
                ' a SELECT, so the result is then "-1".
                str = CStr(cmd.ExecuteNonQuery())
                cnx.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try
        Return str
    End Function

    Public Shared Function GetListFromCommand(ByVal cmd As SqlClient.SqlCommand, ByVal t As Type) As List(Of Object)
        Return GetListFromCommand(cmd, t, DefaultConnectionString)
    End Function
    Public Shared Function GetListFromCommand(ByVal cmd As SqlClient.SqlCommand, ByVal t As Type, ByVal connection_string As String) As List(Of Object)
        Dim ds As DataSet = GetDataSetFromCommand(cmd, connection_string)
        ' When cmd is Nothing, GetDataSetFromCommand returns Nothing, and DataSetToList then reads
        ' Tables on Nothing and throws.
        Return DataSetToList(ds, t)
    End Function

    Public Shared Function DataSetToList(ByVal ds As DataSet, ByVal t As Type) As List(Of Object)
        ' Only the first table is converted. Zero tables or zero rows give an empty list, while a
        ' failure inside ConvertTo gives Nothing.
        If ds.Tables.Count = 0 Then
            Return New List(Of Object)()
        Else
            If ds.Tables(0).Rows.Count = 0 Then
                Return New List(Of Object)
            Else
                Return ConvertTo(ds.Tables(0), t)
            End If
        End If
    End Function

    ''' <summary>
    ''' Same shape as the untyped DataSetToList, but items are built by CreateItem(Of T) through
    ''' ConvertTo(Of T).
    ''' </summary>
    Public Shared Function DataSetToList(Of T)(ByVal ds As DataSet) As List(Of T)
        If ds.Tables.Count = 0 Then
            Return New List(Of T)()
        Else
            If ds.Tables(0).Rows.Count = 0 Then
                Return New List(Of T)()
            Else
                Return ConvertTo(Of T)(ds.Tables(0))

            End If
        End If
    End Function

    Public Shared Function DataTableToList(Of T)(ByVal dt As DataTable) As List(Of T)
        Dim ds As DataSet = New DataSet()
        ' A DataTable can belong to only one DataSet, so a copy is added; the caller's table is
        ' left untouched and the list is built from the copy.
        ds.Tables.Add(dt.Copy())
        Return DataSetToList(Of T)(ds)
    End Function

    ''' <summary>
    ''' Builds a DataTable with one column per property of T and one row per item; CreateTable runs
    ''' outside the Try, so its exceptions reach the caller.
    ''' </summary>
    Public Shared Function ConvertTo(Of T)(ByVal list As List(Of T)) As DataTable
        Dim table As DataTable = CreateTable(Of T)()
        Dim entityType As Type = GetType(T)
        Dim properties As PropertyDescriptorCollection = TypeDescriptor.GetProperties(entityType)

        Try
            For Each item As T In list
                Dim row As DataRow = table.NewRow()

                For Each prop As PropertyDescriptor In properties
                    ' A property value of Nothing is stored as DBNull.Value, because DataRow cells
                    ' take DBNull rather than Nothing.
                    row(prop.Name) = If(prop.GetValue(item), DBNull.Value)
                Next

                table.Rows.Add(row)
            Next
        Catch ex As Exception
            ' Any failure while filling rows is logged and Nothing is returned, not a partly
            ' filled table.
            _log.Error(String.Format("Project:CommonUtilities, Class: ConnectionHelper. Method: ConvertTo(Of T)(ByVal rows As List(Of DataRow)) As List(Of T). Exception{0}.", ex.Message))
            table = Nothing
        Finally
            properties = Nothing
        End Try

        Return table
    End Function

    ''' <summary>
    ''' Each row becomes a T through CreateItem(Of T). A Nothing list gives Nothing, and an
    ''' exception discards the items built so far and also returns Nothing.
    ''' </summary>
    Public Shared Function ConvertTo(Of T)(ByVal rows As List(Of DataRow)) As List(Of T)
        Dim list As List(Of T) = Nothing

        Try
            If rows IsNot Nothing Then
                list = New List(Of T)()

                For Each row As DataRow In rows
                    Dim item As T = CreateItem(Of T)(row)
                    list.Add(item)
                Next
            End If
        Catch ex As Exception
            _log.Error(String.Format("Project:CommonUtilities, Class: ConnectionHelper. Method: ConvertTo(Of T)(ByVal rows As List(Of DataRow)) As List(Of T). Exception{0}.", ex.Message))
            list = Nothing
        End Try

        Return list
    End Function

    ''' <summary>
    ''' Same as the List(Of DataRow) overload, but it walks a DataRowCollection directly.
    ''' </summary>
    Public Shared Function ConvertTo(Of T)(ByVal rows As DataRowCollection) As List(Of T)
        Dim list As List(Of T) = Nothing

        Try
            If rows IsNot Nothing Then
                list = New List(Of T)()
                For Each row As DataRow In rows
                    Dim item As T = CreateItem(Of T)(row)
                    list.Add(item)
                Next
            End If
        Catch ex As Exception
            _log.Error(String.Format("Project:CommonUtilities, Class: ConnectionHelper. Method: ConvertTo(Of T)(ByVal rows As List(Of DataRow)) As List(Of T). Exception{0}.", ex.Message))
            list = Nothing
        End Try

        Return list
    End Function

    ''' <summary>
    ''' Untyped counterpart that builds each item with CreateItem(row, t). Its exceptions, including
    ''' type mismatches that CreateItem lets through, are logged and turn the result into Nothing.
    ''' </summary>
    Public Shared Function ConvertTo(ByVal rows As List(Of DataRow), ByVal t As Type) As List(Of Object)
        Dim list As List(Of Object) = Nothing

        Try
            If rows IsNot Nothing Then
                list = New List(Of Object)()

                For Each row As DataRow In rows
                    Dim item As Object = CreateItem(row, t)
                    list.Add(item)
                Next
            End If
        Catch ex As Exception
            _log.Error(String.Format("Project:CommonUtilities, Class: ConnectionHelper. Method:  Public Shared Function ConvertTo(ByVal rows As List(Of DataRow), ByVal t As Type) As List(Of Object).", ex.Message))
            list = Nothing
        End Try

        Return list
    End Function

    ''' <summary>
    ''' Rows are copied into a List(Of DataRow) so the list overload does the conversion; a Nothing
    ''' table returns Nothing.
    ''' </summary>
    Public Shared Function ConvertTo(Of T)(ByVal table As DataTable) As List(Of T)
        If table Is Nothing Then
            Return Nothing
        End If

        Dim rows As List(Of DataRow)

        Try
            rows = New List(Of DataRow)()
            For Each row As DataRow In table.Rows
                rows.Add(row)
            Next
            Return ConvertTo(Of T)(rows)
        Catch ex As Exception
            _log.Error(String.Format("Project:CommonUtilities, Class: ConnectionHelper. Method:  Public Shared Function ConvertTo(Of T)(ByVal table As DataTable) As List(Of T). Exception{0}.", ex.Message))
            rows = Nothing
            Return Nothing
        End Try
    End Function
    Public Shared Function ConvertTo(ByVal table As DataTable, ByVal t As Type) As List(Of Object)
        If table Is Nothing Then
            Return Nothing
        End If
        Dim rows As List(Of DataRow)
        Try
            rows = New List(Of DataRow)()
            For Each row As DataRow In table.Rows
                rows.Add(row)
            Next
            ' Assigning to the function name sets the value returned when the method ends.
            ConvertTo = ConvertTo(rows, t)
            rows = Nothing
        Catch ex As Exception
            _log.Error(String.Format("Project:CommonUtilities, Class: ConnectionHelper. Method:  Public Shared Function ConvertTo(ByVal table As DataTable, ByVal t As Type) As List(Of Object). Exception{0}.", ex.Message))
            ConvertTo = Nothing
            rows = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Builds a T and fills it column by column, choosing the conversion by the runtime type of the
    ''' cell value, not by the property type.
    ''' </summary>
    Public Shared Function CreateItem(Of T)(ByVal row As DataRow) As T
        Dim obj As T = Nothing


        If row IsNot Nothing Then
            obj = Activator.CreateInstance(Of T)()

            For Each column As DataColumn In row.Table.Columns
                Dim prop As PropertyInfo
                Dim propVal As Object
                Try
                    ' GetProperty is case-sensitive, so a column "id" does not fill a property
                    ' "Id". The property comes back Nothing, SetValue throws, and the Catch skips
                    ' the column.
                    prop = obj.[GetType]().GetProperty(column.ColumnName)
                    propVal = row(column.ColumnName)
                    If Not IsDBNull(propVal) Then
                        ' For example, an Int32 cell 5 in column "Count" sets Count to
                        ' DBHelper.ToInt32(5). The same cell on a String property throws in
                        ' SetValue and is skipped. Cell types not listed, such as Int16 or Single,
                        ' are ignored.
                        If (propVal.[GetType]()) Is GetType(Int32) Then
                            prop.SetValue(obj, DBHelper.ToInt32(propVal), Nothing)
                        ElseIf (propVal.[GetType]()) Is GetType(Int64) Then
                            prop.SetValue(obj, DBHelper.ToInt64(propVal), Nothing)
                        ElseIf (propVal.[GetType]()) Is GetType(String) Then
                            prop.SetValue(obj, DBHelper.ToString(propVal), Nothing)
                        ElseIf (propVal.[GetType]()) Is GetType(Double) Then
                            prop.SetValue(obj, DBHelper.ToDouble(propVal), Nothing)
                        ElseIf (propVal.[GetType]()) Is GetType(Int64) Then
                            prop.SetValue(obj, DBHelper.ToLong(propVal), Nothing)

                        ElseIf (propVal.[GetType]()) Is GetType(Boolean) Then
                            prop.SetValue(obj, DBHelper.ToBool(propVal), Nothing)

                        ElseIf (propVal.[GetType]()) Is GetType(DateTime) Then
                            prop.SetValue(obj, DBHelper.ToDateTime(propVal), Nothing)

                        ElseIf (propVal.[GetType]()) Is GetType(Guid) Then
                            prop.SetValue(obj, DBHelper.ToGuid(propVal), Nothing)
                        ElseIf (propVal.[GetType]()) Is GetType(Decimal) Then
                            prop.SetValue(obj, DBHelper.ToDecimal(propVal), Nothing)
                        ElseIf (propVal.[GetType]()) Is GetType([Enum]) Then
                            prop.SetValue(obj, DBHelper.ToInt32(propVal), Nothing)
                        End If

                    End If
                Catch ex As Exception
                Finally
                    prop = Nothing
                    propVal = Nothing
                End Try
            Next
        End If
        Return obj
    End Function
    ''' <summary>
    ''' Maps each row to a new T, working out once which properties have a matching column instead
    ''' of looking them up per cell. DataColumnCollection.Contains ignores case, so "id" matches a
    ''' property "Id".
    ''' </summary>
    Public Shared Function ConvertToList(Of T As {Class, New})(ByVal table As DataTable) As List(Of T)
        Dim propInfos As New List(Of Tuple(Of DataColumn, PropertyInfo))()
        ' The list capacity is set to the row count up front, since one item is added per row.
        Dim result As New List(Of T)(table.Rows.Count)
        Try
            'Use reflection so that we get all properties of the object
            Dim properties As PropertyInfo() = GetType(T).GetProperties()

            For Each prop As PropertyInfo In properties
                If table.Columns.Contains(prop.Name) Then
                    propInfos.Add(New Tuple(Of DataColumn, PropertyInfo)(table.Columns(prop.Name), prop))
                End If
            Next

            'Now that we are only using the columns we are interested, lets convert each row to the coresponding object
            For Each row As DataRow In table.Rows
                If row Is Nothing Then
                    result.Add(Nothing)
                    Continue For
                End If

                Dim item As New T()

                For Each pair As Tuple(Of DataColumn, PropertyInfo) In propInfos
                    Dim cell As Object = row(pair.Value1)

                    If TypeOf cell Is DBNull Then
                        ' A DBNull cell sets the property to Nothing, which reflection turns into
                        ' the default value for a value-type property.
                        pair.Value2.SetValue(item, Nothing, Nothing)
                    Else
                        Try
                            If (cell.[GetType]()) Is GetType(Int32) Then
                                pair.Value2.SetValue(item, DBHelper.ToInt32(cell), Nothing)
                            ElseIf (cell.[GetType]()) Is GetType(Int64) Then
                                pair.Value2.SetValue(item, DBHelper.ToInt64(cell), Nothing)
                            ElseIf (cell.[GetType]()) Is GetType(Byte) Then
                                pair.Value2.SetValue(item, DBHelper.ToByte(cell), Nothing)
                            ElseIf (cell.[GetType]()) Is GetType(String) Then
                                pair.Value2.SetValue(item, DBHelper.ToString(cell), Nothing)
                            ElseIf (cell.[GetType]()) Is GetType(Decimal) Then
                                pair.Value2.SetValue(item, DBHelper.ToDecimal(cell), Nothing)
                            ElseIf (cell.[GetType]()) Is GetType(Double) Then
                                pair.Value2.SetValue(item, DBHelper.ToDouble(cell), Nothing)
                            ElseIf (cell.[GetType]()) Is GetType(Int64) Then
                                pair.Value2.SetValue(item, DBHelper.ToLong(cell), Nothing)
                            ElseIf (cell.[GetType]()) Is GetType(Boolean) Then
                                pair.Value2.SetValue(item, DBHelper.ToBool(cell), Nothing)
                            ElseIf (cell.[GetType]()) Is GetType(DateTime) Then
                                pair.Value2.SetValue(item, DBHelper.ToDateTime(cell), Nothing)

                            ElseIf (cell.[GetType]()) Is GetType(Guid) Then
                                ' A Guid cell is stored as a Guid when the property is a Guid, and
                                ' as its text otherwise.
                                pair.Value2.SetValue(item, If(pair.Value2.PropertyType Is GetType(Guid), cell, DBHelper.ToString(cell)), Nothing)

                            ElseIf (cell.[GetType]()) Is GetType([Enum]) Then
                                pair.Value2.SetValue(item, DBHelper.ToInt32(cell), Nothing)

                            ElseIf (cell.[GetType]()) Is GetType(Byte()) Then
                                pair.Value2.SetValue(item, DBHelper.ToByteArray(cell), Nothing)
                            End If
                        Catch ex As Exception

                        End Try
                    End If
                Next

                result.Add(item)
            Next
        Catch ex As Exception
            ' An error outside the per-cell Try is logged, and the rows converted up to that point
            ' are still returned.
            _log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Holds one column and property pair for ConvertToList. Inside this class the name refers to
    ''' this type, not System.Tuple.
    ''' </summary>
    Private NotInheritable Class Tuple(Of T1, T2)
        Public Sub New()
        End Sub
        Public Sub New(firstValue As T1, secondValue As T2)
            Me.Value1 = firstValue
            Me.Value2 = secondValue
        End Sub
        Public Property Value1() As T1
            Get
                Return m_Value1
            End Get
            Set(value As T1)
                m_Value1 = value
            End Set
        End Property
        Private m_Value1 As T1
        Public Property Value2() As T2
            Get
                Return m_Value2
            End Get
            Set(value As T2)
                m_Value2 = value
            End Set
        End Property
        Private m_Value2 As T2
    End Class
    ''' <summary>
    ''' Untyped version of CreateItem that also converts Byte cells. Only NullReferenceException is
    ''' caught, so a type mismatch in SetValue propagates to the caller.
    ''' </summary>
    Public Shared Function CreateItem(ByVal row As DataRow, ByVal t As Type) As Object
        Dim obj As Object = Nothing


        If row IsNot Nothing Then
            obj = Activator.CreateInstance(t)
            For Each column As DataColumn In row.Table.Columns
                Dim prop As PropertyInfo
                Dim propVal As Object
                Try
                    prop = obj.[GetType]().GetProperty(column.ColumnName)
                    propVal = row(column.ColumnName)
                    If Not IsDBNull(propVal) Then
                        If (propVal.[GetType]()) Is GetType(Int32) Then
                            prop.SetValue(obj, DBHelper.ToInt32(propVal), Nothing)
                        ElseIf (propVal.[GetType]()) Is GetType(Int64) Then
                            prop.SetValue(obj, DBHelper.ToInt64(propVal), Nothing)
                        ElseIf (propVal.[GetType]()) Is GetType(Byte) Then
                            prop.SetValue(obj, DBHelper.ToByte(propVal), Nothing)
                        ElseIf (propVal.[GetType]()) Is GetType(String) Then
                            prop.SetValue(obj, DBHelper.ToString(propVal), Nothing)
                        ElseIf (propVal.[GetType]()) Is GetType(Double) Then
                            prop.SetValue(obj, DBHelper.ToDouble(propVal), Nothing)
                        ElseIf (propVal.[GetType]()) Is GetType(Int64) Then
                            prop.SetValue(obj, DBHelper.ToLong(propVal), Nothing)
                        ElseIf (propVal.[GetType]()) Is GetType(Boolean) Then
                            prop.SetValue(obj, DBHelper.ToBool(propVal), Nothing)

                        ElseIf (propVal.[GetType]()) Is GetType(DateTime) Then
                            prop.SetValue(obj, DBHelper.ToDateTime(propVal), Nothing)

                        ElseIf (propVal.[GetType]()) Is GetType(Guid) Then
                            prop.SetValue(obj, DBHelper.ToGuid(propVal), Nothing)
                        ElseIf (propVal.[GetType]()) Is GetType(Decimal) Then
                            prop.SetValue(obj, DBHelper.ToDecimal(propVal), Nothing)
                        ElseIf (propVal.[GetType]()) Is GetType([Enum]) Then
                            prop.SetValue(obj, DBHelper.ToInt32(propVal), Nothing)
                        End If
                    End If
                Catch ex As NullReferenceException

                Finally
                    prop = Nothing
                    propVal = Nothing
                End Try
            Next
        End If
        Return obj
    End Function
    ''' <summary>
    ''' The table is named after the type and gets one column per property with that property's
    ''' type, in the order TypeDescriptor returns them.
    ''' </summary>
    Public Shared Function CreateTable(Of T)() As DataTable
        Dim entityType As Type = GetType(T)
        Dim table As DataTable = New DataTable(entityType.Name)
        Dim properties As PropertyDescriptorCollection = TypeDescriptor.GetProperties(entityType)


        For Each prop As PropertyDescriptor In properties
            table.Columns.Add(prop.Name, prop.PropertyType)
        Next

        entityType = Nothing
        properties = Nothing

        Return table
    End Function
    ''' <summary>
    ''' Tests connectivity with a string rebuilt from the default one, keeping only server,
    ''' database, authentication and a 10-second connect timeout. If parsing fails, ConStr stays
    ''' empty, Open throws, and the result is False.
    ''' </summary>
    Public Shared Function PingDataBase() As Boolean
        ' The server, database and credentials are read by keyword from the configured string.
        Dim ConStr As String = String.Empty
        Try
            Dim newConnStrParse As New SqlClient.SqlConnectionStringBuilder(DefaultConnectionString)
            Dim pingConnStr As New SqlClient.SqlConnectionStringBuilder() With {.DataSource = newConnStrParse.DataSource, .InitialCatalog = newConnStrParse.InitialCatalog,
                .IntegratedSecurity = newConnStrParse.IntegratedSecurity, .ConnectTimeout = 10}
            ' The user name and password are copied only for SQL authentication; with integrated
            ' security the Windows identity is used.
            If Not newConnStrParse.IntegratedSecurity Then
                pingConnStr.UserID = newConnStrParse.UserID
                pingConnStr.Password = newConnStrParse.Password
            End If
            ConStr = pingConnStr.ConnectionString


        Catch ex As Exception

        End Try


        Dim oConn As SqlClient.SqlConnection = GetConnection(ConStr)
        Dim res As Boolean = False

        Try

            oConn.Open()
            res = True

        Catch ex As Exception

        Finally
            ' GetConnection always returns a new object, so oConn is set here and the State check
            ' cannot meet Nothing.
            If oConn.State <> ConnectionState.Closed Then

                oConn.Close()

            End If
            If oConn IsNot Nothing Then
                oConn.Dispose()
                oConn = Nothing
            End If
        End Try

        Return res
    End Function

    Public Shared Function PingDataBase(ByVal Server As String, ByVal Database As String, ByVal User As String, ByVal Password As String) As Boolean
        ' The connection string is built by plain formatting with SQL authentication forced; any
        ' failure to open only yields False.
        Dim oConn As SqlClient.SqlConnection = GetConnection(String.Format("Data Source={0};Initial Catalog={1};User ID={2};Password={3};Integrated Security=False;", Server, Database, User, Password))
        Dim res As Boolean = False

        Try

            oConn.Open()
            res = True

        Catch ex As Exception

        Finally
            If oConn.State <> ConnectionState.Closed Then

                oConn.Close()

            End If
            If oConn IsNot Nothing Then
                ' ClearAllPools empties every SqlClient connection pool in the process, not just
                ' the pool of this connection.
                SqlClient.SqlConnection.ClearAllPools()
                oConn.Dispose()
                oConn = Nothing
            End If
        End Try

        Return res
    End Function
    Private Shared Sub PrintParametersAtLog(ByVal cmd As SqlClient.SqlCommand)
        Dim messagePerCmd As System.Text.StringBuilder
        messagePerCmd = New System.Text.StringBuilder()
        Try


            ' A parameter whose Value is Nothing makes ToString throw, and the empty Catch then
            ' ends the loop at that parameter.
            For Each p As Data.SqlClient.SqlParameter In cmd.Parameters
                messagePerCmd.AppendLine(String.Format("Parameter: {0}:{1}", p.ParameterName, p.Value.ToString()))
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Parses the string and replaces a non-empty password with asterisks; the builder may rewrite
    ''' keywords, and an unparsable string throws ArgumentException.
    ''' </summary>
    Private Shared Function HidePassword(ByVal connection_string As String) As String
        Dim builder As New SqlConnectionStringBuilder(connection_string)
        If Not String.IsNullOrEmpty(builder.Password) Then
            builder.Password = "*****"
        End If
        Return builder.ConnectionString
    End Function
End Class

' Wraps ADO.NET access to SQL Server: it reads the configured connection string, runs SqlCommand
' objects to fill a DataSet, run a non-query, map one row onto an object or return a single value,
' and maps DataTable rows to objects and objects back to a DataTable by reflection. Each execute
' method first closes any open connection on the command. It then either opens the command's own
' connection, when that connection has a connection string, or attaches and opens a new
' SqlConnection built from the given or default string, so the caller's SqlCommand is changed in
' place. The list path runs GetListFromCommand, then GetDataSetFromCommand, then DataSetToList,
' then ConvertTo on the first table, then ConvertTo on its rows, and finally CreateItem for each
' row. Mapping matches column names to property names and picks a DBHelper converter from the
' value's runtime type. The only shared state is the logger and the deadlock retry settings, which
' no shown code changes after construction.
Imports Framework.Serialization
Imports System.ServiceModel
Imports System.Reflection
Imports System.Text
Imports System.Security.Cryptography
Imports System.Xml.Serialization
Imports System.Configuration
Imports System.Data.SqlClient
Imports System.ComponentModel


''' <summary>
''' Holds no per-call state; every method works only on its arguments and on the three fields below.
''' </summary>
Public Class ConnectionHelperV2
    ''' <summary>
    ''' Single logger used by every method that logs.
    ''' </summary>
    Dim _log As New LogHandler("CVPS")

    ''' <summary>
    ''' Total number of attempts in GetDataSetFromCommand, the first one included, because the loop
    ''' runs from 1 to this value.
    ''' </summary>
    Dim _NumberOfTries As Integer = 3
    ''' <summary>
    ''' Declared as Object, so the later Thread.Sleep call binds at run time with this boxed 3000 as
    ''' milliseconds.
    ''' </summary>
    Dim _MillisecondsToWaitDeadLock As Object = 3000

    'Root for database connection string
    'Retrieves the connectionstring specified in the config file
    Public ReadOnly Property DefaultConnectionString() As String
        Get
            ' Returns an empty string when the "CVPSConnectionString" entry is absent. If reading
            ' throws, the connectionStrings section is read again from the file and the read is
            ' tried once more. An exception from that second read is not caught.
            Try
                ' The ConnectionStrings indexer gives Nothing for a missing name, which is why the
                ' entry is tested before its ConnectionString is read.
                Dim _DefaultConnectionString As String = If((ConfigurationManager.ConnectionStrings("CVPSConnectionString") IsNot Nothing), ConfigurationManager.ConnectionStrings("CVPSConnectionString").ConnectionString, "")
                Return _DefaultConnectionString
            Catch ex As Exception
                ' Refreshes the cached section so the repeated read below loads it from the file
                ' again.
                DecryptDBCS()
                Dim _DefaultConnectionString = If((ConfigurationManager.ConnectionStrings("CVPSConnectionString") IsNot Nothing), ConfigurationManager.ConnectionStrings("CVPSConnectionString").ConnectionString, "")
                Return _DefaultConnectionString
            End Try
        End Get
    End Property

    'Obtains a sql connection
    Public Function GetConnection(connection_string As String) As SqlConnection
        ' The connection is returned unopened; the caller must open, close and dispose it.
        Dim _Sql As New SqlClient.SqlConnection(connection_string)
        Return _Sql
    End Function

    ''' <summary>
    ''' Has the connectionStrings section read again, and decrypted in memory, from the executable's
    ''' configuration file; the file keeps its protection. A locked section is left as it is. Errors
    ''' are logged and not rethrown.
    ''' </summary>
    Public Sub DecryptDBCS()
        ' This call is made before the Try, so a failure to open the executable's configuration
        ' reaches the caller rather than the log.
        Dim _config As Configuration = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
        Dim _section As ConfigurationSection

        Try
            _section = _config.ConnectionStrings
            ' A section marked locked is not refreshed, so in that case the cached copy stays in
            ' use.
            If ((Not (_section) Is Nothing) AndAlso (Not _section.ElementInformation.IsLocked)) Then
                ' RefreshSection only drops the cached copy; reading and decrypting happen on the
                ' next ConnectionStrings access, for example in DefaultConnectionString.
                ConfigurationManager.RefreshSection(_section.SectionInformation.SectionName)
            End If
        Catch ex As Exception
            _log.Error(String.Format("{0} - {1}", MethodBase.GetCurrentMethod().ReflectedType.FullName, MethodBase.GetCurrentMethod().Name), ex)
        Finally
            _config = Nothing
            _section = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Uses ConnectionHelper's default string rather than this class's DefaultConnectionString, and
    ''' keeps CloseConnIfOpen at True.
    ''' </summary>
    Public Function GetDataSetFromCommand(cmd As SqlCommand) As DataSet
        Return GetDataSetFromCommand(cmd, ConnectionHelper.DefaultConnectionString)
    End Function


    'Return a DataSet of a command
    <XmlInclude(GetType(DBNull))>
    Public Function GetDataSetFromCommand(cmd As SqlCommand, connection_string As String, Optional CloseConnIfOpen As Boolean = True) As DataSet
        ' Returned even with no tables; the result is Nothing only when cmd itself is Nothing.
        Dim ds_result As New DataSet

        If cmd Is Nothing = False Then
            Try
                ' Setup before the attempts: log the server and database for one particular
                ' procedure, then close an open connection so the attempts start from a closed
                ' state. Errors here are only logged.
                If Not cmd.Connection Is Nothing Then
                    If cmd.CommandText.Contains("syst.GetConfigSystemByKeyPrefixOrConfigKey") Then
                        ' Only DataSource and Database are written, not the whole connection
                        ' string.
                        _log.Info(String.Format("cmd.Connection.ConnectionString Inside GetDataSetFromCommand: {0}", String.Format("Data Source={0};Initial Catalog={1}", cmd.Connection.DataSource, cmd.Connection.Database)))

                    End If


                    ' With CloseConnIfOpen False an already open connection, for instance one
                    ' carrying a transaction, is kept open and reused by the attempts.
                    If CloseConnIfOpen AndAlso cmd.Connection.State <> ConnectionState.Closed Then
                        cmd.Connection.Close()
                    End If
                End If
            Catch ex As Exception
                _log.Info(String.Format("First try {0} - {1}", MethodBase.GetCurrentMethod().ReflectedType.FullName, MethodBase.GetCurrentMethod().Name), ex)
            End Try

            ' Only exceptions whose message contains "deadlock", in any letter case, are retried.
            ' Any other error, and a deadlock on the last attempt, is rethrown on the attempt where it
            ' happens. A 3000 ms sleep follows every other deadlocked attempt, so three deadlocks add
            ' 6 seconds of waiting.
            For numberOfTries = 1 To _NumberOfTries
                Try
                    Dim connStr As String = ""

                    ' A Nothing or empty argument falls back to this class's
                    ' DefaultConnectionString on every attempt.
                    If String.IsNullOrEmpty(connection_string) Then
                        connStr = DefaultConnectionString
                    Else
                        connStr = connection_string
                    End If

                    ' cn is created on every attempt but only used when the command has no usable
                    ' connection of its own; it is disposed when the attempt ends.
                    Using cn As SqlClient.SqlConnection = New SqlClient.SqlConnection(connStr)

                        ' The adapter takes cmd as its SelectCommand; because the connection is
                        ' opened here first, Fill leaves it open and the Finally below decides
                        ' whether to close it.
                        Using dataAdapter As SqlDataAdapter = New SqlDataAdapter(cmd)

                            Try
                                ' Three cases: a connection with a connection string is opened if
                                ' needed and used; a connection with an empty string is replaced
                                ' by cn; no connection gets cn. Example: a command built with New
                                ' SqlCommand("proc") and no connection runs on cn.
                                If cmd.Connection IsNot Nothing Then
                                    If Not String.IsNullOrEmpty(cmd.Connection.ConnectionString) Then
                                        If cmd.Connection.State <> ConnectionState.Open Then
                                            cmd.Connection.Open()
                                        End If

                                    Else
                                        cmd.Connection = cn
                                        cmd.Connection.Open()
                                    End If
                                Else
                                    cmd.Connection = cn
                                    cmd.Connection.Open()
                                    If cmd.Connection.State <> ConnectionState.Open Then
                                        cmd.Connection.Open()
                                    End If
                                End If

                                ' Exact, case-sensitive text match; only this one query logs its
                                ' server and database.
                                If cmd.CommandText.Equals("SELECT GroupID,ConfigValue FROM rpt.Automated_Reports WHERE ConfigKey='When_Time'") Then
                                    _log.Info(String.Format("{0}={1}", "cmd.Connection.ConnectionString", String.Format("Data Source={0};Initial Catalog={1}", cmd.Connection.DataSource, cmd.Connection.Database)))
                                End If

                                ' Fill adds one DataTable per result set, so a batch with two
                                ' SELECTs yields Tables(0) and Tables(1) in order.
                                dataAdapter.Fill(ds_result)
                            Catch ex As Exception
                                _log.Error(ex.ToString)
                                ' Rethrown so the outer handler can decide whether the failure was
                                ' a deadlock worth another attempt.
                                Throw ex
                            Finally
                                ' A command enlisted in a transaction keeps its connection open so
                                ' the caller can commit or roll back on it; otherwise it is closed
                                ' when CloseConnIfOpen is True.
                                If cmd.Transaction Is Nothing AndAlso cmd.Connection IsNot Nothing AndAlso CloseConnIfOpen AndAlso cmd.Connection.State <> ConnectionState.Closed Then
                                    cmd.Connection.Close()
                                End If
                            End Try
                        End Using
                    End Using
                    ' Leaves the loop after the first successful Fill, so later attempts never
                    ' run.
                    Exit For
                Catch ex As Exception
                    ' Deadlocks are detected only from the exception message text, not from an
                    ' error number.
                    If Not ex.Message.ToLower.Contains("deadlock") Then
                        ' If there is an error other than deadlock we won't retry
                        _log.Info(String.Format("CommonUtilies, ConnectionHelper. Method GetDataSetFromCommand, SP:{0} END, with Exception {1}.", cmd.CommandText, ex.Message), ex)
                        _log.Info(String.Format("{0} - {1}", MethodBase.GetCurrentMethod().ReflectedType.FullName, MethodBase.GetCurrentMethod().Name))
                        Throw ex
                    Else ' if a deadlock happends we will retry
                        'to allow other transactions to continue before retrying
                        If numberOfTries = _NumberOfTries Then Throw
                        Threading.Thread.Sleep(_MillisecondsToWaitDeadLock)
                    End If
                End Try
            Next
        Else
            ' A Nothing command is logged, and Nothing is returned instead of an empty DataSet.
            _log.Info(String.Format("cmd is nothing - {0} - {1}", MethodBase.GetCurrentMethod().ReflectedType.FullName, MethodBase.GetCurrentMethod().Name))
            ds_result = Nothing
        End If
        Return ds_result
    End Function

    <SoapInclude(GetType(DBNull))>
    Private Function SerializeSqlCommand(cmd As SqlCommand) As String
        Dim cmdt As List(Of SQLParamSerializationWrapper) = New List(Of SQLParamSerializationWrapper)
        Dim xmlOutput As String = ""

        Try
            For Each param As SqlClient.SqlParameter In cmd.Parameters

                ' Changes the caller's parameter in place: a DBNull value is replaced by the
                ' string "NULL" and stays that way after the call.
                If (IsDBNull(param.Value)) Then
                    param.Value = "NULL"

                End If

                Dim serparam As SQLParamSerializationWrapper = New SQLParamSerializationWrapper(param)
                cmdt.Add(serparam)
                serparam = Nothing

            Next

            Using stringwriter As New System.IO.StringWriter()
                Using xmlwriter As Xml.XmlWriter = Xml.XmlWriter.Create(stringwriter)
                    ' The serializer is built for the concrete List(Of
                    ' SQLParamSerializationWrapper) type.
                    Dim serializer As New XmlSerializer(cmdt.GetType())
                    serializer.Serialize(xmlwriter, cmdt)

                End Using
                ' Read only after the inner Using has disposed the XmlWriter, so all buffered
                ' output has been flushed into the StringWriter.
                xmlOutput = stringwriter.ToString()


            End Using

        Catch ex As Exception
            xmlOutput = String.Empty
        Finally

        End Try
        Return xmlOutput

    End Function


    Public Sub ExecuteNotReturningCommand(cmd As SqlCommand)
        ' Uses this class's DefaultConnectionString.
        ExecuteNotReturningCommand(cmd, DefaultConnectionString)
    End Sub

    Public Sub ExecuteNotReturningCommand(cmd As SqlCommand, connection_string As String)
        Dim new_conn = GetConnection(connection_string)
        Try
            ' Closes any open connection first; an exception here, for example when cmd is
            ' Nothing, is swallowed.
            If Not cmd.Connection Is Nothing AndAlso cmd.Connection.State <> ConnectionState.Closed Then
                cmd.Connection.Close()
            End If
        Catch ex As Exception
        End Try

        ' PrintParametersAtLog catches its own errors, so it cannot stop the execution.
        PrintParametersAtLog(cmd)
        Try
            ' A Nothing or empty string falls back to DefaultConnectionString.
            Using conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(If(String.IsNullOrEmpty(connection_string), DefaultConnectionString, connection_string))

                ' Same connection choice as in GetDataSetFromCommand: use the command's connection
                ' when it has a connection string, otherwise attach and open conn.
                If cmd.Connection IsNot Nothing Then
                    If Not String.IsNullOrEmpty(cmd.Connection.ConnectionString) Then
                        If cmd.Connection.State <> ConnectionState.Open Then
                            cmd.Connection.Open()
                        End If
                    Else
                        cmd.Connection = conn
                        conn.Open()
                    End If
                Else
                    cmd.Connection = conn
                    cmd.Connection.Open()
                    If cmd.Connection.State <> ConnectionState.Open Then
                        cmd.Connection.Open()
                    End If
                End If

                ' The number of affected rows is discarded.
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            Throw ex
        Finally
            ' This close does not check cmd.Transaction, unlike GetDataSetFromCommand, so the
            ' command's connection is closed after every call.
            If cmd.Connection.State <> ConnectionState.Closed Then
                cmd.Connection.Close()
            End If
        End Try
    End Sub


    Public Function ExecuteRowReturningCommand(ByVal cmd As SqlCommand, ByVal returningType As Type) As Object
        ' Uses this class's DefaultConnectionString.
        Return ExecuteRowReturningCommand(cmd, returningType, DefaultConnectionString)
    End Function

    ''' <summary>
    ''' Returns a new instance of returningType filled from the first row of the result, or Nothing
    ''' when there is no row. connection_string is used as given, with no fallback for an empty
    ''' value.
    ''' </summary>
    Public Function ExecuteRowReturningCommand(ByVal cmd As SqlCommand, ByVal returningType As Type, ByVal connection_string As String) As Object
        Dim resultObject As Object = Nothing

        Try
            If Not cmd.Connection Is Nothing AndAlso cmd.Connection.State <> ConnectionState.Closed Then
                cmd.Connection.Close()
            End If
        Catch ex As Exception
        End Try

        PrintParametersAtLog(cmd)
        Try
            ' conn is used only when the command has no connection with a connection string.
            Using conn As New SqlConnection(connection_string)
                If cmd.Connection IsNot Nothing Then
                    If Not String.IsNullOrEmpty(cmd.Connection.ConnectionString) Then
                        If cmd.Connection.State <> ConnectionState.Open Then
                            cmd.Connection.Open()
                        End If
                    Else
                        cmd.Connection = conn
                        cmd.Connection.Open()
                    End If
                Else
                    cmd.Connection = conn
                    cmd.Connection.Open()
                    If conn.State <> ConnectionState.Open Then
                        cmd.Connection.Open()
                    End If
                End If

                Dim dr As SqlDataReader = cmd.ExecuteReader()

                ' Only the first row is read; any further rows and result sets are ignored.
                If dr.Read Then
                    ' returningType needs a public parameterless constructor, otherwise
                    ' CreateInstance throws and the exception reaches the caller.
                    resultObject = Activator.CreateInstance(returningType)
                    ' Mapping is driven by the type's public properties. Example: a type with Id
                    ' As Integer and Name As String, and a row with columns Id=5 and Name='A',
                    ' gets Id from DBHelper.ToInt32 and Name from DBHelper.ToString.
                    Dim props As PropertyInfo() = returningType.GetProperties()

                    For Each p In props

                        Try
                            ' dr.Item throws IndexOutOfRangeException when no column has that
                            ' name; the empty Catch then skips the property. DBNull is not
                            ' Nothing, so DBNull values reach the converters.
                            If p.CanWrite AndAlso dr.Item(p.Name) IsNot Nothing Then
                                ' Properties are matched on their exact declared type, so a
                                ' property of any type not listed in these lines, Nullable types
                                ' included, is left at its default.
                                If p.PropertyType Is GetType(Integer) Then p.SetValue(resultObject, DBHelper.ToInt32(dr.Item(p.Name)), Nothing)
                                If p.PropertyType Is GetType(Long) Then p.SetValue(resultObject, DBHelper.ToInt64(dr.Item(p.Name)), Nothing)
                                If p.PropertyType Is GetType(String) Then p.SetValue(resultObject, DBHelper.ToString(dr.Item(p.Name)), Nothing)
                                If p.PropertyType Is GetType(Double) Then p.SetValue(resultObject, DBHelper.ToDouble(dr.Item(p.Name)), Nothing)
                                If p.PropertyType Is GetType(Boolean) Then p.SetValue(resultObject, DBHelper.ToBool(dr.Item(p.Name)), Nothing)
                                If p.PropertyType Is GetType(DateTime) Then p.SetValue(resultObject, DBHelper.ToDateTime(dr.Item(p.Name)), Nothing)
                                If p.PropertyType Is GetType(Guid) Then p.SetValue(resultObject, DBHelper.ToGuid(dr.Item(p.Name)), Nothing)
                                If p.PropertyType Is GetType(Decimal) Then p.SetValue(resultObject, DBHelper.ToDecimal(dr.Item(p.Name)), Nothing)
                                If p.PropertyType.BaseType Is GetType(System.Enum) Then p.SetValue(resultObject, DBHelper.ToInt32(dr.Item(p.Name)), Nothing)
                            End If
                        Catch
                        End Try
                    Next
                End If
                dr.Close()
                dr.Dispose()
                dr = Nothing
                ' Closes whichever connection the command ended up using, the caller's own
                ' included.
                cmd.Connection.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try
        Return resultObject
    End Function


    Public Function ExecuteValueReturningCommand(cmd As SqlCommand) As String
        ' Uses this class's DefaultConnectionString.
        Return ExecuteValueReturningCommand(cmd, DefaultConnectionString)
    End Function


    ''' <summary>
    ''' Returns the first column of the first row as text, or Nothing when there is no row.
    ''' connection_string is ByRef: when the caller passes an empty value, the caller's variable is
    ''' overwritten with the default string.
    ''' </summary>
    Public Function ExecuteValueReturningCommand(cmd As SqlCommand, ByRef connection_string As String) As String
        Dim result As String = Nothing

        Try
            If Not cmd.Connection Is Nothing AndAlso cmd.Connection.State <> ConnectionState.Closed Then
                cmd.Connection.Close()
            End If
        Catch ex As Exception
        End Try

        Try
            PrintParametersAtLog(cmd)

            If String.IsNullOrEmpty(connection_string) Then
                ' Falls back to ConnectionHelper's default string, not this class's
                ' DefaultConnectionString.
                connection_string = ConnectionHelper.DefaultConnectionString
            End If

            Using conn As New SqlConnection(connection_string)
                If cmd.Connection IsNot Nothing Then
                    If Not String.IsNullOrEmpty(cmd.Connection.ConnectionString) Then
                        If cmd.Connection.State <> ConnectionState.Open Then
                            cmd.Connection.Open()
                        End If
                    Else
                        cmd.Connection = conn
                        cmd.Connection.Open()
                    End If
                Else
                    cmd.Connection = conn
                    cmd.Connection.Open()
                    If cmd.Connection.State <> ConnectionState.Open Then
                        cmd.Connection.Open()
                    End If
                End If

                Dim dr As SqlDataReader = cmd.ExecuteReader()

                If dr.Read Then
                    ' Only column 0 of row 0 is read, passed through DBHelper.ToString.
                    result = DBHelper.ToString(dr(0))
                End If
                dr.Close()
                dr.Dispose()
                dr = Nothing
                ' Closes only conn; when the command ran on its own connection, that connection is
                ' still open after the call.
                conn.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try
        Return result
    End Function

    Public Function ExecuteNonQueryValueReturningCommand(cmd As SqlCommand) As String
        ' Uses this class's DefaultConnectionString.
        Return ExecuteNonQueryValueReturningCommand(cmd, DefaultConnectionString)
    End Function

    ''' <summary>
    ''' connection_string is used as given, with no fallback for an empty value.
    ''' </summary>
    Public Function ExecuteNonQueryValueReturningCommand(cmd As SqlCommand, connection_string As String) As String
        Dim result As String = Nothing

        Try
            If Not cmd.Connection Is Nothing AndAlso cmd.Connection.State <> ConnectionState.Closed Then
                cmd.Connection.Close()
            End If
        Catch ex As Exception
        End Try

        Try
            PrintParametersAtLog(cmd)
            Using conn As New SqlConnection(connection_string)
                If cmd.Connection IsNot Nothing Then
                    If Not String.IsNullOrEmpty(cmd.Connection.ConnectionString) Then
                        If cmd.Connection.State <> ConnectionState.Open Then
                            cmd.Connection.Open()
                        End If
                    Else
                        cmd.Connection = conn
                        cmd.Connection.Open()
                    End If
                Else
                    cmd.Connection = conn
                    cmd.Connection.Open()
                    If cmd.Connection.State <> ConnectionState.Open Then
                        cmd.Connection.Open()
                    End If
                End If

                ' The affected-row count as text. Example: an UPDATE touching 3 rows gives "3".
                ' SQL Server reports -1 when SET NOCOUNT ON is in effect or the statement changes
                ' no rows by DML.
                result = CStr(cmd.ExecuteNonQuery())
                ' Closes only conn; a connection that belongs to the command stays open.
                conn.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try

        Return result
    End Function

    Public Function GetListFromCommand(cmd As SqlCommand, t As Type) As List(Of Object)
        ' Uses this class's DefaultConnectionString.
        Return GetListFromCommand(cmd, t, DefaultConnectionString)
    End Function

    Public Function GetListFromCommand(cmd As SqlCommand, t As Type, connection_string As String) As List(Of Object)
        ' The connection is closed after the fill because the default CloseConnIfOpen is True.
        Dim result_ds = GetDataSetFromCommand(cmd, connection_string)
        Return DataSetToList(result_ds, t)
    End Function

    Public Function DataSetToList(ds As DataSet, t As Type) As List(Of Object)
        ' Only the first table is converted; a DataSet with no tables, or with an empty first
        ' table, gives a new empty list.
        If ds.Tables.Count = 0 Then
            Return New List(Of Object)
        Else
            If ds.Tables(0).Rows.Count = 0 Then
                Return New List(Of Object)
            Else
                ' Can return Nothing when the conversion fails, because the ConvertTo overloads
                ' log the error and return Nothing.
                Return ConvertTo(ds.Tables(0), t)
            End If
        End If
    End Function

    ''' <summary>
    ''' Generic form of the method above, with the same empty-set rules and the same
    ''' first-table-only behaviour.
    ''' </summary>
    Public Function DataSetToList(Of T)(ByVal ds As DataSet) As List(Of T)
        If ds.Tables.Count = 0 Then
            Return New List(Of T)
        Else
            If ds.Tables(0).Rows.Count = 0 Then
                Return New List(Of T)
            Else
                Return ConvertTo(Of T)(ds.Tables(0))
            End If
        End If
    End Function

    Public Function DataTableToList(Of T)(ByVal dt As DataTable) As List(Of T)
        Dim ds As New DataSet()
        ' A DataTable can belong to only one DataSet, so a copy is added; the caller's table is
        ' left untouched and outside the new set.
        ds.Tables.Add(dt.Copy)
        Dim result = DataSetToList(Of T)(ds)
        Return result
    End Function

    ''' <summary>
    ''' Builds a DataTable with one column per property of T and one row per item. Any exception
    ''' during filling is logged and Nothing is returned; an empty list gives a table with columns
    ''' and no rows.
    ''' </summary>
    Public Function ConvertTo(Of T)(ByVal list As List(Of T)) As DataTable
        ' Columns and the descriptors below both come from
        ' TypeDescriptor.GetProperties(GetType(T)), so every descriptor name has a matching
        ' column.
        Dim table As DataTable = CreateTable(Of T)()
        Dim propertyDescriptorCollection As PropertyDescriptorCollection = TypeDescriptor.GetProperties(GetType(T))

        Try
            For Each item As T In list
                Dim row As DataRow = table.NewRow

                For Each prop As PropertyDescriptor In propertyDescriptorCollection
                    row(prop.Name) = prop.GetValue(item)
                Next
                table.Rows.Add(row)
            Next
        Catch ex As Exception
            _log.Error(String.Format("Project:CommonUtilities, Class: ConnectionHelper. Method: ConvertTo(Of T)(ByVal rows As List(Of DataRow)) As List(Of T). Exception{0}.", ex.Message))
            table = Nothing
        Finally
            propertyDescriptorCollection = Nothing
        End Try
        Return table
    End Function

    ''' <summary>
    ''' A Nothing argument gives Nothing, and an empty list gives an empty list. An exception from
    ''' CreateItem discards the rows converted so far and returns Nothing.
    ''' </summary>
    Public Function ConvertTo(Of T)(ByVal rows As List(Of DataRow)) As List(Of T)
        Dim list As List(Of T) = Nothing

        Try

            If rows IsNot Nothing Then
                list = New List(Of T)()

                For Each row As DataRow In rows
                    Dim item As T = CreateItem(Of T)(row)
                    list.Add(item)
                    item = Nothing
                Next

            End If
        Catch ex As Exception
            _log.Error(String.Format("Project:CommonUtilities, Class: ConnectionHelper. Method: ConvertTo(Of T)(ByVal rows As List(Of DataRow)) As List(Of T). Exception{0}.", ex.Message))
            list = Nothing
        End Try

        Return list
    End Function


    ''' <summary>
    ''' Same rules as the List(Of DataRow) overload, applied directly to a DataRowCollection.
    ''' </summary>
    Public Function ConvertTo(Of T)(ByVal rows As DataRowCollection) As List(Of T)
        Dim list As List(Of T) = Nothing

        Try
            If rows IsNot Nothing Then
                list = New List(Of T)()

                For Each row As DataRow In rows
                    Dim item As T = CreateItem(Of T)(row)
                    list.Add(item)
                    item = Nothing
                Next
            End If

        Catch ex As Exception
            _log.Error(String.Format("Project:CommonUtilities, Class: ConnectionHelper. Method: ConvertTo(Of T)(ByVal rows As List(Of DataRow)) As List(Of T). Exception{0}.", ex.Message))
            list = Nothing
        End Try

        Return list
    End Function

    ''' <summary>
    ''' Non-generic form. CreateItem(row, t) lets through every exception except
    ''' NullReferenceException, and any such exception makes this method return Nothing.
    ''' </summary>
    Public Function ConvertTo(ByVal rows As List(Of DataRow), ByVal t As Type) As List(Of Object)
        Dim list As List(Of Object) = Nothing

        Try
            If rows IsNot Nothing Then
                list = New List(Of Object)()

                For Each row As DataRow In rows
                    Dim item As Object = CreateItem(row, t)
                    list.Add(item)
                    item = Nothing
                Next
            End If
        Catch ex As Exception
            _log.Error(String.Format("Project:CommonUtilities, Class: ConnectionHelper. Method:  Public  Function ConvertTo(ByVal rows As List(Of DataRow), ByVal t As Type) As List(Of Object). Exception{0}.", ex.Message))
            list = Nothing
        End Try

        Return list
    End Function

    Public Function ConvertTo(Of T)(ByVal table As DataTable) As List(Of T)
        If table Is Nothing Then
            Return Nothing
        End If

        Dim rows As List(Of DataRow)

        Try
            rows = New List(Of DataRow)()

            ' Copies the rows into a list so the List(Of DataRow) overload can do the conversion.
            For Each row As DataRow In table.Rows
                rows.Add(row)
            Next

            ' The Finally still runs after this Return; it only clears the local variable.
            Return ConvertTo(Of T)(rows)

        Catch ex As Exception
            _log.Error(String.Format("Project:CommonUtilities, Class: ConnectionHelper. Method:  Public  Function ConvertTo(Of T)(ByVal table As DataTable) As List(Of T). Exception{0}.", ex.Message))
            Return Nothing
        Finally
            rows = Nothing
        End Try

    End Function

    Public Function ConvertTo(ByVal table As DataTable, ByVal t As Type) As List(Of Object)
        If table Is Nothing Then
            Return Nothing
        End If

        Try
            Dim rows As List(Of DataRow) = New List(Of DataRow)()

            ' Same copy step as the generic overload, for the Type-based conversion.
            For Each row As DataRow In table.Rows
                rows.Add(row)
            Next

            Dim list = ConvertTo(rows, t)
            rows = Nothing
            Return list
        Catch ex As Exception
            _log.Error(String.Format("Project:CommonUtilities, Class: ConnectionHelper. Method:  Public  Function ConvertTo(ByVal table As DataTable, ByVal t As Type) As List(Of Object). Exception{0}.", ex.Message))
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Walks the row's columns and sets the property of T with the same name, choosing the
    ''' converter from the value's runtime type. Example: column Age holding Integer 30 sets Age
    ''' from DBHelper.ToInt32(30). A value of an unlisted type such as Short or Byte is left unset.
    ''' </summary>
    Public Function CreateItem(Of T)(ByVal row As DataRow) As T
        ' Nothing is returned unchanged for a Nothing row; for a value-type T that means its
        ' default value.
        Dim obj As T = Nothing
        If row IsNot Nothing Then
            ' T needs a public parameterless constructor.
            obj = Activator.CreateInstance(Of T)()

            For Each column As DataColumn In row.Table.Columns
                Dim prop As PropertyInfo
                Dim value As Object

                Try
                    ' GetProperty returns Nothing when no property has the column's name; the
                    ' following SetValue then throws, and the empty Catch skips that column.
                    prop = obj.[GetType]().GetProperty(column.ColumnName)
                    value = row(column.ColumnName)

                    ' DBNull values leave the property at its default.
                    If (Not (IsDBNull(value))) Then
                        If value.GetType Is GetType(Integer) Then
                            prop.SetValue(obj, DBHelper.ToInt32(value), Nothing)
                        ElseIf value.GetType Is GetType(Long) Then
                            prop.SetValue(obj, DBHelper.ToInt64(value), Nothing)
                        ElseIf value.GetType Is GetType(String) Then
                            prop.SetValue(obj, DBHelper.ToString(value), Nothing)
                        ElseIf value.GetType Is GetType(Double) Then
                            prop.SetValue(obj, DBHelper.ToDouble(value), Nothing)
                        ElseIf value.GetType Is GetType(Long) Then
                            prop.SetValue(obj, DBHelper.ToLong(value), Nothing)
                        ElseIf value.GetType Is GetType(Boolean) Then
                            prop.SetValue(obj, DBHelper.ToBool(value), Nothing)
                        ElseIf value.GetType Is GetType(DateTime) Then
                            prop.SetValue(obj, DBHelper.ToDateTime(value), Nothing)
                        ElseIf value.GetType Is GetType(Guid) Then
                            prop.SetValue(obj, DBHelper.ToGuid(value), Nothing)
                        ElseIf value.GetType Is GetType(Decimal) Then
                            prop.SetValue(obj, DBHelper.ToDecimal(value), Nothing)
                        ElseIf value.GetType Is GetType(System.Enum) Then
                            prop.SetValue(obj, DBHelper.ToInt32(value), Nothing)
                        End If
                    End If
                Catch ex As Exception
                Finally
                    prop = Nothing
                    value = Nothing
                End Try
            Next

        End If

        Return obj
    End Function

    ''' <summary>
    ''' Private pair type used by ConvertToList to keep each matched column with its property.
    ''' Inside this class the name Tuple refers to this type rather than System.Tuple.
    ''' </summary>
    Private NotInheritable Class Tuple(Of T1, T2)
        Private m_Value1 As T1
        Private m_Value2 As T2

        Public Sub New()
        End Sub

        Public Sub New(firstValue As T1, secondValue As T2)
            Value1 = firstValue
            Value2 = secondValue
        End Sub

        Public Property Value1 As T1
            Get
                Return m_Value1
            End Get
            Set(value As T1)
                m_Value1 = value
            End Set
        End Property

        Public Property Value2 As T2
            Get
                Return m_Value2
            End Get
            Set(value As T2)
                m_Value2 = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Matches properties to columns once per table, then fills a new T for each row. DBNull sets
    ''' the property to Nothing, which is the type's default for value types; per-value conversion
    ''' errors are ignored. An exception outside the inner Try is logged and the rows converted so
    ''' far are returned.
    ''' </summary>
    Public Function ConvertToList(Of T As {New, Class})(ByVal table As DataTable) As List(Of T)
        Dim properties As List(Of Tuple(Of DataColumn, PropertyInfo)) = New List(Of Tuple(Of DataColumn, PropertyInfo))
        ' Capacity is set to the row count so the list does not grow while filling.
        Dim list As List(Of T) = New List(Of T)(table.Rows.Count)

        Try

            For Each prop As PropertyInfo In GetType(T).GetProperties
                ' Lookup by name in DataColumnCollection falls back to a case-insensitive match,
                ' so a property Name also matches a column NAME.
                If table.Columns.Contains(prop.Name) Then
                    properties.Add(New Tuple(Of DataColumn, PropertyInfo)(table.Columns(prop.Name), prop))
                End If
            Next

            For Each row As DataRow In table.Rows
                If (row Is Nothing) Then
                    list.Add(Nothing)
                    Continue For
                End If

                Dim obj As T = Activator.CreateInstance(Of T)()

                For Each t2 As Tuple(Of DataColumn, PropertyInfo) In properties
                    ' Indexing by the DataColumn object avoids a name lookup for every cell.
                    Dim value As Object = row(t2.Value1)

                    If (TypeOf value Is DBNull) Then
                        ' This SetValue lies outside the inner Try, so a failure here ends the
                        ' loop and leads to the partial result described above.
                        t2.Value2.SetValue(obj, Nothing, Nothing)
                    Else

                        ' A failing conversion or SetValue leaves only this property unset; the
                        ' row is still added.
                        Try
                            If (t2.Value1.ColumnName.Equals("RequestLocationDesc")) Then
                            End If

                            If value.GetType Is GetType(Integer) Then
                                t2.Value2.SetValue(obj, DBHelper.ToInt32(value), Nothing)
                            ElseIf value.GetType Is GetType(Long) Then
                                t2.Value2.SetValue(obj, DBHelper.ToInt64(value), Nothing)
                            ElseIf value.GetType Is GetType(Byte) Then
                                t2.Value2.SetValue(obj, DBHelper.ToByte(value), Nothing)
                            ElseIf value.GetType Is GetType(String) Then
                                t2.Value2.SetValue(obj, DBHelper.ToString(value), Nothing)
                            ElseIf value.GetType Is GetType(Decimal) Then
                                t2.Value2.SetValue(obj, DBHelper.ToDecimal(value), Nothing)
                            ElseIf value.GetType Is GetType(Double) Then
                                t2.Value2.SetValue(obj, DBHelper.ToDouble(value), Nothing)
                            ElseIf value.GetType Is GetType(Long) Then
                                t2.Value2.SetValue(obj, DBHelper.ToLong(value), Nothing)
                            ElseIf value.GetType Is GetType(Boolean) Then
                                t2.Value2.SetValue(obj, DBHelper.ToBool(value), Nothing)
                            ElseIf value.GetType Is GetType(DateTime) Then
                                t2.Value2.SetValue(obj, DBHelper.ToDateTime(value), Nothing)
                            ElseIf value.GetType Is GetType(Guid) Then
                                ' Guid values are written as strings unless the receiving property
                                ' is a Guid.
                                t2.Value2.SetValue(obj, If(t2.Value2.PropertyType Is GetType(Guid), value, DBHelper.ToString(value)), Nothing)
                            ElseIf value.GetType Is GetType(System.Enum) Then
                                t2.Value2.SetValue(obj, DBHelper.ToInt32(value), Nothing)
                            ElseIf value.GetType Is GetType(Byte()) Then
                                ' Binary columns such as varbinary arrive as Byte() and are
                                ' handled only in this method.
                                t2.Value2.SetValue(obj, DBHelper.ToByteArray(value), Nothing)
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                    value = Nothing
                Next

                list.Add(obj)
                obj = Nothing
            Next

            properties = Nothing

            ' Return the list
            Return list
        Catch ex As Exception
            ' After logging, control continues to the final Return with the rows added before the
            ' failure.
            _log.Error(String.Format("{0} - {1}", MethodBase.GetCurrentMethod().ReflectedType.FullName, MethodBase.GetCurrentMethod().Name), ex)
        Finally
        End Try

        Return list
    End Function


    ''' <summary>
    ''' Type-based form of CreateItem(Of T). Only NullReferenceException is caught, which covers a
    ''' column with no matching property; any other exception, for instance from SetValue when the
    ''' converted value does not fit the property, propagates to the caller.
    ''' </summary>
    Public Function CreateItem(ByVal row As DataRow, ByVal t As Type) As Object
        Dim obj As Object = Nothing

        If row IsNot Nothing Then
            ' t needs a public parameterless constructor.
            obj = Activator.CreateInstance(t)

            For Each column As DataColumn In row.Table.Columns
                Dim prop As PropertyInfo
                Dim value As Object

                Try
                    prop = obj.[GetType]().GetProperty(column.ColumnName)
                    value = row(column.ColumnName)

                    If (Not (IsDBNull(value))) Then
                        If value.GetType Is GetType(Integer) Then
                            prop.SetValue(obj, DBHelper.ToInt32(value), Nothing)
                        ElseIf value.GetType Is GetType(Long) Then
                            prop.SetValue(obj, DBHelper.ToInt64(value), Nothing)
                        ElseIf value.GetType Is GetType(Byte) Then
                            prop.SetValue(obj, DBHelper.ToByte(value), Nothing)
                        ElseIf value.GetType Is GetType(String) Then
                            prop.SetValue(obj, DBHelper.ToString(value), Nothing)
                        ElseIf value.GetType Is GetType(Double) Then
                            prop.SetValue(obj, DBHelper.ToDouble(value), Nothing)
                        ElseIf value.GetType Is GetType(Long) Then
                            prop.SetValue(obj, DBHelper.ToLong(value), Nothing)
                        ElseIf value.GetType Is GetType(Boolean) Then
                            prop.SetValue(obj, DBHelper.ToBool(value), Nothing)
                        ElseIf value.GetType Is GetType(DateTime) Then
                            prop.SetValue(obj, DBHelper.ToDateTime(value), Nothing)
                        ElseIf value.GetType Is GetType(Guid) Then
                            prop.SetValue(obj, DBHelper.ToGuid(value), Nothing)
                        ElseIf value.GetType Is GetType(Decimal) Then
                            prop.SetValue(obj, DBHelper.ToDecimal(value), Nothing)
                        ElseIf value.GetType Is GetType(System.Enum) Then
                            prop.SetValue(obj, DBHelper.ToInt32(value), Nothing)
                        End If
                    End If
                Catch ex As NullReferenceException ' Field is not in datatable or property not found
                Finally
                    prop = Nothing
                    value = Nothing
                End Try
            Next
        End If

        Return obj
    End Function
    ''' <summary>
    ''' Names the table after T and adds one column per property, typed as the property. DataColumn
    ''' does not accept Nullable(Of T), so such a property makes Columns.Add throw
    ''' NotSupportedException; ConvertTo(list) calls this before its Try, so that exception reaches
    ''' its caller.
    ''' </summary>
    Public Function CreateTable(Of T)() As DataTable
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
    ''' Reads the server, database, user and password of the default connection string by
    ''' keyword. A string that SqlConnectionStringBuilder rejects throws before the Try, so the
    ''' exception reaches the caller instead of a False result.
    ''' </summary>
    Public Function PingDataBase() As Boolean
        Dim itemsFromCS As New SqlConnectionStringBuilder(DefaultConnectionString)

        Dim _Server As String = itemsFromCS.DataSource
        Dim _Database As String = itemsFromCS.InitialCatalog
        Dim _User As String = itemsFromCS.UserID
        Dim _Password As String = itemsFromCS.Password

        ' Only these four keywords are carried over, IntegratedSecurity is forced to False and the
        ' connect timeout is set to 10 seconds; any other setting in the configured string, such
        ' as encryption, is dropped.
        Dim conn_str As String = (New SqlConnectionStringBuilder() With {.DataSource = _Server, .InitialCatalog = _Database, .UserID = _User, .Password = _Password, .IntegratedSecurity = False, .ConnectTimeout = 10}).ConnectionString

        Dim _conn As SqlConnection = GetConnection(conn_str)
        Dim Connect As Boolean = False

        Try
            ' Any failure to open, whether a wrong password, an unreachable server or a timeout,
            ' is swallowed and gives False.
            _conn.Open()
            Connect = True

        Catch ex As Exception

        Finally
            If _conn.State <> ConnectionState.Closed Then
                _conn.Close()
            End If

            If _conn IsNot Nothing Then
                _conn.Dispose()
                _conn = Nothing
            End If
        End Try

        Return Connect

    End Function

    ''' <summary>
    ''' Pings a database to see if it is connecteable
    ''' </summary>
    ''' <param name="Server">Server to be tested. </param>
    ''' <param name="Database">Initial catalog to test. </param>
    ''' <param name="User">The user used to test ihe server. </param>
    ''' <param name="Password">The password used for the user. </param>
    ''' <returns>true if the connection success, false otherwise</returns>
    ''' <remarks></remarks>
    Public Function PingDataBase(ByVal Server As String, ByVal Database As String, ByVal User As String, ByVal Password As String) As Boolean
        ' Nothing arguments become empty strings. ConnectTimeout is not set, so the provider
        ' default of 15 seconds applies.
        Dim conn_str As String = (New SqlConnectionStringBuilder() With {.DataSource = If(Server, ""), .InitialCatalog = If(Database, ""), .UserID = If(User, ""), .Password = If(Password, ""), .IntegratedSecurity = False}).ConnectionString
        Dim _conn As SqlConnection = GetConnection(conn_str)
        Dim Connect As Boolean = False

        Try
            _conn.Open()
            Connect = True
        Catch ex As Exception

        Finally
            If _conn.State <> ConnectionState.Closed Then
                _conn.Close()
            End If

            If _conn IsNot Nothing Then
                ' Clears the pools for every connection string in the process, not only the one
                ' just tested.
                SqlConnection.ClearAllPools()
                _conn.Dispose()
                _conn = Nothing
            End If
        End Try

        Return Connect
    End Function

    ''' <summary>
    ''' Collects each parameter's name and value into a StringBuilder. Value.ToString throws for a
    ''' parameter whose Value is Nothing; the empty Catch then ends the loop, and the calling method
    ''' goes on.
    ''' </summary>
    Private Sub PrintParametersAtLog(cmd As SqlClient.SqlCommand)
        Dim _strb As New StringBuilder()

        Try
            For Each item As SqlParameter In cmd.Parameters
                _strb.AppendLine(String.Format("Parameter: {0}:{1}", item.ParameterName, item.Value.ToString()))
            Next
        Catch ex As Exception

        Finally

        End Try
    End Sub

End Class

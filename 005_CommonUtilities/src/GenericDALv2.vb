Imports System.Data.SqlClient

''' <summary>
''' Provides GenericDALv2 support used by all GenericDALv2 data access layer classes.
''' </summary>
''' <remarks>
''' </remarks>
Public Class GenericDALv2(Of K As Class)
    Protected _log As New LogHandler("BRAMEVEX")
    Protected _PropertyID As Integer
    Protected _StopWatch As New Stopwatch

    ''' <summary>
    ''' Converts the provided list of objects into a list of type K 
    ''' </summary>
    ''' <param name="objectList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function ConvertObjectsToK(ByVal objectList As List(Of Object)) As List(Of K)
        Dim kList As New List(Of K)
        ' Items that are not of type K are dropped without error, and Nothing items are
        ' dropped too. The result can therefore be shorter than the input. An empty input
        ' gives an empty list.
        For Each obj In objectList
            If TypeOf obj Is K Then
                kList.Add(TryCast(obj, K))
            End If
        Next
        Return kList
    End Function

    ''' <summary>
    ''' Converts the provided list of objects into a list of type T
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="objectList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function ConvertObjectsToT(Of T As Class)(ByVal objectList As List(Of Object)) As List(Of T)
        Dim kList As New List(Of T)
        ' As in ConvertObjectsToK, entries that are not T, including Nothing, are skipped. The
        ' result count can be lower than the row count.
        For Each obj In objectList
            If TypeOf obj Is T Then
                kList.Add(TryCast(obj, T))
            End If
        Next
        Return kList
    End Function

    ''' <summary>
    ''' Converts the provided object into an object of type K.
    ''' </summary>
    ''' <param name="obj"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function ConvertObjectToK(ByVal obj As Object) As K
        ' This returns Nothing when obj is Nothing or is not a K, so callers must handle
        ' Nothing for a missing row.
        Return TryCast(obj, K)
    End Function

    ''' <summary>
    ''' Converts the provided object into an object of type T.
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="obj"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function ConvertObjectToT(Of T As Class)(ByVal obj As Object) As T
        ' This returns Nothing when obj is Nothing or is not a T.
        Return TryCast(obj, T)
    End Function

    ''' <summary>
    ''' Gets a list of K items from the provided command.
    ''' </summary>
    ''' <param name="cmd"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function GetListFromCommand(ByRef cmd As SqlCommand) As List(Of K)
        Dim ch As New ConnectionHelperV2
        StopWatchStart()
        Try
            ' CommandTimeout is in seconds, so the floor is 10000 s, about 2.8 hours. It only
            ' raises the value: the default of 30 becomes 10000, while a caller's 20000 is
            ' kept. The change stays on the caller's command object after the call.
            If cmd.CommandTimeout < 10000 Then cmd.CommandTimeout = 10000
            Return GetListFromCommand(cmd, ch.DefaultConnectionString)
        Catch ex As Exception
            Throw ex
        Finally
            ch = Nothing

            ' This runs in Finally, so a failed command is still logged, and its logged time
            ' includes the time spent failing.
            LogPerformanceInfo(System.Reflection.MethodBase.GetCurrentMethod.ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod.Name, cmd)
        End Try
    End Function

    ''' <summary>
    ''' Gets a list of K items from the provided command using the provided connection string.
    ''' </summary>
    ''' <param name="cmd"></param>
    ''' <param name="connection_string"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function GetListFromCommand(ByRef cmd As SqlCommand, ByVal connection_string As String) As List(Of K)
        Dim ch As New ConnectionHelperV2
        StopWatchStart()
        Try
            If cmd.CommandTimeout < 10000 Then cmd.CommandTimeout = 10000
            ' IIf evaluates both branches before choosing. Both are plain reads here, so
            ' nothing extra runs. A Nothing or empty connection string falls back to the
            ' helper's default connection string.
            Return ConvertObjectsToK(ch.GetListFromCommand(cmd, GetType(K), CStr(IIf(Not String.IsNullOrEmpty(connection_string), connection_string, ch.DefaultConnectionString))))
        Catch ex As Exception
            Throw ex
        Finally
            ch = Nothing

            LogPerformanceInfo(System.Reflection.MethodBase.GetCurrentMethod.ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod.Name, cmd)
        End Try
    End Function

    ''' <summary>
    ''' Gets a list of type T items from the provided command.
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="cmd"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function GetListFromCommand(Of T As Class)(ByRef cmd As SqlCommand) As List(Of T)
        Dim ch As New ConnectionHelperV2
        StopWatchStart()
        Try
            If cmd.CommandTimeout < 10000 Then cmd.CommandTimeout = 10000
            Return GetListFromCommand(Of T)(cmd, ch.DefaultConnectionString)
        Catch ex As Exception
            Throw ex
        Finally
            ch = Nothing

            LogPerformanceInfo(System.Reflection.MethodBase.GetCurrentMethod.ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod.Name, cmd)
        End Try
    End Function

    ''' <summary>
    ''' Gets a list of type T items from the provided command using the provided connection string.
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="cmd"></param>
    ''' <param name="connection_string"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function GetListFromCommand(Of T As Class)(ByRef cmd As SqlCommand, ByVal connection_string As String) As List(Of T)
        Dim ch As New ConnectionHelperV2
        StopWatchStart()
        Try
            If cmd.CommandTimeout < 10000 Then cmd.CommandTimeout = 10000
            Return ConvertObjectsToT(Of T)(ch.GetListFromCommand(cmd, GetType(T), CStr(IIf(Not String.IsNullOrEmpty(connection_string), connection_string, ch.DefaultConnectionString))))
        Catch ex As Exception
            Throw ex
        Finally
            ch = Nothing

            LogPerformanceInfo(System.Reflection.MethodBase.GetCurrentMethod.ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod.Name, cmd)
        End Try
    End Function

    ''' <summary>
    ''' Gets an single item of type K matching the provided command.
    ''' </summary>
    ''' <param name="cmd"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function GetItemFromCommand(ByRef cmd As SqlCommand) As K
        Dim ch As New ConnectionHelperV2
        StopWatchStart()
        Try
            If cmd.CommandTimeout < 10000 Then cmd.CommandTimeout = 10000
            ' This delegates to the two-argument overload, which applies its own timeout
            ' floor, connection fallback and logging.
            Return GetItemFromCommand(cmd, ch.DefaultConnectionString)
        Catch ex As Exception
            Throw ex
        Finally
            ch = Nothing

            LogPerformanceInfo(System.Reflection.MethodBase.GetCurrentMethod.ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod.Name, cmd)
        End Try
    End Function

    ''' <summary>
    ''' Gets an single item of type K matching the provided command and connection string.
    ''' </summary>
    ''' <param name="cmd"></param>
    ''' <param name="connection_string"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function GetItemFromCommand(ByRef cmd As SqlCommand, ByVal connection_string As String) As K
        Dim ch As New ConnectionHelperV2
        StopWatchStart()
        Try
            If cmd.CommandTimeout < 10000 Then cmd.CommandTimeout = 10000
            Return ConvertObjectToK(ch.ExecuteRowReturningCommand(cmd, GetType(K), CStr(IIf(Not String.IsNullOrEmpty(connection_string), connection_string, ch.DefaultConnectionString))))
        Catch ex As Exception
            Throw ex
        Finally
            ch = Nothing

            LogPerformanceInfo(System.Reflection.MethodBase.GetCurrentMethod.ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod.Name, cmd)
        End Try
    End Function

    ''' <summary>
    ''' Gets an single item of type T matching the provided command.
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="cmd"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function GetItemFromCommand(Of T As Class)(ByRef cmd As SqlCommand) As T
        Dim ch As New ConnectionHelperV2
        StopWatchStart()
        Try
            If cmd.CommandTimeout < 10000 Then cmd.CommandTimeout = 10000
            Return GetItemFromCommand(Of T)(cmd, ch.DefaultConnectionString)
        Catch ex As Exception
            Throw ex
        Finally
            ch = Nothing

            LogPerformanceInfo(System.Reflection.MethodBase.GetCurrentMethod.ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod.Name, cmd)
        End Try
    End Function

    ''' <summary>
    ''' Gets an single item of type T matching the provided command and connection string.
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="cmd"></param>
    ''' <param name="connection_string"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function GetItemFromCommand(Of T As Class)(ByRef cmd As SqlCommand, ByVal connection_string As String) As T
        Dim ch As New ConnectionHelperV2
        StopWatchStart()
        Try
            If cmd.CommandTimeout < 10000 Then cmd.CommandTimeout = 10000
            Return ConvertObjectToT(Of T)(ch.ExecuteRowReturningCommand(cmd, GetType(T), CStr(IIf(Not String.IsNullOrEmpty(connection_string), connection_string, ch.DefaultConnectionString))))
        Catch ex As Exception
            Throw ex
        Finally
            ch = Nothing

            LogPerformanceInfo(System.Reflection.MethodBase.GetCurrentMethod.ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod.Name, cmd)
        End Try
    End Function

    ''' <summary>
    ''' Gets a single string value from the provided SqlCommand.
    ''' </summary>
    ''' <param name="cmd"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function GetValueFromCommand(ByRef cmd As SqlCommand) As String
        Dim ch As New ConnectionHelperV2
        StopWatchStart()
        Try
            If cmd.CommandTimeout < 10000 Then cmd.CommandTimeout = 10000
            Return ch.ExecuteValueReturningCommand(cmd, ch.DefaultConnectionString)
        Catch ex As Exception
            Throw ex
        Finally
            ch = Nothing

            LogPerformanceInfo(System.Reflection.MethodBase.GetCurrentMethod.ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod.Name, cmd)
        End Try
    End Function

    ''' <summary>
    ''' Gets an single string value from the provided Sql Command and Sql Connection String
    ''' </summary>
    ''' <param name="cmd"></param>
    ''' <param name="connection_string"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function GetValueFromCommand(ByRef cmd As SqlCommand, ByVal connection_string As String) As String
        Dim ch As New ConnectionHelperV2
        StopWatchStart()
        Try
            If cmd.CommandTimeout < 10000 Then cmd.CommandTimeout = 10000
            Return ch.ExecuteValueReturningCommand(cmd, CStr(IIf(Not String.IsNullOrEmpty(connection_string), connection_string, ch.DefaultConnectionString)))
        Catch ex As Exception
            Throw ex
        Finally
            ch = Nothing

            LogPerformanceInfo(System.Reflection.MethodBase.GetCurrentMethod.ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod.Name, cmd)
        End Try
    End Function

    ''' <summary>
    ''' Gets a single string value from the provided SqlCommand.
    ''' </summary>
    ''' <param name="cmd"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function GetValueNonQueryFromCommand(ByRef cmd As SqlCommand) As String
        Dim ch As New ConnectionHelperV2
        StopWatchStart()
        Try
            If cmd.CommandTimeout < 10000 Then cmd.CommandTimeout = 10000
            ' This uses the default connection string. The two-argument overload lets a
            ' different one be used.
            Return ch.ExecuteNonQueryValueReturningCommand(cmd, ch.DefaultConnectionString)
        Catch ex As Exception
            Throw ex
        Finally
            ch = Nothing

            LogPerformanceInfo(System.Reflection.MethodBase.GetCurrentMethod.ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod.Name, cmd)
        End Try
    End Function

    ''' <summary>
    ''' Gets an single string value from the provided Sql Command and Sql Connection String
    ''' </summary>
    ''' <param name="cmd"></param>
    ''' <param name="connection_string"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function GetValueNonQueryFromCommand(ByRef cmd As SqlCommand, ByVal connection_string As String) As String
        Dim ch As New ConnectionHelperV2
        StopWatchStart()
        Try
            If cmd.CommandTimeout < 10000 Then cmd.CommandTimeout = 10000
            Return ch.ExecuteNonQueryValueReturningCommand(cmd, CStr(IIf(Not String.IsNullOrEmpty(connection_string), connection_string, ch.DefaultConnectionString)))
        Catch ex As Exception
            Throw ex
        Finally
            ch = Nothing

            LogPerformanceInfo(System.Reflection.MethodBase.GetCurrentMethod.ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod.Name, cmd)
        End Try
    End Function

    ''' <summary>
    ''' Gets a new dataset object constructed based on the provided sql string.
    ''' </summary>
    ''' <param name="cmd"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function GetDataSetFromCommand(ByRef cmd As SqlCommand) As DataSet
        Dim ch As New ConnectionHelperV2
        StopWatchStart()
        Try
            If cmd.CommandTimeout < 10000 Then cmd.CommandTimeout = 10000
            ' True asks the helper to close the connection afterwards, unlike
            ' GetDataSetFromCommandButDontCloseConnection, which passes False.
            Return ch.GetDataSetFromCommand(cmd, ch.DefaultConnectionString, True)
        Catch ex As Exception
            Throw ex
        Finally
            ch = Nothing

            LogPerformanceInfo(System.Reflection.MethodBase.GetCurrentMethod.ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod.Name, cmd)
        End Try
    End Function

    ''' <summary>
    ''' This runs a command that returns nothing to the caller. It uses the same timeout floor,
    ''' default connection and logging as the other methods.
    ''' </summary>
    Protected Sub ExecuteNotReturningCommand(ByRef cmd As SqlCommand)
        Dim ch As New ConnectionHelperV2
        StopWatchStart()
        Try
            If cmd.CommandTimeout < 10000 Then cmd.CommandTimeout = 10000
            ch.ExecuteNotReturningCommand(cmd, ch.DefaultConnectionString)
        Catch ex As Exception
            Throw ex
        Finally
            ch = Nothing

            LogPerformanceInfo(System.Reflection.MethodBase.GetCurrentMethod.ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod.Name, cmd)
        End Try
    End Sub


    ''' <summary>
    ''' Gets a new dataset object constructed based on the provided sql string and sql connection string.
    ''' </summary>
    ''' <param name="cmd"></param>
    ''' <param name="connection_string"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function GetDataSetFromCommand(ByRef cmd As SqlCommand, ByVal connection_string As String) As DataSet
        Dim ch As New ConnectionHelperV2
        StopWatchStart()
        Try
            If cmd.CommandTimeout < 10000 Then cmd.CommandTimeout = 10000
            Return ch.GetDataSetFromCommand(cmd, CStr(IIf(Not String.IsNullOrEmpty(connection_string), connection_string, ch.DefaultConnectionString)), True)
        Catch ex As Exception
            Throw ex
        Finally
            ch = Nothing

            LogPerformanceInfo(System.Reflection.MethodBase.GetCurrentMethod.ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod.Name, cmd)
        End Try
    End Function

    ''' <summary>
    ''' Gets a new dataset object constructed based on the provided sql string, leaving the connection open.
    ''' </summary>
    ''' <param name="cmd"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function GetDataSetFromCommandButDontCloseConnection(ByRef cmd As SqlCommand) As DataSet
        Dim ch As New ConnectionHelperV2
        StopWatchStart()
        Try
            If cmd.CommandTimeout < 10000 Then cmd.CommandTimeout = 10000
            ' False keeps the connection open after the fill. Whatever the helper leaves open
            ' is the caller's concern, not this method's.
            Return ch.GetDataSetFromCommand(cmd, ch.DefaultConnectionString, False)
        Catch ex As Exception
            Throw ex
        Finally
            ch = Nothing

            LogPerformanceInfo(System.Reflection.MethodBase.GetCurrentMethod.ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod.Name, cmd)
        End Try
    End Function

    Protected Sub StopWatchStart()
        Try
            ' This check must match the one in LogPerformanceInfo. Otherwise the stopwatch
            ' could be stopped without being restarted, and a stale time would be logged.
            If ConfigHandler.GetConfigValue(Of String)("EnablePerformanceLogging") IsNot Nothing AndAlso
                ConfigHandler.GetConfigValue(Of String)("EnablePerformanceLogging").Equals("True") Then

                _StopWatch.Restart()
            End If
        Catch ex As Exception
            ' dont let performance logging error out the method
        End Try
    End Sub

    ''' <summary>
    ''' This writes two lines: a summary with class, method, command text and seconds, then a
    ''' script form of the command.
    ''' </summary>
    Protected Sub LogPerformanceInfo(ClassName As String, MethodName As String, ByVal cmd As SqlCommand)
        Try
            ' Logging is on only when the setting is exactly "True". A value of "true" or
            ' "TRUE" leaves it off. Any error here, including one thrown by CommandAsSql, is
            ' swallowed so that logging never changes the result of the data call.
            If ConfigHandler.GetConfigValue(Of String)("EnablePerformanceLogging") IsNot Nothing AndAlso
                ConfigHandler.GetConfigValue(Of String)("EnablePerformanceLogging").Equals("True") Then

                ' The stopwatch is an instance field shared by every method. Timings are only
                ' meaningful while one call at a time runs on a given instance. When an
                ' overload delegates to another overload, the inner call restarts and stops
                ' the same stopwatch. The outer entry then repeats the inner call's elapsed
                ' time, so each call through the shorter overload writes two pairs of log
                ' lines.
                _StopWatch.Stop()

                ' CInt rounds the elapsed seconds to the nearest whole number, with halves
                ' going to the even number. For example, 1499 ms logs as 1, 1500 ms as 2, and
                ' 2500 ms also as 2. Calls under half a second log as 0.
                _log.Info(String.Format("Performance: {0} - {1},{2}. ExecutionTime : {3} secs.", ClassName, MethodName, cmd.CommandText, CInt(TimeSpan.FromMilliseconds(_StopWatch.ElapsedMilliseconds).TotalSeconds)))

                _log.Info(CommandAsSql(cmd))
            End If
        Catch ex As Exception
            ' dont let performance logging error out the method
        End Try
    End Sub

    ''' <summary>
    ''' Formats the parameter value as a SQL literal so the command can be run manually.
    ''' </summary>
    ''' <param name="sp"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function ParameterValueForSQL(ByVal sp As System.Data.SqlClient.SqlParameter) As String
        Dim returnVal As String = ""

        Select Case sp.SqlDbType
            Case SqlDbType.NVarChar,
                 SqlDbType.NChar,
                 SqlDbType.NText,
                 SqlDbType.VarChar,
                 SqlDbType.DateTime,
                 SqlDbType.Char,
                 SqlDbType.Text,
                 SqlDbType.Xml,
                 SqlDbType.DateTime2,
                 SqlDbType.DateTimeOffset,
                 SqlDbType.Date, SqlDbType.Time
                ' Embedded single quotes are doubled so that the literal stays valid. For
                ' example, O'Brien becomes 'O''Brien'. Date and time types are quoted too, so
                ' they print in whatever text form ToString gives.
                returnVal = "'" & sp.Value.ToString.Replace("'", "''") & "'"
            Case SqlDbType.Bit
                returnVal = If(CBool(sp.Value.ToBooleanOrDefault(False)), "1", "0")
            Case Else
                ' Numeric and other types are written without quotes, as their ToString text.
                returnVal = sp.Value.ToString.Replace("'", "''")
        End Select

        Return returnVal
    End Function

    Protected Function CommandAsSql(ByVal sc As SqlCommand) As String
        Dim builder As New System.Text.StringBuilder
        Dim first As Boolean = True
        Select Case sc.CommandType
            Case CommandType.StoredProcedure

                ' The script is meant to run as-is in a query window, so every variable it
                ' later selects is declared first.
                builder.AppendLine("declare @return_value int;")

                'Setup variables to capture output parameters.
                For Each sp As SqlParameter In sc.Parameters
                    ' Output and InputOutput parameters must exist as variables before the
                    ' exec, so they can be passed with "output". Output ones start as null.
                    ' InputOutput ones start with their current value.
                    If sp.Direction = ParameterDirection.InputOutput OrElse
                           sp.Direction = ParameterDirection.Output Then

                        builder.Append("declare ")
                        builder.Append(sp.ParameterName)
                        builder.Append(Chr(9))
                        builder.Append(sp.SqlDbType.ToString)
                        builder.Append(Chr(9))
                        builder.Append("= ")
                        builder.AppendLine((If(sp.Direction = ParameterDirection.Output, "null", ParameterValueForSQL(sp))) & ";")
                    End If
                Next
                builder.AppendLine("exec @return_value = [" & sc.CommandText & "]")

                For Each sp As SqlParameter In sc.Parameters
                    ' ReturnValue parameters are left out of the argument list. Every other
                    ' parameter is passed by name, so the order in the collection does not
                    ' matter to SQL Server.
                    If sp.Direction <> ParameterDirection.ReturnValue Then
                        ' The first argument gets only a tab, and later ones get a tab
                        ' followed by a comma. This produces one argument per line with no
                        ' leading comma.
                        builder.Append(If(first, Chr(9), Chr(9) & ", "))
                        If first Then first = False
                        If sp.Direction = ParameterDirection.Input Then
                            builder.AppendLine(sp.ParameterName & " = " & ParameterValueForSQL(sp))
                        Else
                            builder.AppendLine(sp.ParameterName & " = " & sp.ParameterName & " output")
                        End If

                    End If
                Next
                builder.AppendLine(";")

                builder.AppendLine("select 'Return Value' = convert(varchar, @return_value);")

                ' Each output variable is selected after the exec so that its value can be
                ' read when the script is run by hand.
                For Each sp As SqlParameter In sc.Parameters
                    If sp.Direction = ParameterDirection.InputOutput OrElse
                           sp.Direction = ParameterDirection.Output Then
                        builder.AppendLine("select '" & sp.ParameterName & "' = convert(varchar, " & sp.ParameterName & ");")
                    End If
                Next

            ' A text command is logged as its raw text only. Its parameters are not declared,
            ' so the script needs them added before it can run. Any other command type logs an
            ' empty string.
            Case CommandType.Text

                builder.AppendLine(sc.CommandText)

        End Select
        Return builder.ToString
    End Function


End Class

Imports System.Data.SqlClient

Public Class DBHelper

#Region "To X Type Conversions"
    ''' <summary>
    ''' Convert.ToInt32 rounds fractional numbers to the nearest even integer and parses numeric
    ''' strings. For example, 2.5 gives 2 and "42" gives 42. DBNull or an unparsable string throws,
    ''' and the catch turns that into nullValue. Nothing is not caught because Convert returns 0 for
    ''' it.
    ''' </summary>
    Shared Function ToInt32(ByVal value As Object, ByVal nullValue As Integer) As Integer
        Try
            Return Convert.ToInt32(value)
        Catch
            Return nullValue
        End Try
    End Function

    Shared Function ToByte(ByVal value As Object, ByVal nullValue As Byte) As Byte
        Try
            Return Convert.ToByte(value)
        Catch
            Return nullValue
        End Try
    End Function

    ''' <summary>
    ''' A missing or unconvertible value becomes 0, so callers cannot tell it apart from a real zero
    ''' byte.
    ''' </summary>
    Shared Function ToByte(ByVal value As Object) As Byte
        Return ToByte(value, CByte(0))
    End Function

    ''' <summary>
    ''' Integer.MinValue is the "no value" sentinel. Int32ToSqlParameter maps it back to DBNull, so
    ''' a value read here and written there returns to NULL.
    ''' </summary>
    Shared Function ToInt32(ByVal value As Object) As Integer
        Return ToInt32(value, Integer.MinValue)
    End Function

    ''' <summary>
    ''' CLng uses Visual Basic conversion rules rather than Convert. DBNull or a non-numeric string
    ''' throws and yields nullValue, while Nothing converts to 0.
    ''' </summary>
    Shared Function ToLong(ByVal value As Object, ByVal nullValue As Long) As Long
        Try
            Return CLng(value)
        Catch
            Return nullValue
        End Try
    End Function

    ''' <summary>
    ''' Long.MinValue is the sentinel that LongToSqlParameter and Int64ToSqlParameter turn back into
    ''' DBNull.
    ''' </summary>
    Shared Function ToLong(ByVal value As Object) As Long
        Return ToLong(value, Long.MinValue)
    End Function

    Shared Function ToInt64(ByVal value As Object, ByVal nullValue As Long) As Long
        Try
            Return Convert.ToInt64(value)
        Catch
            Return nullValue
        End Try
    End Function

    Shared Function ToInt64(ByVal value As Object) As Long
        Return ToInt64(value, Long.MinValue)
    End Function

    Shared Function ToDouble(ByVal value As Object, ByVal nullValue As Double) As Double
        Try
            Return Convert.ToDouble(value)
        Catch
            Return nullValue
        End Try
    End Function

    Shared Function ToDouble(ByVal value As Object) As Double
        ' NaN marks a missing value here. DoubleToSqlParameter only treats Double.MinValue as
        ' NULL, so NaN reaches the parameter as a value.
        Return ToDouble(value, Double.NaN)
    End Function

    Shared Function ToDecimal(ByVal value As Object, ByVal nullValue As Decimal) As Decimal
        Try
            Return Convert.ToDecimal(value)
        Catch
            Return nullValue
        End Try
    End Function

    Shared Function ToDecimal(ByVal value As Object) As Decimal
        Return ToDecimal(value, Decimal.MinValue)
    End Function

    ''' <summary>
    ''' Only Nothing and DBNull fall back to nullValue. There is no try block, so an unparsable
    ''' string or a non-date type throws to the caller.
    ''' </summary>
    Shared Function ToDateTime(ByVal value As Object, ByVal nullValue As Date) As Date
        If (value Is Nothing OrElse value Is DBNull.Value) Then
            Return nullValue
        End If

        Return Convert.ToDateTime(value)
    End Function

    Shared Function ToDateTime(ByVal value As Object) As Date
        ' Nothing for a Date is its default value, so missing input returns Date.MinValue.
        Return ToDateTime(value, Nothing)
    End Function

    Shared Function ToFloat(ByVal value As Object, ByVal nullValue As Single) As Single
        Try
            Return Convert.ToSingle(value)
        Catch
            Return nullValue
        End Try
    End Function

    Shared Function ToFloat(ByVal value As Object) As Single
        Return ToFloat(value, Single.MinValue)
    End Function

    ''' <summary>
    ''' Nothing is checked first because the one-argument overload dereferences its argument.
    ''' DBNull.ToString returns an empty string, so DBNull yields "" rather than nullValue.
    ''' </summary>
    Shared Function ToString(ByVal value As Object, ByVal nullValue As String) As String
        If value Is Nothing Then
            Return nullValue
        End If

        Return If(ToString(value),
            nullValue)
    End Function

    ''' <summary>
    ''' Throws NullReferenceException when value is Nothing; use the two-argument overload for input
    ''' that may be missing.
    ''' </summary>
    Shared Function ToString(ByVal value As Object) As String
        Return value.ToString()
    End Function

    ''' <summary>
    ''' The value goes through its string form, so a Guid, a formatted string or any object whose
    ''' ToString is a Guid text all work. DBNull gives an empty string, which the Guid constructor
    ''' rejects, so it ends in nullValue.
    ''' </summary>
    Shared Function ToGuid(ByVal value As Object, ByVal nullValue As Guid) As Guid
        If (value Is Nothing) Then
            Return nullValue
        End If

        Try
            Return New Guid(ToString(value))
        Catch
            Return nullValue
        End Try
    End Function

    Shared Function ToGuid(ByVal value As Object) As Guid
        Return ToGuid(value, Guid.Empty)
    End Function

    Shared Function ToByteArray(ByVal value As Object, ByVal nullValue As Byte()) As Byte()
        If (value Is Nothing) Then
            Return nullValue
        End If

        ' CType on Object is a cast, not a conversion: only a real Byte() passes, and anything
        ' else, DBNull included, returns nullValue.
        Try
            Return CType(value, Byte())
        Catch
            Return nullValue
        End Try
    End Function

    Shared Function ToByteArray(ByVal value As Object) As Byte()
        Return ToByteArray(value, Nothing)
    End Function

    ''' <summary>
    ''' Convert.ToBoolean accepts Boolean, numbers (non-zero is True) and the strings "True"/"False"
    ''' in any case. A string such as "1" throws FormatException and yields nullValue.
    ''' </summary>
    Shared Function ToBool(ByVal value As Object, ByVal nullValue As Boolean) As Boolean
        If (value Is Nothing) Then
            Return nullValue
        End If

        Try
            Return Convert.ToBoolean(value)
        Catch
            Return nullValue
        End Try
    End Function

    Shared Function ToBool(ByVal value As Object) As Boolean
        ' IIf evaluates both branches. DBNull or an empty string is swapped for False before
        ' conversion, so these inputs return False without reaching the catch.
        Return ToBool(IIf(value Is DBNull.Value OrElse String.IsNullOrEmpty(value), False, value), False)
    End Function

    ''' <summary>
    ''' The value is read through ToInt32, so unconvertible input becomes Integer.MinValue and still
    ''' produces an enum object. Type.Missing comes back only when Enum.ToObject itself throws, for
    ''' example when enumType is not an enum.
    ''' </summary>
    Shared Function ToEnum(ByVal value As Object, ByVal enumType As System.Type) As Object
        Try
            Return System.Enum.ToObject(enumType, ToInt32(value))
        Catch
            Return System.Type.Missing
        End Try
    End Function

#End Region

#Region "Convert to sql parameter object"
    ''' <summary>
    ''' Dispatches on the runtime type of o. Only Integer, Double, Date, String, Guid and Boolean
    ''' get typed parameters. Long, Decimal, Byte, Nothing and every other type fall through to an
    ''' untyped DBNull parameter.
    ''' </summary>
    Shared Function ToSqlParameter(ByVal paramName As String, ByVal o As Object) As SqlParameter
        If TypeOf (o) Is Integer Then
            Return Int32ToSqlParameter(paramName, CInt(o))
        ElseIf TypeOf (o) Is Double Then
            Return DoubleToSqlParameter(paramName, CDbl(o))
        ElseIf TypeOf (o) Is Date Then
            Return DateTimeToSqlParameter(paramName, DirectCast(o, System.DateTime))
        ElseIf TypeOf (o) Is String Then
            Return StringToSqlParameter(paramName, o.ToString)
        ElseIf TypeOf (o) Is System.Guid Then
            Return GuidToSqlParameter(paramName, CType(o, Guid))
        ElseIf TypeOf (o) Is Boolean Then
            Return BoolToSqlParameter(paramName, CBool(o))
        Else
            Return New SqlParameter(paramName, DBNull.Value)
        End If

    End Function

    ''' <summary>
    ''' DbType and SqlDbType are linked on SqlParameter, so the later SqlDbType assignment decides
    ''' the final type. Integer.MinValue is written as NULL.
    ''' </summary>
    Shared Function Int32ToSqlParameter(ByVal paramName As String, ByVal o As Integer) As SqlParameter
        Dim param As New SqlParameter()
        param.DbType = DbType.Int32
        param.Direction = ParameterDirection.Input
        param.ParameterName = paramName
        param.SqlDbType = SqlDbType.Int
        If o = Integer.MinValue Then
            param.Value = DBNull.Value
        Else
            param.Value = o
        End If
        Return param
    End Function

    Shared Function Int64ToSqlParameter(ByVal paramName As String, ByVal o As Int64) As SqlParameter
        Dim param As New SqlParameter()
        param.DbType = DbType.Int64
        param.Direction = ParameterDirection.Input
        param.ParameterName = paramName
        param.SqlDbType = SqlDbType.BigInt
        If o = Int64.MinValue Then
            param.Value = DBNull.Value
        Else
            param.Value = o
        End If
        Return param
    End Function

    ''' <summary>
    ''' DbType is set to Int32 first, but the following SqlDbType assignment replaces it, so the
    ''' parameter ends up as BigInt.
    ''' </summary>
    Shared Function LongToSqlParameter(ByVal paramName As String, ByVal o As Long) As SqlParameter
        Dim param As New SqlParameter()
        param.DbType = DbType.Int32
        param.Direction = ParameterDirection.Input
        param.ParameterName = paramName
        param.SqlDbType = SqlDbType.BigInt
        If o = Int64.MinValue Then
            param.Value = DBNull.Value
        Else
            param.Value = o
        End If
        Return param
    End Function

    Shared Function DoubleToSqlParameter(ByVal paramName As String, ByVal o As Double) As SqlParameter
        Dim param As New SqlParameter()
        param.DbType = DbType.Double
        param.Direction = ParameterDirection.Input
        param.ParameterName = paramName
        param.SqlDbType = SqlDbType.Float
        ' Only Double.MinValue is treated as missing. Zero, negatives and NaN are sent as values.
        If o = Double.MinValue Then
            param.Value = DBNull.Value
        Else
            param.Value = o
        End If
        Return param
    End Function

    ''' <summary>
    ''' The later DateTime2 assignment overrides DbType.DateTime. Every value on or before the 1970
    ''' cutoff is sent as NULL, including Date.MinValue from ToDateTime.
    ''' </summary>
    Shared Function DateTimeToSqlParameter(ByVal paramName As String, ByVal o As DateTime) As SqlParameter
        Dim param As New SqlParameter()
        param.DbType = DbType.DateTime
        param.Direction = ParameterDirection.Input
        param.ParameterName = paramName
        param.SqlDbType = System.Data.SqlDbType.DateTime2
        If o <= DateTime.Parse("1/1/1970") Then
            param.Value = DBNull.Value
        Else
            param.Value = o
        End If
        Return param
    End Function

    Shared Function StringToSqlParameter(ByVal paramName As String, ByVal o As String) As SqlParameter
        Dim param As New SqlParameter()
        param.DbType = DbType.String
        param.Direction = ParameterDirection.Input
        param.ParameterName = paramName
        param.SqlDbType = System.Data.SqlDbType.NVarChar
        ' Both Nothing and an empty string become NULL, so an empty string cannot be stored
        ' through this method.
        If String.IsNullOrEmpty(o) Then
            param.Value = DBNull.Value
        Else
            param.Value = o
        End If
        Return param
    End Function

    Shared Function GuidToSqlParameter(ByVal paramName As String, ByVal o As Guid) As SqlParameter
        Dim param As New SqlParameter()
        param.DbType = DbType.Guid
        param.Direction = ParameterDirection.Input
        param.ParameterName = paramName
        param.SqlDbType = SqlDbType.UniqueIdentifier
        ' Guid.Empty is the sentinel from ToGuid and becomes NULL.
        If o = Guid.Empty Then
            param.Value = DBNull.Value
        Else
            param.Value = o
        End If
        Return param
    End Function

    ''' <summary>
    ''' There is no NULL case: a Boolean always reaches the database as 1 or 0.
    ''' </summary>
    Shared Function BoolToSqlParameter(ByVal paramName As String, ByVal o As Boolean) As SqlParameter
        Dim param As New SqlParameter()
        param.DbType = DbType.Boolean
        param.Direction = ParameterDirection.Input
        param.ParameterName = paramName
        param.SqlDbType = SqlDbType.Bit
        param.Value = o
        Return param
    End Function
#End Region

#Region "Check for SQL compliances"
    Shared Function IsValidSqlDateTime(value As DateTime) As Boolean
        ' Checks the range of the SQL Server datetime type. The upper bound is midnight at the
        ' start of the last day, so any later time on that day returns False.
        If value >= CDate("1/1/1753") And value <= CDate(New DateTime(9999, 12, 31)) Then Return True Else Return False
    End Function

    Shared Function IsValidSqlSmallDateTime(value As DateTime) As Boolean
        ' Same check against the narrower smalldatetime range, with an upper bound at midnight as
        ' well.
        If value >= CDate("1/1/1900") And value <= CDate(New DateTime(2079, 6, 6)) Then Return True Else Return False
    End Function

    Shared Function CheckSqlString(ByVal value As String) As Object
        If String.IsNullOrEmpty(value) Then
            Return System.DBNull.Value
        Else
            Return value
        End If
    End Function

    Shared Function CheckSqlDateTime(value As DateTime) As Object
        ' Only a value equal to the midnight literal parsed here becomes DBNull; every other value
        ' is returned unchanged, boxed as Object.
        If value = CDate("#12:00:00 AM#") Then
            Return DBNull.Value
        Else
            Return value
        End If
    End Function

    Shared Function CheckSqlDateTimeToLocal(value As DateTime) As Object
        If value = CDate("#12:00:00 AM#") Then
            Return DBNull.Value
        Else
            ' ToLocalTime treats a value of Unspecified kind as UTC, so values read without a kind
            ' are shifted by the local offset.
            Return value.ToLocalTime
        End If
    End Function

    Shared Function CheckSqlInt(value As Integer) As Object
        Try
            ' Zero and negatives are treated as "no id" and become DBNull. The same rule is used
            ' by the SmallInt and BigInt variants below.
            If value < 1 Then
                Return DBNull.Value
            Else
                Return value
            End If
        Catch ex As Exception
            Return DBNull.Value
        End Try
    End Function

    Shared Function CheckSqlSmallInt(value As Int16) As Object
        If value < 1 Then
            Return DBNull.Value
        Else
            Return value
        End If
    End Function

    Shared Function CheckSqlBigInt(value As Int64) As Object
        If value < 1 Then
            Return DBNull.Value
        Else
            Return value
        End If
    End Function
#End Region


    Shared Function IsEmptyDotNetDateTime(value As Date) As Boolean
        ' Uses the same midnight comparison as CheckSqlDateTime, so both agree on what counts as
        ' empty.
        If value = CDate("#12:00:00 AM#") Then Return True Else Return False
    End Function
#Region "Collections"

    ''' <summary>
    ''' Use tableProperty attribute to set the table name to generate insert statements from. 
    ''' If required use the optional remove fields parameter to specify a string array of 
    ''' field( property ) names that must be removed from the insert statement . These are usually the 
    ''' identity( readonly) fields.
    ''' </summary>
    Public Shared Function GenerateInsert(table As DataTable, Optional removeFields As String() = Nothing, Optional fieldToReplace As String = Nothing, Optional replacementValue As String = Nothing, Optional ClientID As String = "") As String
        ' Builds one multi-row INSERT. Column names come from the DataTable columns, but the
        ' target table name is read from the "TableName" column of the first row. table.TableName
        ' is used only for validation and for the optional DELETE.
        Dim sql As System.Text.StringBuilder
        Dim excludeNames As System.Collections.Generic.SortedList(Of String, String)
        Dim columnNames As System.Collections.Generic.List(Of String)
        Dim isFirstRow As Boolean

        If (table Is Nothing) Then
            Throw New ArgumentNullException("table")
        End If
        If String.IsNullOrEmpty(table.TableName) OrElse table.TableName.Trim() = "" Then
            Throw New ArgumentException("tablename must be set on table")
        End If
        ' An empty table yields an empty string, not an INSERT with no rows.
        If (table.Rows.Count = 0) Then Return String.Empty

        excludeNames = New System.Collections.Generic.SortedList(Of String, String)
        If (removeFields IsNot Nothing) Then

            For Each fieldname As String In removeFields
                ' Keys are upper-cased so exclusion ignores case. Two entries differing only in
                ' case cause Add to throw ArgumentException, and a Nothing entry throws
                ' NullReferenceException.
                excludeNames.Add(fieldname.ToUpper(), fieldname.ToUpper())
            Next
        End If

        ' Create the list of the column names
        columnNames = New System.Collections.Generic.List(Of String)
        For Each column As Data.DataColumn In table.Columns
            If Not (excludeNames.ContainsKey(column.ColumnName.ToUpper())) Then
                ' Closing brackets are doubled so that a name like a]b becomes [a]]b], and the
                ' name cannot end the bracket early.
                columnNames.Add("[" + column.ColumnName.Replace("]", "]]") + "]")
            End If
        Next

        ' Create the generated insert SQL statement
        sql = New System.Text.StringBuilder
        ' The DELETE is added only when ClientID is given and table.TableName contains one of the
        ' three substrings. Contains is case-sensitive, so "profile" would not match.
        If Not String.IsNullOrEmpty(ClientID) AndAlso (table.TableName.Contains("Profile") _
            Or table.TableName.Contains("Reason") Or table.TableName.Contains("Discounts")) Then

            ' Single quotes in ClientID are doubled so the value stays inside its literal: it's
            ' becomes 'it''s'.
            sql.AppendFormat("DELETE FROM {0} WHERE ClientID = '{1}' ", QuoteName(table.TableName), ClientID.Replace("'", "''"))
            sql.AppendLine()
        End If

        ' The row table needs a "TableName" column, or Item throws. That column is also part of
        ' the column list unless it is listed in removeFields.
        sql.AppendFormat("INSERT INTO {0}" & vbLf & vbTab & "({1})" & vbLf & "VALUES ", QuoteName(table.Rows(0).Item("TableName").ToString()), String.Join(", ", columnNames.ToArray()))

        isFirstRow = True
        For Each row As Data.DataRow In table.Rows
            ' The first row goes on a new line after VALUES. Each later row is preceded by a comma
            ' and line break, giving VALUES (..),(..) across lines.
            If isFirstRow Then
                isFirstRow = False
                sql.AppendLine()
            Else
                sql.AppendLine(",")
            End If
            sql.Append(vbTab & "(")
            ' The values come from GetInsertColumnValues, which walks table.Columns with the same
            ' exclusion test as above, so values stay aligned with columnNames.
            sql.Append(GetInsertColumnValues(table, row, excludeNames, fieldToReplace, replacementValue))
            sql.Append(")")
        Next

        Return sql.ToString()
    End Function

    ''' <summary>
    ''' Produces one single-row INSERT per data row in a results table of LocationNumber, ID,
    ''' TableName and Sentence. It never adds the DELETE, and it returns Nothing rather than an
    ''' empty table when there are no rows.
    ''' </summary>
    Public Shared Function GenerateInsertDT(table As DataTable, Optional removeFields As String() = Nothing, Optional fieldToReplace As String = Nothing, Optional replacementValue As String = Nothing, Optional ClientID As String = "") As DataTable
        Dim Results As New DataTable
        Dim LocationNumber As New DataColumn("LocationNumber", Type.GetType("System.String"))
        Dim ID As New DataColumn("ID", Type.GetType("System.Int64"))
        Dim TableName As New DataColumn("TableName", Type.GetType("System.String"))
        Dim Sentence As New DataColumn("Sentence", Type.GetType("System.String"))
        Results.Columns.Add(LocationNumber)
        Results.Columns.Add(ID)
        Results.Columns.Add(TableName)
        Results.Columns.Add(Sentence)

        Dim sql As System.Text.StringBuilder
        Dim excludeNames As System.Collections.Generic.SortedList(Of String, String)
        Dim columnNames As System.Collections.Generic.List(Of String)

        If (table Is Nothing) Then
            Throw New ArgumentNullException("table")
        End If
        If String.IsNullOrEmpty(table.TableName) OrElse table.TableName.Trim() = "" Then
            Throw New ArgumentException("tablename must be set on table")
        End If
        If (table.Rows.Count = 0) Then Return Nothing

        excludeNames = New System.Collections.Generic.SortedList(Of String, String)
        If (removeFields IsNot Nothing) Then
            For Each fieldname As String In removeFields
                excludeNames.Add(fieldname.ToUpper(), fieldname.ToUpper())
            Next
        End If

        ' Create the list of the column names
        columnNames = New System.Collections.Generic.List(Of String)
        For Each column As Data.DataColumn In table.Columns
            If Not (excludeNames.ContainsKey(column.ColumnName.ToUpper())) Then
                columnNames.Add("[" + column.ColumnName.Replace("]", "]]") + "]")
            End If
        Next

        ' Create the generated insert SQL statement
        For Each row As Data.DataRow In table.Rows
            ' A new builder is created for each row, so each Sentence holds exactly one INSERT
            ' statement.
            sql = New System.Text.StringBuilder
            sql.AppendFormat("INSERT INTO {0}" & vbLf & vbTab & "({1})" & vbLf & "VALUES ", QuoteName(table.Rows(0).Item("TableName").ToString()), String.Join(", ", columnNames.ToArray()))
            sql.Append(vbTab & "(")
            sql.Append(GetInsertColumnValues(table, row, excludeNames, fieldToReplace, replacementValue))
            sql.Append(")")

            Dim dr As DataRow = Results.NewRow
            ' LocationNumber and TableName are always taken from the first row, so all result rows
            ' share them even if later rows differ.
            dr(0) = table.Rows(0).Item("LocationNumber")
            ' The ID column is picked by the lower-cased target table name. For any other table
            ' name no case matches and ID stays DBNull. The chosen key column must exist in the
            ' row.
            Select Case table.Rows(0).Item("TableName").ToString.ToLower
                Case "val.parking"
                    dr(1) = row.Item("ParkingTransID")
                Case "htl.postings"
                    dr(1) = row.Item("PostingID")
                Case "val.drivers"
                    dr(1) = row.Item("DriverID")
                Case "prk.rates"
                    dr(1) = row.Item("RateID")
            End Select

            dr(2) = table.Rows(0).Item("TableName")
            dr(3) = sql.ToString()
            Results.Rows.Add(dr)
        Next

        Return Results
    End Function

    ''' <summary>
    ''' Returns the comma-separated value list for one row, in table.Columns order and without
    ''' excluded columns. excludeNames must hold upper-cased keys, as built by the two callers.
    ''' </summary>
    Public Shared Function GetInsertColumnValues(table As DataTable, row As DataRow, excludeNames As System.Collections.Generic.SortedList(Of String, String), fieldToReplace As String, replacementValue As String) As String
        Dim sql As System.Text.StringBuilder
        Dim isFirstColumn As Boolean

        ' Create the generated insert SQL statement
        sql = New System.Text.StringBuilder
        isFirstColumn = True
        For Each column As Data.DataColumn In table.Columns
            If Not (excludeNames.ContainsKey(column.ColumnName.ToUpper())) Then

                If (isFirstColumn) Then
                    isFirstColumn = False
                Else
                    sql.Append(", ")
                End If

                ' The column name is matched to fieldToReplace ignoring case. That column gets
                ' replacementValue written verbatim, with no quoting, or NULL when no replacement
                ' is given. Every other column is formatted from the row data.
                If (fieldToReplace IsNot Nothing AndAlso column.ColumnName.Equals(fieldToReplace, StringComparison.InvariantCultureIgnoreCase)) Then
                    If (replacementValue Is Nothing) Then
                        sql.Append("NULL")
                    Else
                        sql.Append(replacementValue)
                    End If
                Else
                    sql.Append(GetInsertColumnValue(row, column))
                End If
            End If
        Next

        Return sql.ToString()
    End Function


    ''' <summary>
    ''' Formats one cell as a T-SQL literal. DBNull becomes NULL and Boolean becomes 1 or 0. Dates
    ''' use an invariant ISO form with milliseconds. Strings are Unicode literals with doubled
    ''' quotes, so it's becomes N'it''s'.
    ''' </summary>
    Public Shared Function GetInsertColumnValue(row As DataRow, column As DataColumn) As String
        Dim text As String = ""
        If (row(column.ColumnName) Is DBNull.Value) Then
            text = "NULL"
        ElseIf (column.DataType Is GetType(Boolean)) Then
            text = If(CBool(row(column.ColumnName)), "1", "0")
        ElseIf (column.DataType Is GetType(Date)) Then
            text = "'" + CDate(row(column.ColumnName)).ToString("yyyy-MM-ddTHH:mm:ss.fff", System.Globalization.CultureInfo.InvariantCulture) + "'"
        ElseIf (column.DataType Is GetType(String)) Then
            text = "N'" + row(column.ColumnName).ToString().Replace("'", "''") + "'"
        ElseIf IsNumericType(column.DataType) Then
            ' Invariant culture keeps the decimal point a dot, so 3.5 is written as 3.5 even where
            ' the current culture uses a comma.
            text = Convert.ToString(row(column.ColumnName), System.Globalization.CultureInfo.InvariantCulture)
        Else
            ' Other types, such as Guid or TimeSpan, are quoted from their ToString text. Single
            ' quotes inside are replaced with an acute accent instead of being doubled, so the
            ' stored text differs from the original.
            text = "'" + row(column.ColumnName).ToString().Replace("'", "´") + "'"
        End If

        Return text
    End Function

    ''' <summary>
    ''' Covers every integral and floating type code plus Decimal. Char, Boolean and DateTime are
    ''' not numeric here; Boolean and Date are handled before this check is reached.
    ''' </summary>
    Private Shared Function IsNumericType(t As Type) As Boolean
        Select Case Type.GetTypeCode(t)
            Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32,
                 TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Splits a possibly schema-qualified name on dots and brackets each part. For example,
    ''' val.parking becomes [val].[parking].
    ''' </summary>
    Private Shared Function QuoteName(name As String) As String
        Dim parts As String() = name.Split("."c)
        For i As Integer = 0 To parts.Length - 1
            Dim part As String = parts(i).Trim()
            ' A part that is already bracketed is unwrapped and its doubled brackets are restored
            ' first, so [dbo] stays [dbo] instead of becoming [[dbo]]].
            If part.Length >= 2 AndAlso part.StartsWith("[") AndAlso part.EndsWith("]") Then
                part = part.Substring(1, part.Length - 2).Replace("]]", "]")
            End If
            parts(i) = "[" & part.Replace("]", "]]") & "]"
        Next
        Return String.Join(".", parts)
    End Function


#End Region

End Class

Imports System.Reflection

''' <summary>
''' Commands that write an object as a row of the table made from its class (one column per public writable
''' property of a simple type, named as the property; IdColumn the identity): Insert adds it and reads the new id
''' (set it back with SetId), Update writes it by IdColumn, Delete removes it. Extra holds columns the class lacks
''' (the lot a row came from); the properties named in Skip are written as NULL.
''' </summary>
Friend Module ObjectRows

    Private ReadOnly Simple As Type() = {GetType(Integer), GetType(Long), GetType(Short), GetType(Byte), GetType(Boolean),
        GetType(Decimal), GetType(Double), GetType(Single), GetType(Date), GetType(String), GetType(Char), GetType(Guid),
        GetType(Byte()), GetType(TimeSpan)}

    Function SaveCommand(Item As Object, Table As String, IdColumn As String, Action As Enums.Actions, Extra As Dictionary(Of String, Object), conn As SqlConnection, Optional Skip As String() = Nothing) As SqlCommand
        Dim cmd As New SqlCommand() With {.Connection = conn}
        If Action = Enums.Actions.Delete Then
            cmd.CommandText = String.Format("DELETE FROM {0} WHERE [{1}] = @{1}", Table, IdColumn)
        Else
            Dim cols As New List(Of String)
            For Each kv As KeyValuePair(Of String, Object) In Values(Item, IdColumn, Extra, Skip)
                cols.Add(kv.Key)
                cmd.Parameters.AddWithValue("@" & kv.Key, kv.Value)
            Next
            If Action = Enums.Actions.Insert Then
                cmd.CommandText = String.Format("INSERT INTO {0} ([{1}]) VALUES (@{2}); SELECT SCOPE_IDENTITY()", Table, String.Join("], [", cols), String.Join(", @", cols))
                Return cmd
            End If
            cmd.CommandText = String.Format("UPDATE {0} SET {1} WHERE [{2}] = @{2}", Table, String.Join(", ", cols.Select(Function(c) String.Format("[{0}] = @{0}", c))), IdColumn)
        End If
        cmd.Parameters.AddWithValue("@" & IdColumn, Item.GetType().GetProperty(IdColumn).GetValue(Item))
        Return cmd
    End Function

    Sub SetId(Item As Object, IdColumn As String, NewID As String)
        Dim p As PropertyInfo = Item.GetType().GetProperty(IdColumn)
        p.SetValue(Item, Convert.ChangeType(NewID, p.PropertyType))
    End Sub

    ''' <summary>
    ''' The column values of Item, by property name: all but IdColumn, with Extra added and the Skip ones as NULL.
    ''' </summary>
    Function Values(Item As Object, IdColumn As String, Extra As Dictionary(Of String, Object), Skip As String()) As Dictionary(Of String, Object)
        Dim result As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Dim seen As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For Each p As PropertyInfo In Item.GetType().GetProperties(BindingFlags.Public Or BindingFlags.Instance)
            If Not p.CanWrite OrElse p.GetIndexParameters().Length > 0 OrElse Not seen.Add(p.Name) Then Continue For
            Dim t As Type = If(Nullable.GetUnderlyingType(p.PropertyType), p.PropertyType)
            If p.Name.Equals(IdColumn, StringComparison.OrdinalIgnoreCase) OrElse Not (t.IsEnum OrElse Simple.Contains(t)) Then Continue For
            Dim v As Object = If(Skip IsNot Nothing AndAlso Skip.Contains(p.Name), Nothing, p.GetValue(Item))
            If TypeOf v Is Date AndAlso Not DBHelper.IsValidSqlDateTime(CDate(v)) Then v = Nothing
            If t.IsEnum AndAlso v IsNot Nothing Then v = CInt(v)
            If TypeOf v Is Char Then v = CStr(v)
            result(p.Name) = If(v, DBNull.Value)
        Next
        For Each kv As KeyValuePair(Of String, Object) In Extra
            result(kv.Key) = If(kv.Value, DBNull.Value)
        Next
        Return result
    End Function

End Module

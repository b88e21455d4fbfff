Imports System.Reflection

Namespace RatesHandler

    ''' <summary>
    ''' How the RatesHandler classes write an object as a row: one column per public writable property of a simple
    ''' type, named as the property (the tables of Schema.Rates.sql), each value as a parameter @Name.
    ''' </summary>
    Friend Module RatesSql

        ''' <summary>
        ''' Runs the commands through the GenericDALv2 helpers.
        ''' </summary>
        Private Class Runner
            Inherits GenericDALv2(Of Object)

            Function Value(cmd As SqlCommand, ConnectionString As String) As String
                Return GetValueFromCommand(cmd, ConnectionString)
            End Function

            Function Count(cmd As SqlCommand, ConnectionString As String) As Integer
                Return CInt(GetValueNonQueryFromCommand(cmd, ConnectionString))
            End Function
        End Class

        ''' <summary>
        ''' Adds @Name for each column value of item (ObjectRows.Values) and returns the names; Decimal.MinValue (the
        ''' "unset" mark) goes as NULL.
        ''' </summary>
        Function AddParameters(cmd As SqlCommand, item As Object) As List(Of String)
            Dim values As Dictionary(Of String, Object) = ObjectRows.Values(item, "", New Dictionary(Of String, Object), Nothing)
            For Each kv As KeyValuePair(Of String, Object) In values
                cmd.Parameters.AddWithValue("@" & kv.Key, If(TypeOf kv.Value Is Decimal AndAlso CDec(kv.Value) = Decimal.MinValue, DBNull.Value, kv.Value))
            Next
            Return values.Keys.ToList()
        End Function

        ''' <summary>
        ''' Writes item to Table by Action: Insert adds the row and sets the new id on the Key property (no Key: a
        ''' plain insert); Update writes the row by Key; Delete sets the Flag column (an IsActive-like one) to its
        ''' "off" value, or, with no Flag, removes the row as PermanentDelete does. A Base item gets UserName and the
        ''' time as creator/updater. Skip names properties with no column; Extra adds a column that is no property.
        ''' Returns whether a row was written.
        ''' </summary>
        Function Save(item As Object, Table As String, Key As String, Action As Enums.Actions, UserName As String, conn As SqlConnection,
                      ConnectionString As String, Optional Flag As String = "", Optional Skip As String() = Nothing, Optional Extra As SqlParameter = Nothing) As Boolean
            Dim b As Base = TryCast(item, Base)
            If b IsNot Nothing AndAlso (Action = Enums.Actions.Insert OrElse Action = Enums.Actions.Update) Then
                If Action = Enums.Actions.Insert Then b.CreatedBy = UserName : b.CreateDate = Now
                b.LastUpdateBy = UserName : b.LastUpdateDate = Now
            End If
            Dim cmd As New SqlCommand() With {.Connection = conn}
            Dim cols As List(Of String) = AddParameters(cmd, item).Except(If(Skip, New String() {})).ToList()
            If Extra IsNot Nothing Then cmd.Parameters.Add(Extra) : cols.Add(Extra.ParameterName.TrimStart("@"c))
            Select Case Action
                Case Enums.Actions.Insert
                    cols.Remove(Key)
                    cmd.CommandText = "INSERT INTO " & Table & " (" & String.Join(", ", cols) & ") VALUES (@" & String.Join(", @", cols) & ")"
                    If Key = "" Then Return New Runner().Count(cmd, ConnectionString) > 0
                    cmd.CommandText &= "; SELECT SCOPE_IDENTITY()"
                    Dim id As String = New Runner().Value(cmd, ConnectionString)
                    If String.IsNullOrEmpty(id) Then Return False
                    Dim kp As PropertyInfo = item.GetType().GetProperty(Key)
                    kp.SetValue(item, Convert.ChangeType(CDec(id), kp.PropertyType), Nothing)
                    Return True
                Case Enums.Actions.Update
                    cmd.CommandText = "UPDATE " & Table & " SET " & String.Join(", ", cols.Where(Function(c) c <> Key).Select(Function(c) c & " = @" & c)) &
                                      " WHERE " & Key & " = @" & Key
                Case Enums.Actions.Delete, Enums.Actions.PermanentDelete
                    If Action = Enums.Actions.Delete AndAlso Flag <> "" Then
                        cmd.Parameters.AddWithValue("@Off", Activator.CreateInstance(item.GetType().GetProperty(Flag).PropertyType))
                        cmd.CommandText = "UPDATE " & Table & " SET " & Flag & " = @Off WHERE " & Key & " = @" & Key
                    Else
                        cmd.CommandText = "DELETE FROM " & Table & " WHERE " & Key & " = @" & Key
                    End If
                Case Else
                    Return False
            End Select
            Return New Runner().Count(cmd, ConnectionString) > 0
        End Function

        ''' <summary>
        ''' Removes the rows of Table whose Column is ID and returns how many went.
        ''' </summary>
        Function DeleteWhere(Table As String, Column As String, ID As Object, conn As SqlConnection, ConnectionString As String) As Integer
            Dim cmd As New SqlCommand("DELETE FROM " & Table & " WHERE " & Column & " = @" & Column) With {.Connection = conn}
            cmd.Parameters.AddWithValue("@" & Column, ID)
            Return New Runner().Count(cmd, ConnectionString)
        End Function

    End Module

End Namespace

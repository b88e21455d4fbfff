Namespace SystemHandler

    ''' <summary>
    ''' Raw lot tables uploaded by the sync service (SyncData, SyncDataMining): the INSERT statements that
    ''' DBHelper.GenerateInsert/GenerateInsertDT build from them, run as they are.
    ''' </summary>
    Public Class SyncDAL
        Inherits GenericDALv2(Of DataSet)

        ''' <summary>
        ''' Runs the statements; on failure returns False with the database's message in Result.
        ''' </summary>
        Public Function ExecuteStatement(Statement As String, ByRef Result As String, Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As Boolean
            Dim cmd As New SqlCommand(Statement) With {.Connection = conn}
            Try
                GetValueNonQueryFromCommand(cmd, ConnectionString)
                Return True
            Catch ex As Exception
                Result = ex.Message
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Removes the client's rows that are exact copies of another of its rows, in every table that has a ClientID
        ''' column (dbo.RemoveDuplicateRecords).
        ''' </summary>
        Public Function RemoveDuplicateRecords(ClientID As String, Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As Boolean
            Dim cmd As New SqlCommand("dbo.RemoveDuplicateRecords") With {.CommandType = CommandType.StoredProcedure, .Connection = conn}
            cmd.Parameters.AddWithValue("@ClientID", ClientID)
            Try
                GetValueNonQueryFromCommand(cmd, ConnectionString)
                Return True
            Catch ex As Exception
                _log.Error("RemoveDuplicateRecords", ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' The synced rows (LocationNumber, ID, TableName, as GenerateInsertDT lists them) as a DataSet for the lot.
        ''' </summary>
        Public Function LoadSync(dt As DataTable, Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As DataSet
            Dim ds As New DataSet
            ds.Tables.Add(dt.Copy())
            Return ds
        End Function

    End Class

End Namespace

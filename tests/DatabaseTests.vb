Imports System.Data.SqlClient
Imports CommonUtilities
Imports ZenlaFen.CVPS_Objects

''' <summary>
''' CommonUtilities' data path against the database that start.sh runs (PostgreSQL behind the SQL Server stand-in).
''' </summary>
Public Class DatabaseTests

    ''' <summary>
    ''' Deletes and then inserts, so each key keeps one row with DeviceID -1. When conn and
    ''' transaction are given, the command runs on the caller's connection inside the caller's
    ''' transaction.
    ''' </summary>
    Private Shared Sub SetConfig(key As String, value As String, Optional conn As SqlConnection = Nothing, Optional transaction As SqlTransaction = Nothing)
        Dim cmd As New SqlCommand("DELETE FROM syst.ConfigSystem WHERE ConfigKey = @Key; INSERT INTO syst.ConfigSystem (ConfigKey, ConfigValue, DeviceID) VALUES (@Key, @Value, @DeviceID)", conn, transaction)
        cmd.Parameters.AddWithValue("@Key", key)
        cmd.Parameters.AddWithValue("@Value", value)
        cmd.Parameters.AddWithValue("@DeviceID", -1)
        ConnectionHelper.ExecuteNotReturningCommand(cmd)
    End Sub

    Private Shared Function ReadConfig(key As String, Optional conn As SqlConnection = Nothing, Optional transaction As SqlTransaction = Nothing) As String
        Dim cmd As New SqlCommand("SELECT ConfigValue FROM syst.ConfigSystem WHERE ConfigKey = @Key", conn, transaction)
        cmd.Parameters.AddWithValue("@Key", key)
        ' Returns the value as text, or Nothing when no row matches.
        Return ConnectionHelper.ExecuteValueReturningCommand(cmd)
    End Function

    <Fact>
    Public Sub UtilsHandler_Now_IsTheDatabaseTimeShiftedByOffsetHours()
        ' With OffsetHours 5, Now is the database time moved 300 minutes ahead; the range of 299
        ' to 301 minutes allows for clock drift and run time. The Finally resets the offset to 0
        ' so later tests see unshifted time.
        SetConfig("OffsetHours", "5")
        Try
            Dim shifted As Date = UtilsHandler.Now()
            Assert.InRange((shifted - Date.Now).TotalMinutes, 5 * 60 - 1, 5 * 60 + 1)
        Finally
            SetConfig("OffsetHours", "0")
        End Try
    End Sub

    <Fact>
    Public Sub ConnectionHelper_RunsParameterizedCommands()
        SetConfig("test_helper_key", "blue")
        Assert.Equal("blue", ReadConfig("test_helper_key"))

        Dim cmd As New SqlCommand("SELECT * FROM syst.ConfigSystem WHERE ConfigKey LIKE @Prefix")
        cmd.Parameters.AddWithValue("@Prefix", "test_helper%")
        ' Maps the matching row onto ConfigSystemItem's properties, with DefaultConnectionString
        ' passed explicitly.
        Dim item = CType(ConnectionHelper.ExecuteRowReturningCommand(cmd, GetType(ConfigSystemItem), ConnectionHelper.DefaultConnectionString), ConfigSystemItem)
        Assert.Equal("test_helper_key", item.ConfigKey)
        Assert.Equal(-1, item.DeviceID)

        cmd = New SqlCommand("SELECT ConfigKey, ConfigValue FROM syst.ConfigSystem WHERE ConfigKey = @Key")
        cmd.Parameters.AddWithValue("@Key", "test_helper_key")
        Dim table As DataTable = ConnectionHelper.GetDataSetFromCommand(cmd).Tables(0)
        Assert.Equal("blue", table.Rows.Cast(Of DataRow).Single()("ConfigValue"))
    End Sub

    <Fact>
    Public Sub ConnectionHelper_KeepsTheCallersTransaction()
        ' A GUID key, so a committed row from an earlier run never matches.
        Dim key As String = "test_transaction_" & Guid.NewGuid().ToString("N")
        Using conn As New SqlConnection(ConnectionHelper.DefaultConnectionString)
            conn.Open()
            Dim transaction As SqlTransaction = conn.BeginTransaction()
            SetConfig(key, "rolled back", conn, transaction)
            Assert.Equal("rolled back", ReadConfig(key, conn, transaction))
            transaction.Rollback()
            ' Read without a connection after the rollback, so the uncommitted row is gone.
            Assert.Null(ReadConfig(key))

            transaction = conn.BeginTransaction()
            SetConfig(key, "committed", conn, transaction)
            transaction.Commit()
        End Using
        ' After the commit, the value is visible from outside the closed connection.
        Assert.Equal("committed", ReadConfig(key))
    End Sub

    <Fact>
    Public Sub ConnectionHelper_PassesDatabaseErrorsToTheCaller()
        ' Both an unknown table and a division by zero surface as SqlException.
        Assert.Throws(Of SqlException)(Sub() ConnectionHelper.ExecuteNotReturningCommand(New SqlCommand("SELECT * FROM syst.NoSuchTable")))
        Assert.Throws(Of SqlException)(Function() ConnectionHelper.GetDataSetFromCommand(New SqlCommand("SELECT 1 / 0")))
    End Sub

End Class

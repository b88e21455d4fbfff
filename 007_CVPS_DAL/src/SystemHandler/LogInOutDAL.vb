Namespace SystemHandler

    ''' <summary>
    ''' The log-ins and log-outs of users on devices (table LogInOut).
    ''' </summary>
    Public Class LogInOutDAL
        Inherits GenericDALv2(Of LogInOut)

        ''' <summary>
        ''' Records that the user logged in on the device at LogInDateTime. Returns whether the row was written.
        ''' </summary>
        Public Function InsertLILO(UserID As Integer, DeviceID As Integer, LogInDateTime As DateTime) As Boolean
            Dim cmd As New SqlCommand("INSERT INTO LogInOut (UserID, DeviceID, LogInDateTime) VALUES (@UserID, @DeviceID, @LogInDateTime)")
            cmd.Parameters.AddWithValue("@UserID", UserID)
            cmd.Parameters.AddWithValue("@DeviceID", DeviceID)
            cmd.Parameters.AddWithValue("@LogInDateTime", DBHelper.CheckSqlDateTime(LogInDateTime))
            Return GetValueNonQueryFromCommand(cmd) <> "0"
        End Function

        ''' <summary>
        ''' Records the log-out of the log-in (user, device, LogInDateTime). Returns whether that log-in was found.
        ''' </summary>
        Public Function UpdateLILO(UserID As Integer, DeviceID As Integer, LogInDateTime As DateTime, LogOutDateTime As DateTime) As Boolean
            Dim cmd As New SqlCommand("UPDATE LogInOut SET LogOutDateTime = @LogOutDateTime WHERE UserID = @UserID AND DeviceID = @DeviceID AND LogInDateTime = @LogInDateTime")
            cmd.Parameters.AddWithValue("@UserID", UserID)
            cmd.Parameters.AddWithValue("@DeviceID", DeviceID)
            cmd.Parameters.AddWithValue("@LogInDateTime", DBHelper.CheckSqlDateTime(LogInDateTime))
            cmd.Parameters.AddWithValue("@LogOutDateTime", DBHelper.CheckSqlDateTime(LogOutDateTime))
            Return GetValueNonQueryFromCommand(cmd) <> "0"
        End Function

    End Class

End Namespace

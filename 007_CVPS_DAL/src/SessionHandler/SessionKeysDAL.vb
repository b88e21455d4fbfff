Namespace SessionHandler

    ''' <summary>
    ''' Session keys (table SessionKey), one per user and device.
    ''' </summary>
    Public Class SessionKeysDAL
        Inherits GenericDALv2(Of SessionKey)

        ''' <summary>
        ''' Stores the user's session key on the device, in place of the one it had. Returns whether it was stored.
        ''' </summary>
        Public Function InsertSessionKey(UserID As String, SessionKey As String, ConnectionString As String, DeviceID As Integer) As Boolean
            Dim cmd As New SqlCommand("DELETE FROM SessionKey WHERE UserID = @UserID AND DeviceID = @DeviceID; " &
                                      "INSERT INTO SessionKey (SessionKey, UserID, DeviceID) VALUES (@SessionKey, @UserID, @DeviceID)")
            cmd.Parameters.AddWithValue("@UserID", CInt(UserID))
            cmd.Parameters.AddWithValue("@SessionKey", SessionKey)
            cmd.Parameters.AddWithValue("@DeviceID", DeviceID)
            Return GetValueNonQueryFromCommand(cmd, ConnectionString) <> "0"
        End Function

        ''' <summary>
        ''' The user's session key on the device, or Nothing.
        ''' </summary>
        Public Function RetrieveSessionKey(UserID As String, DeviceID As Integer) As SessionKey
            Dim cmd As New SqlCommand("SELECT s.SessionKey, s.UserID FROM SessionKey s WHERE s.UserID = @UserID AND s.DeviceID = @DeviceID")
            cmd.Parameters.AddWithValue("@UserID", CInt(UserID))
            cmd.Parameters.AddWithValue("@DeviceID", DeviceID)
            Return GetItemFromCommand(cmd)
        End Function

        ''' <summary>
        ''' Removes the user's session key on the device. Returns whether there was one.
        ''' </summary>
        Public Function DeleteSessionKey(UserID As String, DeviceID As Integer) As Boolean
            Dim cmd As New SqlCommand("DELETE FROM SessionKey WHERE UserID = @UserID AND DeviceID = @DeviceID")
            cmd.Parameters.AddWithValue("@UserID", CInt(UserID))
            cmd.Parameters.AddWithValue("@DeviceID", DeviceID)
            Return GetValueNonQueryFromCommand(cmd) <> "0"
        End Function

    End Class

End Namespace

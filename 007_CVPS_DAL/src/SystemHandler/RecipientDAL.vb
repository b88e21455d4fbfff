Namespace SystemHandler

    ''' <summary>
    ''' The people alerts go to (table Recipient) and which alerts they are on (AlertRecipient).
    ''' </summary>
    Public Class RecipientDAL
        Inherits GenericDALv2(Of Recipient)

        ''' <summary>
        ''' The recipients of the alert AlertID (with ReturnAllAndShowSelected or AlertID -1: all recipients, those
        ''' of the alert marked IsSelected), narrowed to the device DeviceID and the recipient RecipientID unless -1.
        ''' </summary>
        Public Function RetrieveRecipientList(AlertID As Integer, DeviceID As Integer, ReturnAllAndShowSelected As Boolean, RecipientID As Integer) As List(Of Recipient)
            Dim cmd As New SqlCommand("SELECT r.RecipientID, r.FullName, r.EmailAddress, r.PhoneNumber, r.DeviceID, d.DeviceName, " &
                                      "CASE WHEN ar.RecipientID IS NULL THEN @False ELSE @True END AS IsSelected FROM Recipient r " &
                                      "LEFT JOIN Device d ON d.DeviceID = r.DeviceID " &
                                      "LEFT JOIN AlertRecipient ar ON ar.RecipientID = r.RecipientID AND ar.AlertID = @AlertID " &
                                      "WHERE (@DeviceID = -1 OR r.DeviceID = @DeviceID) AND (@RecipientID = -1 OR r.RecipientID = @RecipientID)" &
                                      If(ReturnAllAndShowSelected OrElse AlertID = -1, "", " AND ar.RecipientID IS NOT NULL") & " ORDER BY r.FullName")
            cmd.Parameters.AddWithValue("@AlertID", AlertID)
            cmd.Parameters.AddWithValue("@DeviceID", DeviceID)
            cmd.Parameters.AddWithValue("@RecipientID", CLng(RecipientID))
            cmd.Parameters.AddWithValue("@False", False)
            cmd.Parameters.AddWithValue("@True", True)
            Return GetListFromCommand(cmd)
        End Function

        ''' <summary>
        ''' Insert adds the recipient, Update writes it by RecipientID, Delete removes it from the recipients and from
        ''' the alerts. Returns whether a row was written.
        ''' </summary>
        Public Function AddUpdateOrDeleteRecipient(RecipientID As Long, FullName As String, EmailAddress As String, PhoneNumber As String, DeviceID As String, Action As Integer) As Boolean
            Dim cmd As New SqlCommand()
            Select Case Action
                Case Enums.Actions.Insert
                    cmd.CommandText = "INSERT INTO Recipient (FullName, EmailAddress, PhoneNumber, DeviceID) VALUES (@FullName, @EmailAddress, @PhoneNumber, @DeviceID)"
                Case Enums.Actions.Delete, Enums.Actions.PermanentDelete
                    cmd.CommandText = "DELETE FROM AlertRecipient WHERE RecipientID = @RecipientID; DELETE FROM Recipient WHERE RecipientID = @RecipientID"
                Case Else
                    cmd.CommandText = "UPDATE Recipient SET FullName = @FullName, EmailAddress = @EmailAddress, PhoneNumber = @PhoneNumber, DeviceID = @DeviceID WHERE RecipientID = @RecipientID"
            End Select
            cmd.Parameters.AddWithValue("@RecipientID", RecipientID)
            cmd.Parameters.AddWithValue("@FullName", DBHelper.CheckSqlString(FullName))
            cmd.Parameters.AddWithValue("@EmailAddress", DBHelper.CheckSqlString(EmailAddress))
            cmd.Parameters.AddWithValue("@PhoneNumber", DBHelper.CheckSqlString(PhoneNumber))
            cmd.Parameters.AddWithValue("@DeviceID", CInt(DeviceID))
            Return GetValueNonQueryFromCommand(cmd) <> "0"
        End Function

    End Class

End Namespace

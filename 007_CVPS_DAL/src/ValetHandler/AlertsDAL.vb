Namespace ValetHandler

    ''' <summary>
    ''' Alerts (table Alert).
    ''' </summary>
    Public Class AlertsDAL
        Inherits GenericDALv2(Of Alert)

        ''' <summary>
        ''' The alerts of the module ModuleId ("": any) with the id AlertID (0: any), each with its recipients.
        ''' </summary>
        Public Function RetreiveAlerts(ModuleId As String, AlertID As Integer) As List(Of Alert)
            Dim cmd As New SqlCommand("SELECT a.* FROM Alert a WHERE (@ModuleId = '' OR a.ModuleId = @ModuleId) AND (@AlertID = 0 OR a.AlertID = @AlertID) ORDER BY a.AlertID")
            cmd.Parameters.AddWithValue("@ModuleId", If(ModuleId, ""))
            cmd.Parameters.AddWithValue("@AlertID", AlertID)
            Dim alerts As List(Of Alert) = GetListFromCommand(cmd)
            For Each alert In alerts
                alert.Recipients = New SystemHandler.RecipientDAL().RetrieveRecipientList(alert.AlertID, -1, False, -1)
            Next
            Return alerts
        End Function

    End Class

End Namespace

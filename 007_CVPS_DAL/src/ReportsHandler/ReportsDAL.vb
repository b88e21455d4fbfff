Namespace ReportsHandler

    ''' <summary>
    ''' Reports (table Report), as the view UserReportAccess lets each user see them.
    ''' </summary>
    Public Class ReportsDAL
        Inherits GenericDALv2(Of Report)

        ''' <summary>
        ''' The reports the user may open, each with the user's AccessLevel.
        ''' </summary>
        Public Function RetrieveReports(UserID As Integer) As List(Of Report)
            Dim cmd As New SqlCommand("SELECT r.ReportID, r.ReportName, r.ReportCategory, r.ReportURL, r.ReportParentID, x.AccessLevel, r.IsExpanded, r.IsEditable " &
                                      "FROM Report r JOIN UserReportAccess x ON x.ReportID = r.ReportID WHERE x.UserID = @UserID AND x.AccessLevel <> 0 " &
                                      "ORDER BY r.ReportCategory, r.ReportName")
            cmd.Parameters.AddWithValue("@UserID", UserID)
            Return GetListFromCommand(cmd)
        End Function

    End Class

End Namespace

Namespace ReportsHandler

    ''' <summary>
    ''' Report categories: the ReportCategory names of the reports (table Report).
    ''' </summary>
    Public Class ReportCategoriesDAL
        Inherits GenericDALv2(Of ReportCategory)

        ''' <summary>
        ''' The categories of the reports the user may open (view UserReportAccess).
        ''' </summary>
        Public Function RetrieveReportCategories(UserID As String) As List(Of ReportCategory)
            Dim cmd As New SqlCommand("SELECT DISTINCT r.ReportCategory FROM Report r JOIN UserReportAccess x ON x.ReportID = r.ReportID " &
                                      "WHERE x.UserID = @UserID AND x.AccessLevel <> 0 ORDER BY r.ReportCategory")
            cmd.Parameters.AddWithValue("@UserID", CInt(UserID))
            Return GetListFromCommand(cmd)
        End Function

    End Class

End Namespace

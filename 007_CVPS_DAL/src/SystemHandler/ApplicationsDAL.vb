Namespace SystemHandler

    ''' <summary>
    ''' The applications (table Application) and the database server's clock.
    ''' </summary>
    Public Class ApplicationsDAL
        Inherits GenericDALv2(Of Application)

        ''' <summary>
        ''' The date and time of the database server.
        ''' </summary>
        Public Function GetServerDateTime(Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As DateTime
            Dim cmd As New SqlCommand("SELECT getdate() AS ServerDateTime") With {.Connection = conn}
            Return CDate(GetDataSetFromCommand(cmd, ConnectionString).Tables(0).Rows(0)(0))
        End Function

        ''' <summary>
        ''' The application ApplicationID, or all of them for -1.
        ''' </summary>
        Public Function RetrieveApplications(ApplicationID As Integer) As List(Of Application)
            Dim cmd As New SqlCommand("SELECT a.* FROM Application a WHERE @ApplicationID = -1 OR a.ApplicationID = @ApplicationID ORDER BY a.ApplicationID")
            cmd.Parameters.AddWithValue("@ApplicationID", ApplicationID)
            Return GetListFromCommand(cmd)
        End Function

        ''' <summary>
        ''' The applications in which the user holds at least one permission (view UserPermissionAccess).
        ''' </summary>
        Public Function GetUserApplicationList(UserID As Integer) As List(Of Application)
            Dim cmd As New SqlCommand("SELECT a.* FROM Application a WHERE EXISTS (SELECT 1 FROM UserPermissionAccess x " &
                                      "WHERE x.UserID = @UserID AND x.ApplicationID = a.ApplicationID AND x.AccessLevel <> 0) ORDER BY a.ApplicationID")
            cmd.Parameters.AddWithValue("@UserID", UserID)
            Return GetListFromCommand(cmd)
        End Function

    End Class

End Namespace

Namespace SystemHandler

    ''' <summary>
    ''' Permissions (table Permission), what profiles (UserProfilePermissions) and users
    ''' (UserProfilePermissionsAdditionals) may do with them, and the view UserPermissionAccess that joins both.
    ''' </summary>
    Public Class PermissionsDAL
        Inherits GenericDALv2(Of Permission)

        ''' <summary>
        ''' The permissions that match each id given; -1 matches any.
        ''' </summary>
        Public Function RetrievePermissions(PermissionID As Integer, ApplicationID As Integer, PermissionParentID As Integer) As List(Of Permission)
            Dim cmd As New SqlCommand("SELECT p.* FROM Permission p WHERE (@PermissionID = -1 OR p.PermissionID = @PermissionID) " &
                                      "AND (@ApplicationID = -1 OR p.ApplicationID = @ApplicationID) " &
                                      "AND (@PermissionParentID = -1 OR p.PermissionParentID = @PermissionParentID) ORDER BY p.ApplicationID, p.PermissionID")
            cmd.Parameters.AddWithValue("@PermissionID", PermissionID)
            cmd.Parameters.AddWithValue("@ApplicationID", ApplicationID)
            cmd.Parameters.AddWithValue("@PermissionParentID", PermissionParentID)
            Return GetListFromCommand(cmd)
        End Function

        ''' <summary>
        ''' The access the profile has to each permission.
        ''' </summary>
        Public Function RetrievePermissionByUserProfile(UserProfileID As Integer) As List(Of UserProfilePermissions)
            Dim cmd As New SqlCommand("SELECT pp.* FROM UserProfilePermissions pp WHERE pp.UserProfileID = @UserProfileID ORDER BY pp.PermissionID")
            cmd.Parameters.AddWithValue("@UserProfileID", UserProfileID)
            Return GetListFromCommand(Of UserProfilePermissions)(cmd)
        End Function

        ''' <summary>
        ''' The user's own access to permissions, which overrides the profile's.
        ''' </summary>
        Public Function RetrieveAdditionalPermissionByUserID(UserID As Integer) As List(Of UserProfilePermissionsAdditionals)
            Dim cmd As New SqlCommand("SELECT a.* FROM UserProfilePermissionsAdditionals a WHERE a.UserID = @UserID ORDER BY a.PermissionID")
            cmd.Parameters.AddWithValue("@UserID", UserID)
            Return GetListFromCommand(Of UserProfilePermissionsAdditionals)(cmd)
        End Function

        ''' <summary>
        ''' Insert adds the permission (its new id is set on Permission), Update writes it by its id, Delete removes it
        ''' with the profiles' and users' access to it. Returns whether a row was written.
        ''' </summary>
        Public Function AddUpdateOrDeletePermission(Permission As Permission, User As User, Action As Integer) As Boolean
            Dim cmd As New SqlCommand()
            cmd.Parameters.AddWithValue("@PermissionID", Permission.PermissionID)
            If Action = Enums.Actions.Delete OrElse Action = Enums.Actions.PermanentDelete Then
                cmd.CommandText = "DELETE FROM UserProfilePermissions WHERE PermissionID = @PermissionID; " &
                                  "DELETE FROM UserProfilePermissionsAdditionals WHERE PermissionID = @PermissionID; " &
                                  "DELETE FROM Permission WHERE PermissionID = @PermissionID"
                Return GetValueNonQueryFromCommand(cmd) <> "0"
            End If
            cmd.Parameters.AddWithValue("@ApplicationID", Permission.ApplicationID)
            cmd.Parameters.AddWithValue("@ApplicationDesc", DBHelper.CheckSqlString(Permission.ApplicationDesc))
            cmd.Parameters.AddWithValue("@PermissionName", DBHelper.CheckSqlString(Permission.PermissionName))
            cmd.Parameters.AddWithValue("@PermissionDesc", DBHelper.CheckSqlString(Permission.PermissionDesc))
            cmd.Parameters.AddWithValue("@PermissionParentID", Permission.PermissionParentID)
            cmd.Parameters.AddWithValue("@IsCategory", Permission.IsCategory)
            cmd.Parameters.AddWithValue("@AccessLevel", CInt(Permission.AccessLevel))
            cmd.Parameters.AddWithValue("@IsExpanded", Permission.IsExpanded)
            cmd.Parameters.AddWithValue("@IsEditable", Permission.IsEditable)
            cmd.Parameters.AddWithValue("@ClassOrMethodToExecute", DBHelper.CheckSqlString(Permission.ClassOrMethodToExecute))
            If Action = Enums.Actions.Insert Then
                cmd.CommandText = "INSERT INTO Permission (ApplicationID, ApplicationDesc, PermissionName, PermissionDesc, PermissionParentID, IsCategory, AccessLevel, IsExpanded, IsEditable, ClassOrMethodToExecute) " &
                                  "VALUES (@ApplicationID, @ApplicationDesc, @PermissionName, @PermissionDesc, @PermissionParentID, @IsCategory, @AccessLevel, @IsExpanded, @IsEditable, @ClassOrMethodToExecute); SELECT SCOPE_IDENTITY()"
                Permission.PermissionID = CInt(GetValueFromCommand(cmd))
                Return True
            End If
            cmd.CommandText = "UPDATE Permission SET ApplicationID = @ApplicationID, ApplicationDesc = @ApplicationDesc, PermissionName = @PermissionName, PermissionDesc = @PermissionDesc, " &
                              "PermissionParentID = @PermissionParentID, IsCategory = @IsCategory, AccessLevel = @AccessLevel, IsExpanded = @IsExpanded, IsEditable = @IsEditable, " &
                              "ClassOrMethodToExecute = @ClassOrMethodToExecute WHERE PermissionID = @PermissionID"
            Return GetValueNonQueryFromCommand(cmd) <> "0"
        End Function

        ''' <summary>
        ''' Insert and Update set the user's own access to the permission (adding the row when it is not there yet);
        ''' Delete removes it, or all of the user's own access for PermissionID -1. Returns whether a row was written.
        ''' </summary>
        Public Function AddUpdateOrDeleteUserAdditionalPermissions(UserID As Integer, PermissionID As Integer, AccessLevel As Enums.AccessLevel, User As User, Action As Integer) As Boolean
            Dim sql As String
            If Action = Enums.Actions.Delete OrElse Action = Enums.Actions.PermanentDelete Then
                sql = "DELETE FROM UserProfilePermissionsAdditionals WHERE UserID = @UserID AND (@PermissionID = -1 OR PermissionID = @PermissionID)"
            Else
                sql = "UPDATE UserProfilePermissionsAdditionals SET AccessLevel = @AccessLevel WHERE UserID = @UserID AND PermissionID = @PermissionID; " &
                      "INSERT INTO UserProfilePermissionsAdditionals (UserID, PermissionID, AccessLevel, ApplicationID) " &
                      "SELECT @UserID, p.PermissionID, @AccessLevel, p.ApplicationID FROM Permission p WHERE p.PermissionID = @PermissionID " &
                      "AND NOT EXISTS (SELECT 1 FROM UserProfilePermissionsAdditionals a WHERE a.UserID = @UserID AND a.PermissionID = @PermissionID)"
            End If
            Dim cmd As New SqlCommand(sql)
            cmd.Parameters.AddWithValue("@UserID", UserID)
            cmd.Parameters.AddWithValue("@PermissionID", PermissionID)
            cmd.Parameters.AddWithValue("@AccessLevel", CInt(AccessLevel))
            Return GetValueNonQueryFromCommand(cmd) <> "0"
        End Function

        ''' <summary>
        ''' The permissions the user holds (through the profile or the user's own access), each with that AccessLevel.
        ''' </summary>
        Public Function GetUserPermissionsList(UserID As Integer) As List(Of Permission)
            Dim cmd As New SqlCommand("SELECT p.PermissionID, p.ApplicationID, p.ApplicationDesc, p.PermissionName, p.PermissionDesc, p.PermissionParentID, p.IsCategory, " &
                                      "x.AccessLevel, p.IsExpanded, p.IsEditable, p.ClassOrMethodToExecute FROM Permission p " &
                                      "JOIN UserPermissionAccess x ON x.PermissionID = p.PermissionID WHERE x.UserID = @UserID AND x.AccessLevel <> 0 ORDER BY p.ApplicationID, p.PermissionID")
            cmd.Parameters.AddWithValue("@UserID", UserID)
            Return GetListFromCommand(cmd)
        End Function

    End Class

End Namespace

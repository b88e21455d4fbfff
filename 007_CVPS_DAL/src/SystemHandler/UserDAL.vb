Namespace SystemHandler

    ''' <summary>
    ''' Users (table [User]; Status "Disabled" marks a disabled user), their own access sets and their password
    ''' history (UserPasswordHistory).
    ''' </summary>
    Public Class UserDAL
        Inherits GenericDALv2(Of User)

        Friend Const DisabledStatus As String = "Disabled"

        ''' <summary>
        ''' The user UserID (-1: all) whose first name, last name and username contain the filters given (or equal
        ''' them, with ExactMatch; an empty filter matches all, case is ignored), among the active users and/or the
        ''' disabled ones.
        ''' </summary>
        Public Function RetrieveUsers(UserID As Integer, FilterFirstName As String, FilterLastName As String, FilterUserName As String, ActiveUsers As Boolean, DisabledUsers As Boolean, Optional ConnectionString As String = "", Optional conn As SqlConnection = Nothing, Optional ExactMatch As Boolean = False) As List(Of User)
            Dim sql As New Text.StringBuilder("SELECT u.* FROM [User] u WHERE (@UserID = -1 OR u.UserID = @UserID)")
            Dim cmd As New SqlCommand() With {.Connection = conn}
            cmd.Parameters.AddWithValue("@UserID", UserID)
            cmd.Parameters.AddWithValue("@Disabled", DisabledStatus)
            For Each criterion In {New KeyValuePair(Of String, String)("FirstName", FilterFirstName), New KeyValuePair(Of String, String)("LastName", FilterLastName), New KeyValuePair(Of String, String)("Username", FilterUserName)}
                If Not String.IsNullOrEmpty(criterion.Value) Then
                    sql.Append($" AND lower(u.{criterion.Key}) LIKE lower(@{criterion.Key})")
                    cmd.Parameters.AddWithValue("@" & criterion.Key, If(ExactMatch, criterion.Value, "%" & criterion.Value & "%"))
                End If
            Next
            If Not ActiveUsers Then sql.Append(" AND u.Status = @Disabled")
            If Not DisabledUsers Then sql.Append(" AND COALESCE(u.Status, '') <> @Disabled")
            cmd.CommandText = sql.Append(" ORDER BY u.LastName, u.FirstName").ToString()
            Return GetListFromCommand(cmd, ConnectionString)
        End Function

        ''' <summary>
        ''' The user with the username (case ignored), or Nothing.
        ''' </summary>
        Public Function RetrieveUserByUsername(Username As String, Optional ConnectionString As String = "", Optional conn As SqlConnection = Nothing) As User
            Dim cmd As New SqlCommand("SELECT u.* FROM [User] u WHERE lower(u.Username) = lower(@Username) ORDER BY u.UserID") With {.Connection = conn}
            cmd.Parameters.AddWithValue("@Username", If(Username, ""))
            Return GetItemFromCommand(cmd, ConnectionString)
        End Function

        ''' <summary>
        ''' The user with the id, or Nothing.
        ''' </summary>
        Public Function RetrieveUserByUserId(UserID As String, Optional ConnectionString As String = "") As User
            Dim cmd As New SqlCommand("SELECT u.* FROM [User] u WHERE u.UserID = @UserID")
            cmd.Parameters.AddWithValue("@UserID", CInt(UserID))
            Return GetItemFromCommand(cmd, ConnectionString)
        End Function

        ''' <summary>
        ''' Insert adds the user (its new id is set on User), Update writes it by its id (the password only when
        ''' UpdatePassword is not 0); both then replace the user's own access sets with the dictionaries given (one
        ''' left Nothing stays as it is). A new password expires after ExpirationDays and goes to the history. Delete
        ''' disables the user, PermanentDelete removes it. An e-mail address or employee that another user has
        ''' already stops the write, with ResultCode/Result set (-100 "Duplicate Email", -101 "Duplicate Email User
        ''' Status Disable", -102 "Employee Already assigned"). Returns whether the user was written.
        ''' </summary>
        Public Function AddUpdateOrDeleteUser(User As User, Action As Integer, UpdatePassword As Integer, ExpirationDays As Integer, AdditionalPermissions As Dictionary(Of Integer, Enums.AccessLevel), AdditionalReports As Dictionary(Of Long, Enums.AccessLevel), ByRef ResultCode As Integer, ByRef Result As String, AdditionalDiscounts As Dictionary(Of Long, Enums.AccessLevel), AdditionalRates As Dictionary(Of Long, Enums.AccessLevel), AdditionalDiscountReasons As Dictionary(Of Long, Enums.AccessLevel), AdditionalAccessApplications As Dictionary(Of Long, Enums.AccessLevel), AdditionalAccessReports As Dictionary(Of Long, Enums.AccessLevel), Optional ConnectionString As String = "") As Boolean
            ResultCode = 0
            Result = String.Empty
            Dim cmd As New SqlCommand()
            cmd.Parameters.AddWithValue("@UserID", User.UserID)
            If Action = Enums.Actions.Delete OrElse Action = Enums.Actions.PermanentDelete Then
                If Action = Enums.Actions.Delete Then
                    cmd.CommandText = "UPDATE [User] SET Status = @Disabled, LastUpdateBy = @LastUpdateBy, LastUpdateDate = getdate() WHERE UserID = @UserID"
                    cmd.Parameters.AddWithValue("@Disabled", DisabledStatus)
                    cmd.Parameters.AddWithValue("@LastUpdateBy", DBHelper.CheckSqlString(User.LastUpdateBy))
                Else
                    cmd.CommandText = "DELETE FROM UserProfilePermissionsAdditionals WHERE UserID = @UserID; DELETE FROM UserAdditionalAccess WHERE UserID = @UserID; " &
                                      "DELETE FROM UserPasswordHistory WHERE UserID = @UserID; DELETE FROM [User] WHERE UserID = @UserID"
                End If
                Return GetValueNonQueryFromCommand(cmd, ConnectionString) <> "0"
            End If

            cmd.CommandText = "SELECT CASE WHEN EXISTS (SELECT 1 FROM [User] u WHERE @EmailAddress <> '' AND lower(u.EmailAddress) = lower(@EmailAddress) AND u.UserID <> @UserID AND COALESCE(u.Status, '') <> @Disabled) THEN -100 " &
                              "WHEN EXISTS (SELECT 1 FROM [User] u WHERE @EmailAddress <> '' AND lower(u.EmailAddress) = lower(@EmailAddress) AND u.UserID <> @UserID) THEN -101 " &
                              "WHEN EXISTS (SELECT 1 FROM [User] u WHERE @EmployeeID > 0 AND u.EmployeeID = @EmployeeID AND u.UserID <> @UserID) THEN -102 ELSE 0 END"
            cmd.Parameters.AddWithValue("@EmailAddress", If(User.EmailAddress, ""))
            cmd.Parameters.AddWithValue("@EmployeeID", User.EmployeeID)
            cmd.Parameters.AddWithValue("@Disabled", DisabledStatus)
            ResultCode = CInt(GetValueFromCommand(cmd, ConnectionString))
            If ResultCode <> 0 Then
                Result = If(ResultCode = -100, "Duplicate Email", If(ResultCode = -101, "Duplicate Email User Status Disable", "Employee Already assigned"))
                Return False
            End If

            If UpdatePassword <> 0 OrElse Action = Enums.Actions.Insert Then
                User.PasswordExpirationDays = ExpirationDays
                User.NextPasswordExpirationDate = Now.AddDays(ExpirationDays)
            End If
            If Not SaveUser(User, Action = Enums.Actions.Insert, UpdatePassword <> 0, ConnectionString) Then Return False

            Dim permissionsDAL As New PermissionsDAL
            If AdditionalPermissions IsNot Nothing Then
                permissionsDAL.AddUpdateOrDeleteUserAdditionalPermissions(User.UserID, -1, Enums.AccessLevel.AccessDenied, User, Enums.Actions.Delete)
                For Each permission In AdditionalPermissions
                    permissionsDAL.AddUpdateOrDeleteUserAdditionalPermissions(User.UserID, permission.Key, permission.Value, User, Enums.Actions.Insert)
                Next
            End If
            Dim accessSets As New Dictionary(Of String, Dictionary(Of Long, Enums.AccessLevel)) From {
                {"Reports", AdditionalReports}, {"Discounts", AdditionalDiscounts}, {"Rates", AdditionalRates},
                {"DiscountReasons", AdditionalDiscountReasons}, {"AccessApplications", AdditionalAccessApplications}, {"AccessReports", AdditionalAccessReports}}
            For Each accessSet In accessSets
                Dim setCmd As SqlCommand = UserProfileDAL.AccessSetCommand("UserAdditionalAccess", "UserID", User.UserID, "ItemID", accessSet.Key, accessSet.Value)
                If setCmd IsNot Nothing Then GetValueNonQueryFromCommand(setCmd, ConnectionString)
            Next
            Return True
        End Function

        ''' <summary>
        ''' Action 1 (Insert) adds the user (its new id is set on User); any other action writes the user's data,
        ''' password included, by its id. Result is 0 when the user was written, else -1. Returns the same as a
        ''' Boolean.
        ''' </summary>
        Public Function AddUpdateUser(User As User, Action As Integer, ByRef Result As Integer, UserName As String, Optional ConnectionString As String = "") As Boolean
            If Not String.IsNullOrEmpty(UserName) Then User.LastUpdateBy = UserName
            Dim written As Boolean = SaveUser(User, Action = Enums.Actions.Insert, True, ConnectionString)
            Result = If(written, 0, -1)
            Return written
        End Function

        ''' <summary>
        ''' Adds (Insert) or updates the user's row; a password that is written and differs from the stored one also
        ''' goes to UserPasswordHistory.
        ''' </summary>
        Private Function SaveUser(User As User, Insert As Boolean, WritePassword As Boolean, ConnectionString As String) As Boolean
            If Insert AndAlso String.IsNullOrEmpty(User.Status) Then User.Status = "Active"
            Dim columns As New Dictionary(Of String, Object) From {
                {"Username", DBHelper.CheckSqlString(User.Username)}, {"FirstName", DBHelper.CheckSqlString(User.FirstName)},
                {"LastName", DBHelper.CheckSqlString(User.LastName)}, {"UserProfileID", User.UserProfileID},
                {"UserProfileDesc", DBHelper.CheckSqlString(User.UserProfileDesc)}, {"SessionKey", DBHelper.CheckSqlString(User.SessionKey)},
                {"LastUpdateBy", DBHelper.CheckSqlString(User.LastUpdateBy)}, {"EmailAddress", DBHelper.CheckSqlString(User.EmailAddress)},
                {"PhoneNumber", DBHelper.CheckSqlString(User.PhoneNumber)}, {"Address1", DBHelper.CheckSqlString(User.Address1)},
                {"Address2", DBHelper.CheckSqlString(User.Address2)}, {"Address3", DBHelper.CheckSqlString(User.Address3)},
                {"Status", DBHelper.CheckSqlString(User.Status)}, {"LastActvityDateTime", DBHelper.CheckSqlDateTime(User.LastActvityDateTime)},
                {"PasswordExpirationDays", User.PasswordExpirationDays}, {"EmployeeID", User.EmployeeID}, {"LogonAttempts", User.LogonAttempts},
                {"PWD", DBHelper.CheckSqlString(User.PWD)}, {"DomainAccount", DBHelper.CheckSqlString(User.DomainAccount)},
                {"PropertyID", User.PropertyID}, {"NextPasswordExpirationDate", DBHelper.CheckSqlDateTime(User.NextPasswordExpirationDate)}}
            If WritePassword OrElse Insert Then columns.Add("Password", DBHelper.CheckSqlString(User.Password))
            If Insert Then columns.Add("CreatedBy", DBHelper.CheckSqlString(If(User.CreatedBy, User.LastUpdateBy)))
            Dim cmd As New SqlCommand()
            For Each column In columns
                cmd.Parameters.AddWithValue("@" & column.Key, column.Value)
            Next
            cmd.Parameters.AddWithValue("@UserID", User.UserID)
            If Insert Then
                cmd.CommandText = $"INSERT INTO [User] ({String.Join(", ", columns.Keys)}, CreatedDate, LastUpdateDate) " &
                                  $"VALUES (@{String.Join(", @", columns.Keys)}, getdate(), getdate()); SELECT SCOPE_IDENTITY()"
                User.UserID = CInt(GetValueFromCommand(cmd, ConnectionString))
                cmd.CommandText = "INSERT INTO UserPasswordHistory (UserID, Password) VALUES (@UserID, @Password)"
                cmd.Parameters("@UserID").Value = User.UserID
                GetValueNonQueryFromCommand(cmd, ConnectionString)
                Return True
            End If
            cmd.CommandText = If(WritePassword, "INSERT INTO UserPasswordHistory (UserID, Password) SELECT UserID, @Password FROM [User] " &
                                                "WHERE UserID = @UserID AND COALESCE(Password, '') <> COALESCE(@Password, ''); ", "") &
                              "UPDATE [User] SET " & String.Join(", ", columns.Keys.Select(Function(c) $"{c} = @{c}")) & ", LastUpdateDate = getdate() WHERE UserID = @UserID"
            Return GetValueNonQueryFromCommand(cmd, ConnectionString) <> "0"
        End Function

    End Class

End Namespace

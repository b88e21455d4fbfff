''' <summary>
''' Sign-in and access checks over the users ([User]), the view UserPermissionAccess and UserPasswordHistory.
''' </summary>
Public Class SecurityHandlerDAL
    Inherits GenericDALv2(Of AuthenticatedUserInformation)

    ''' <summary>
    ''' Signs the user in: found by username (or, with UseActiveDirectory, by domain account, DomainName\Username
    ''' when a domain is given), refused when disabled, and, unless AutoLogin or UseActiveDirectory, checked against
    ''' the password (a wrong one counts a logon attempt). A success clears the attempts and marks the activity; an
    ''' expired password gives NeedPasswordChange. AuthenticationResult tells the outcome.
    ''' </summary>
    Public Function LookupUserByUsername(Username As String, PlainTextPassword As String, AutoLogin As Boolean, UseActiveDirectory As Boolean, DomainName As String, Optional ConnectionString As String = "") As AuthenticatedUserInformation
        Dim cmd As New SqlCommand("SELECT u.* FROM [User] u WHERE lower(" & If(UseActiveDirectory, "u.DomainAccount", "u.Username") & ") = lower(@Username) ORDER BY u.UserID")
        cmd.Parameters.AddWithValue("@Username", If(UseActiveDirectory AndAlso Not String.IsNullOrEmpty(DomainName), DomainName & "\" & Username, Username))
        Dim user As User = GetItemFromCommand(Of User)(cmd, ConnectionString)
        Dim info As New AuthenticatedUserInformation With {.Username = Username}
        If user Is Nothing Then
            info.AuthenticationResult = Enums.Authentication.InvalidUsername
            info.AuthenticationResultErrorMsg = "Invalid username."
            Return info
        End If
        With info
            .UserID = user.UserID : .Username = user.Username : .Password = user.Password : .PWD = user.PWD
            .FirstName = user.FirstName : .LastName = user.LastName : .EmailAddress = user.EmailAddress
            .UserProfileID = user.UserProfileID : .UserProfileDesc = user.UserProfileDesc : .SessionKey = user.SessionKey
            .EmployeeID = user.EmployeeID : .Status = user.Status : .LastUpdateDate = user.LastUpdateDate
            .PasswordExpirationDays = user.PasswordExpirationDays : .LogonAttempts = user.LogonAttempts
        End With
        cmd = New SqlCommand()
        cmd.Parameters.AddWithValue("@UserID", user.UserID)
        If user.Status = SystemHandler.UserDAL.DisabledStatus Then
            info.AuthenticationResult = Enums.Authentication.InactiveAccount
            info.AuthenticationResultErrorMsg = "The account is disabled."
        ElseIf Not AutoLogin AndAlso Not UseActiveDirectory AndAlso If(user.Password, "") <> If(PlainTextPassword, "") Then
            info.AuthenticationResult = Enums.Authentication.InvalidPassword
            info.AuthenticationResultErrorMsg = "Invalid password."
            info.LogonAttempts += 1
            cmd.CommandText = "UPDATE [User] SET LogonAttempts = COALESCE(LogonAttempts, 0) + 1 WHERE UserID = @UserID"
        Else
            info.AuthenticationResult = If(user.NextPasswordExpirationDate <> Date.MinValue AndAlso user.NextPasswordExpirationDate < Now, Enums.Authentication.NeedPasswordChange, Enums.Authentication.Success)
            info.LogonAttempts = 0
            info.LogInDateTime = New SystemHandler.ApplicationsDAL().GetServerDateTime(Nothing, ConnectionString)
            cmd.CommandText = "UPDATE [User] SET LogonAttempts = 0, LastActvityDateTime = @LogInDateTime WHERE UserID = @UserID"
            cmd.Parameters.AddWithValue("@LogInDateTime", info.LogInDateTime)
        End If
        If cmd.CommandText <> "" Then GetValueNonQueryFromCommand(cmd, ConnectionString)
        Return info
    End Function

    ''' <summary>
    ''' The user's access to the application: AccessGranted when any of its permissions is granted to the user,
    ''' else ViewOnlyAccessGranted when any is view-only, else AccessDenied.
    ''' </summary>
    Public Function CheckUserApplicationAccess(UserID As Integer, ApplicationID As Integer) As Enums.AccessLevel
        Dim cmd As New SqlCommand("SELECT CASE MAX(CASE x.AccessLevel WHEN 1 THEN 2 WHEN 2 THEN 1 ELSE 0 END) WHEN 2 THEN 1 WHEN 1 THEN 2 ELSE 0 END " &
                                  "FROM UserPermissionAccess x WHERE x.UserID = @UserID AND x.ApplicationID = @ApplicationID")
        cmd.Parameters.AddWithValue("@UserID", UserID)
        cmd.Parameters.AddWithValue("@ApplicationID", ApplicationID)
        Return CType(CInt(GetValueFromCommand(cmd)), Enums.AccessLevel)
    End Function

    ''' <summary>
    ''' The user's access to the permission: the user's own, else the profile's, else AccessDenied.
    ''' </summary>
    Public Function CheckUserPermissionAccess(UserID As Integer, PermissionID As Integer) As Enums.AccessLevel
        Dim cmd As New SqlCommand("SELECT x.AccessLevel FROM UserPermissionAccess x WHERE x.UserID = @UserID AND x.PermissionID = @PermissionID")
        cmd.Parameters.AddWithValue("@UserID", UserID)
        cmd.Parameters.AddWithValue("@PermissionID", PermissionID)
        Return CType(CInt(GetValueFromCommand(cmd)), Enums.AccessLevel)
    End Function

    ''' <summary>
    ''' The id of the permission with that description, or 0 when there is none.
    ''' </summary>
    Public Function RetrievePermissionIDByDesc(PermissionDesc As String) As Integer
        Dim cmd As New SqlCommand("SELECT p.PermissionID FROM Permission p WHERE p.PermissionDesc = @PermissionDesc ORDER BY p.PermissionID")
        cmd.Parameters.AddWithValue("@PermissionDesc", PermissionDesc)
        Return CInt(GetValueFromCommand(cmd))
    End Function

    ''' <summary>
    ''' How many times the password is among the user's last NumberOfPasswords passwords (0: not used lately).
    ''' </summary>
    Public Function CheckUserPasswordHistory(UserID As Integer, Password As String, NumberOfPasswords As Integer) As Integer
        Dim cmd As New SqlCommand("SELECT COUNT(*) FROM (SELECT h.Password, ROW_NUMBER() OVER (ORDER BY h.UserPasswordHistoryID DESC) AS RowNumber " &
                                  "FROM UserPasswordHistory h WHERE h.UserID = @UserID) h WHERE h.RowNumber <= @NumberOfPasswords AND h.Password = @Password")
        cmd.Parameters.AddWithValue("@UserID", UserID)
        cmd.Parameters.AddWithValue("@Password", Password)
        cmd.Parameters.AddWithValue("@NumberOfPasswords", NumberOfPasswords)
        Return CInt(GetValueFromCommand(cmd))
    End Function

End Class

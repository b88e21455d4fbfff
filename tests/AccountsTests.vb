Imports System.Data.SqlClient
Imports CommonUtilities
Imports CommonUtilities.Enums
Imports CommonUtilities.SerializationHelper
Imports RALVINIX
Imports ZenlaFen.CVPS_Objects
Imports ZenlaFen.WELMEZA

''' <summary>
''' J48-J54: users, access, sessions, settings, alerts and devices, through ProcessRequest as the WCF host calls it
''' (handlers that answer only in ResultsObject, which the wire drops, through the processor's own dispatch).
''' </summary>
Public Class AccountsTests

    ''' <summary>
    ''' A fresh ten-character hex suffix per instance. xUnit makes a new instance for every test, so
    ''' each test's usernames, descriptions and addresses are its own, and lookups by Tag in the
    ''' shared database see only the rows that test wrote.
    ''' </summary>
    Private ReadOnly Tag As String = Guid.NewGuid().ToString("N").Substring(0, 10)
    ''' <summary>
    ''' ConfigurationLock and ClientConfigurationKept are Shared, so every instance and every caller
    ''' of KeepClientConfiguration shares one flag, and the process-wide steps below run at most
    ''' once.
    ''' </summary>
    Private Shared ReadOnly ConfigurationLock As New Object
    Private Shared ClientConfigurationKept As Boolean

    ''' <summary>
    ''' The shared constructor runs before the first instance of this class is made, so the
    ''' configuration hand-over is settled before any test here reads connection strings or builds a
    ''' WCF client.
    ''' </summary>
    Shared Sub New()
        KeepClientConfiguration()
    End Sub

    ''' <summary>
    ''' Two quirks of Mono that only a test process (outside ASP.NET) meets. The first use of System.Web's
    ''' configuration (a SOAP client proxy does it) hands ConfigurationManager over to the web configuration system,
    ''' which has no connection strings or appSettings there: the hand-over is done once, first, and the client
    ''' configuration taken back. And a WCF client made from configuration looks its contract up in every loaded
    ''' assembly, which fails on CommonUtilities (its WPF ColorHexConverter needs PresentationFramework, which Mono
    ''' lacks) when that comes first: it is marked as looked through.
    ''' </summary>
    Friend Shared Sub KeepClientConfiguration()
        SyncLock ConfigurationLock
            ' Checked inside the lock, so a concurrent caller waits for the first one to finish
            ' and then returns here instead of swapping the configuration system a second time.
            If ClientConfigurationKept Then Return
            Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
            ' Invokes WebConfigurationManager's non-public, parameterless static Init now, so the
            ' hand-over to the web configuration system happens at a known moment instead of when
            ' a later test first builds a SOAP proxy. The Nothing binder and Type.EmptyTypes pick
            ' the overload without parameters.
            GetType(Web.Configuration.WebConfigurationManager).GetMethod("Init", flags, Nothing, Type.EmptyTypes, Nothing).Invoke(Nothing, Nothing)
            Dim clientSystem As Type = GetType(Configuration.ConfigurationManager).Assembly.GetType("System.Configuration.ClientConfigurationSystem")
            ' Builds ClientConfigurationSystem through its non-public constructor (the True
            ' argument allows that) and installs it with the non-public ChangeConfigurationSystem,
            ' so ConfigurationManager reads the test process's own file again. This must come
            ' after the Init call above, or the web system would take over afterwards.
            GetType(Configuration.ConfigurationManager).GetMethod("ChangeConfigurationSystem", flags).Invoke(Nothing, {Activator.CreateInstance(clientSystem, True)})
            Dim configUtil As Type = GetType(ServiceModel.ChannelFactory).Assembly.GetType("System.ServiceModel.Configuration.ConfigUtil")
            ' Adds CommonUtilities' assembly, reached through the ConnectionHelper type, to
            ' ConfigUtil's private cached_assemblies list, so the contract search counts it as
            ' already looked through and does not load its types.
            CType(configUtil.GetField("cached_assemblies", flags).GetValue(Nothing), List(Of Reflection.Assembly)).Add(GetType(ConnectionHelper).Assembly)
            ' Set only after all three steps have returned. If one of them throws, the flag stays
            ' False and the next caller tries again.
            ClientConfigurationKept = True
        End SyncLock
    End Sub

    ''' <summary>
    ''' Pairs a flat argument list into request parameters: each even index is a name and the
    ''' following odd index is its value, so {"UserID", 5, "Password", "x"} gives UserID=5 and
    ''' Password="x". An odd-length list makes the last parameters(i + 1) go out of range.
    ''' </summary>
    Friend Shared Function Request(method As String, parameters() As Object) As CVPSRequest
        Dim r As New CVPSRequest(method)
        For i As Integer = 0 To parameters.Length - 1 Step 2
            r.Parameters.Add(CStr(parameters(i)), parameters(i + 1))
        Next
        Return r
    End Function

    ''' <summary>
    ''' Goes through ProcessRequest, the entry the WCF host calls, and fails the test with the
    ''' response's Message whenever ResultError is not zero, so it suits only calls that are
    ''' expected to succeed.
    ''' </summary>
    Friend Shared Function Send(method As String, ParamArray parameters() As Object) As CVPSResponse
        Dim response As CVPSResponse = New ProcessRequest().ProcessRequest(Request(method, parameters))
        Assert.True(response.ResultError = 0, response.Message)
        Return response
    End Function

    ''' <summary>
    ''' Calls RequestProcessor.ProcessRequest with a response made here, so values a handler leaves
    ''' only in ResultsObject stay readable. It asserts nothing, which lets tests inspect error
    ''' codes such as -2.
    ''' </summary>
    Friend Shared Function Run(method As String, ParamArray parameters() As Object) As CVPSResponse
        Dim response As New CVPSResponse()
        Dim processor As New RequestProcessor()
        processor.ProcessRequest(Request(method, parameters), response)
        Return response
    End Function

    ''' <summary>
    ''' Deserializes Results into T with the product's own SerializationHelpers; unlike
    ''' MasterDataTests.Result it does not look at ResultError.
    ''' </summary>
    Friend Shared Function Result(Of T)(response As CVPSResponse) As T
        Return SerializationHelpers.Deserialize(Of T)(response.Results)
    End Function


    ''' <summary>
    ''' Inserts an Active user whose username is "u" plus Tag, whose last name is Tag and whose
    ''' address is built on Tag, and returns the new UserID from SCOPE_IDENTITY(). The password also
    ''' goes into UserPasswordHistory as the user's first entry, which CheckUserPasswordHistory
    ''' later counts.
    ''' </summary>
    Private Function NewUser(password As String, Optional profileID As Integer = 0) As Integer
        Dim userID As Integer = CInt(Scalar("INSERT INTO [User] (Username, Password, FirstName, LastName, UserProfileID, Status, EmailAddress) VALUES (@p0, @p1, 'Ann', @p2, @p3, 'Active', @p4); SELECT SCOPE_IDENTITY()",
                                            "u" & Tag, password, Tag, profileID, Tag & "@example.com"))
        Scalar("INSERT INTO UserPasswordHistory (UserID, Password) VALUES (@p0, @p1)", userID, password)
        Return userID
    End Function

    Private Function NewPermission(applicationID As Integer, desc As String) As Integer
        ' The description fills both PermissionName and PermissionDesc (@p1 twice), so
        ' RetrievePermissionIDByDesc finds the permission by the text passed here.
        Return CInt(Scalar("INSERT INTO Permission (ApplicationID, PermissionName, PermissionDesc) VALUES (@p0, @p1, @p1); SELECT SCOPE_IDENTITY()", applicationID, desc))
    End Function

    Private Function NewApplication() As Integer
        Return CInt(Scalar("INSERT INTO Application (ApplicationDesc) VALUES (@p0); SELECT SCOPE_IDENTITY()", "app " & Tag))
    End Function

    ''' <summary>
    ''' Stores the AccessLevel as its integer value, the form the UserProfilePermissions column
    ''' holds.
    ''' </summary>
    Private Shared Sub Grant(profileID As Integer, permissionID As Integer, level As AccessLevel)
        Scalar("INSERT INTO UserProfilePermissions (UserProfileID, PermissionID, AccessLevel) VALUES (@p0, @p1, @p2)", profileID, permissionID, CInt(level))
    End Sub

    Private Function NewProfile() As Integer
        Return CInt(Scalar("INSERT INTO UserProfile (UserProfileDesc) VALUES (@p0); SELECT SCOPE_IDENTITY()", "profile " & Tag))
    End Function

    ''' <summary>
    ''' Builds the chain application, permission, profile grant and user, then checks login and
    ''' every access lookup against it.
    ''' </summary>
    <Fact>
    Public Sub J48_LogsInAndChecksAccess()
        Dim app As Integer = NewApplication()
        Dim permission As Integer = NewPermission(app, "Open drawer " & Tag)
        Dim profile As Integer = NewProfile()
        Grant(profile, permission, AccessLevel.AccessGranted)
        Dim userID As Integer = NewUser("s3cret", profile)

        ' The login answer lives only in ResultsObject, so this call goes through Run rather than
        ' Send.
        Dim login = CType(Run("AuthenticateUser", "Username", "u" & Tag, "Password", "s3cret").ResultsObject, AuthenticatedUserInformation)
        Assert.Equal(Authentication.Success, login.AuthenticationResult)
        Assert.Equal(userID, login.UserID)
        ' Application access is answered as an AccessLevel in Parameters("AccessLevel"), while
        ' permission access on the next line comes back as an integer in Results, hence the CInt
        ' there.
        Assert.Equal(AccessLevel.AccessGranted, Send("CheckUserApplicationAccess", "UserID", userID, "ApplicationID", app).Parameters("AccessLevel"))
        Assert.Equal(CInt(AccessLevel.AccessGranted), Result(Of Integer)(Send("CheckUserPermissionAccess", "UserID", userID, "PermissionID", permission)))
        Assert.Equal(permission, Result(Of Integer)(Send("RetrievePermissionIDByDesc", "PermissionDesc", "Open drawer " & Tag)))
        ' The user's only stored password is "s3cret" and the window is the last 3 entries, so the
        ' password is found and the answer is 1.
        Assert.Equal(1, Result(Of Integer)(Send("CheckUserPasswordHistory", "UserID", userID, "Password", "s3cret", "NumberOfPasswords", 3)))
    End Sub

    ''' <summary>
    ''' Goes over SOAP to the running program, so the handler objects must survive serialization
    ''' both ways: the location written remotely is read back remotely, and an AccessLevel in
    ''' Parameters arrives still comparable to the enum.
    ''' </summary>
    <Fact>
    Public Sub J48_TheRunningProgramTakesAndAnswersTheHandlersObjectsOverWcf()
        Dim aui As New AuthenticatedUserInformation With {.FirstName = "Ann", .LastName = Tag}
        Dim added As CVPSResponse = MasterDataTests.Remote("AddUpdateOrDeleteLocation", "Action", CInt(Actions.Insert), "Location", New Location With {.LocationDesc = "Gate " & Tag}, "AUI", aui)
        Assert.True(added.ResultError = 0, added.Message)
        Assert.Equal("AddUpdateOrDeleteLocation", added.MethodProcessed)
        Assert.True(MasterDataTests.Result(Of Boolean)(added))
        ' RetrieveLocations returns every test's locations, so the check looks only for this
        ' test's tagged description.
        Assert.Contains(MasterDataTests.Result(Of List(Of Location))(MasterDataTests.Remote("RetrieveLocations")), Function(l) l.LocationDesc = "Gate " & Tag)

        Dim app As Integer = NewApplication()
        Dim profile As Integer = NewProfile()
        Grant(profile, NewPermission(app, "Open gate " & Tag), AccessLevel.ViewOnlyAccessGranted)
        Dim access As CVPSResponse = MasterDataTests.Remote("CheckUserApplicationAccess", "UserID", NewUser("pw", profile), "ApplicationID", app)
        Assert.Equal(AccessLevel.ViewOnlyAccessGranted, access.Parameters("AccessLevel"))
    End Sub

    <Fact>
    Public Sub J48_RefusesAWrongPasswordADisabledAccountAndAnUnknownUser()
        Dim userID As Integer = NewUser("right")
        Dim login = CType(Run("AuthenticateUser", "Username", "u" & Tag, "Password", "wrong").ResultsObject, AuthenticatedUserInformation)
        Assert.Equal(Authentication.InvalidPassword, login.AuthenticationResult)
        ' One wrong password brings LogonAttempts to 1; the value is compared as text.
        Assert.Equal("1", Scalar("SELECT LogonAttempts FROM [User] WHERE UserID = @p0", userID))
        login = CType(Run("AuthenticateUser", "Username", "nobody" & Tag, "Password", "right").ResultsObject, AuthenticatedUserInformation)
        Assert.Equal(Authentication.InvalidUsername, login.AuthenticationResult)

        Scalar("UPDATE [User] SET Status = 'Disabled' WHERE UserID = @p0", userID)
        login = CType(Run("AuthenticateUser", "Username", "u" & Tag, "Password", "right").ResultsObject, AuthenticatedUserInformation)
        Assert.Equal(Authentication.InactiveAccount, login.AuthenticationResult)
        ' Without a Username parameter the handler answers with ResultError -2 instead of an
        ' authentication result.
        Assert.Equal(-2, Run("AuthenticateUser", "Password", "right").ResultError)
    End Sub

    ''' <summary>
    ''' The profile grants view-only on one permission and full access on the other, but a per-user
    ''' row in UserProfilePermissionsAdditionals with AccessLevel 0 overrides the second, which then
    ''' reads as AccessDenied.
    ''' </summary>
    <Fact>
    Public Sub J48_AViewOnlyOrDeniedPermissionIsNotAccessGranted()
        Dim app As Integer = NewApplication()
        Dim viewOnly As Integer = NewPermission(app, "View " & Tag)
        Dim overridden As Integer = NewPermission(app, "Void " & Tag)
        Dim profile As Integer = NewProfile()
        Grant(profile, viewOnly, AccessLevel.ViewOnlyAccessGranted)
        Grant(profile, overridden, AccessLevel.AccessGranted)
        Dim userID As Integer = NewUser("pw", profile)
        Scalar("INSERT INTO UserProfilePermissionsAdditionals (UserID, PermissionID, AccessLevel, ApplicationID) VALUES (@p0, @p1, 0, @p2)", userID, overridden, app)

        Assert.Equal(CInt(AccessLevel.ViewOnlyAccessGranted), Result(Of Integer)(Send("CheckUserPermissionAccess", "UserID", userID, "PermissionID", viewOnly)))
        Assert.Equal(CInt(AccessLevel.AccessDenied), Result(Of Integer)(Send("CheckUserPermissionAccess", "UserID", userID, "PermissionID", overridden)))
        ' With one view-only and one denied permission in the application, application access is
        ' ViewOnlyAccessGranted. A second user with no profile gets AccessDenied.
        Assert.Equal(AccessLevel.ViewOnlyAccessGranted, Send("CheckUserApplicationAccess", "UserID", userID, "ApplicationID", app).Parameters("AccessLevel"))
        Assert.Equal(AccessLevel.AccessDenied, Send("CheckUserApplicationAccess", "UserID", NewUser("pw"), "ApplicationID", app).Parameters("AccessLevel"))
    End Sub

    ''' <summary>
    ''' After the inserts, the history order is first, second, third. With NumberOfPasswords 2 only
    ''' second and third are compared, so "first" is not found (0); with 3 it is found (1).
    ''' </summary>
    <Fact>
    Public Sub J48_APasswordCountsInTheHistoryOnlyAmongTheLastOnes()
        Dim userID As Integer = NewUser("first")
        For Each password In {"second", "third"}
            Scalar("INSERT INTO UserPasswordHistory (UserID, Password) VALUES (@p0, @p1)", userID, password)
        Next
        Assert.Equal(0, Result(Of Integer)(Send("CheckUserPasswordHistory", "UserID", userID, "Password", "first", "NumberOfPasswords", 2)))
        Assert.Equal(1, Result(Of Integer)(Send("CheckUserPasswordHistory", "UserID", userID, "Password", "first", "NumberOfPasswords", 3)))
    End Sub

    ''' <summary>
    ''' The user ID is passed as text. The second SaveSessionKey replaces the first, since the
    ''' retrieved key is the later one. After a delete, RetrieveSessionKey yields Nothing, and a
    ''' second delete returns False because no key is left.
    ''' </summary>
    <Fact>
    Public Sub J49_SavesRetrievesAndDeletesASessionKey()
        Dim userID As String = CStr(NewUser("pw"))
        Assert.True(Result(Of Boolean)(Send("SaveSessionKey", "UserID", userID, "SessionKey", "old" & Tag)))
        Assert.True(Result(Of Boolean)(Send("SaveSessionKey", "UserID", userID, "SessionKey", "key" & Tag)))
        Assert.Equal("key" & Tag, Result(Of SessionKey)(Send("RetrieveSessionKey", "UserID", userID)).SessionKey)
        Assert.True(Result(Of Boolean)(Send("DeleteSessionKey", "UserID", userID)))
        Assert.Null(Result(Of SessionKey)(Send("RetrieveSessionKey", "UserID", userID)))
        Assert.False(Result(Of Boolean)(Send("DeleteSessionKey", "UserID", userID)))
    End Sub

    <Fact>
    Public Sub J50_KeepsApplicationsAndPermissions()
        Dim app As Integer = NewApplication()
        Assert.Equal("app " & Tag, Result(Of List(Of Application))(Send("RetrieveApplications", "ApplicationID", app)).Single().ApplicationDesc)
        Dim permission As New Permission With {.ApplicationID = app, .PermissionName = "Rates", .PermissionDesc = "Rates " & Tag, .AccessLevel = AccessLevel.AccessGranted}
        ' Permissions are added through the handler with an empty User object, then granted to a
        ' profile directly in the database.
        Assert.True(Result(Of Boolean)(Send("AddUpdateOrDeletePermissions", "Permission", permission, "User", New User(), "Action", CInt(Actions.Insert))))
        Dim stored As Permission = Result(Of List(Of Permission))(Send("RetrievePermissions", "ApplicationID", app)).Single()
        Assert.Equal("Rates " & Tag, stored.PermissionDesc)

        Dim profile As Integer = NewProfile()
        Grant(profile, stored.PermissionID, AccessLevel.ViewOnlyAccessGranted)
        Assert.Equal(CInt(AccessLevel.ViewOnlyAccessGranted), Result(Of List(Of UserProfilePermissions))(Send("RetrievePermissionByUserProfile", "UserProfileID", profile)).Single().AccessLevel)
        Dim userID As Integer = NewUser("pw", profile)
        ' NewAdditionalPermissions maps PermissionID to AccessLevel; here it raises the profile's
        ' view-only grant to full access for this one user.
        Send("AddUpdateOrDeleteUserAdditionalPermissions", "UserID", userID, "Action", CInt(Actions.Insert), "User", New User(),
             "NewAdditionalPermissions", New Dictionary(Of Integer, AccessLevel) From {{stored.PermissionID, AccessLevel.AccessGranted}})
        Assert.Equal(CInt(AccessLevel.AccessGranted), Result(Of List(Of UserProfilePermissionsAdditionals))(Send("RetrieveAdditionalPermissionByUserID", "UserID", userID)).Single().AccessLevel)
        Assert.Equal(app, Result(Of List(Of Application))(Send("GetUserApplicationList", "UserID", userID)).Single(Function(a) a.ApplicationID = app).ApplicationID)
        ' The user's permission list reports the per-user AccessGranted rather than the profile's
        ' view-only level for the same permission.
        Assert.Equal(AccessLevel.AccessGranted, Result(Of List(Of Permission))(Send("GetUserPermissionsList", "UserID", userID)).Single(Function(p) p.PermissionID = stored.PermissionID).AccessLevel)

        ' A Delete with no NewAdditionalPermissions removes all of the user's additional
        ' permissions, leaving the list empty.
        Send("AddUpdateOrDeleteUserAdditionalPermissions", "UserID", userID, "Action", CInt(Actions.Delete), "User", New User())
        Assert.Empty(Result(Of List(Of UserProfilePermissionsAdditionals))(Send("RetrieveAdditionalPermissionByUserID", "UserID", userID)))
    End Sub

    <Fact>
    Public Sub J51_AddsAndFindsUsersAndProfiles()
        Dim profileResponse As CVPSResponse = Send("AddUpdateOrDeleteUserProfile", "Action", CInt(Actions.Insert), "UserName", "test",
                                                   "UserProfile", New UserProfile With {.UserProfileDesc = "Cashiers " & Tag})
        ' The new profile's ID comes back in Parameters("UserProfileID") and the new user's in
        ' Parameters("UserID"), not in Results.
        Dim profileID As Integer = CInt(profileResponse.Parameters("UserProfileID"))
        Assert.Equal("Cashiers " & Tag, Result(Of List(Of UserProfile))(Send("RetrieveUserProfiles", "UserProfileID", profileID)).Single().UserProfileDesc)

        Dim user As New User With {.Username = "new" & Tag, .Password = "pw1", .FirstName = "Bo", .LastName = Tag, .UserProfileID = profileID, .EmailAddress = Tag & "@example.com"}
        Dim userID As Integer = CInt(Send("AddUpdateOrDeleteUser", "Action", CInt(Actions.Insert), "User", user, "UpdatePassword", 1).Parameters("UserID"))
        Assert.True(userID > 0)
        Assert.Equal(userID, Result(Of List(Of User))(Send("RetrieveUsers", "FilterLastName", Tag)).Single().UserID)
        ' The lookup sends "NEW" while the user was stored as "new", so username lookup ignores
        ' case.
        Assert.Equal(profileID, Result(Of User)(Send("RetrieveUserByUsername", "Username", "NEW" & Tag)).UserProfileID)
    End Sub

    <Fact>
    Public Sub J51_RefusesATakenEmailAndHidesADeletedUser()
        NewUser("pw")
        Dim other As New User With {.Username = "other" & Tag, .Password = "pw", .LastName = Tag, .EmailAddress = Tag & "@EXAMPLE.com"}
        ' The existing user's address differs from the new one only in letter case, yet the insert
        ' is refused with -100 and no row is written, so the address check ignores case.
        ' ProcessRequest is called directly because Send would fail on the nonzero ResultError.
        Dim response As CVPSResponse = New ProcessRequest().ProcessRequest(Request("AddUpdateOrDeleteUser", {"Action", CInt(Actions.Insert), "User", other}))
        Assert.Equal(-100, response.ResultError)
        Assert.Equal("0", Scalar("SELECT count(*) FROM [User] WHERE Username = @p0", "other" & Tag))

        Dim existing As User = Result(Of User)(Send("RetrieveUserByUsername", "Username", "u" & Tag))
        ' Deleting hides the user from RetrieveUsers, but with DisableUsers True the user is still
        ' listed, so the row remains.
        Send("AddUpdateOrDeleteUser", "Action", CInt(Actions.Delete), "User", existing)
        Assert.Empty(Result(Of List(Of User))(Send("RetrieveUsers", "FilterLastName", Tag)))
        Assert.Single(Result(Of List(Of User))(Send("RetrieveUsers", "FilterLastName", Tag, "DisableUsers", True)))
    End Sub

    ' The mails the SMTP stand-in took (start.sh runs it; $VALET_RUN_DIR/mail) that hold the text.
    Friend Shared Function Mails(text As String) As List(Of String)
        ' Reads every .eml file in the mail folder under VALET_RUN_DIR (or the default run folder)
        ' and keeps those that contain text. Mails pile up across tests and runs, so callers
        ' search for text that carries Tag and expect a Single match.
        Dim folder As String = IO.Path.Combine(If(Environment.GetEnvironmentVariable("VALET_RUN_DIR"), "/tmp/valet-run"), "mail")
        Return IO.Directory.GetFiles(folder, "*.eml").Select(Function(f) IO.File.ReadAllText(f)).Where(Function(m) m.Contains(text)).ToList()
    End Function

    <Fact>
    Public Sub J51_MailsATemporaryPasswordThatMustBeChanged()
        ' Replaces the forgot-password template with one whose #login# and #password# markers the
        ' mail must show filled in. The DELETE runs first so the key keeps a single row.
        Scalar("DELETE FROM syst.ConfigSystem WHERE ConfigKey = 'message_forgot_password'; INSERT INTO syst.ConfigSystem (ConfigKey, ConfigValue, DeviceID) VALUES ('message_forgot_password', @p0, -1)", "Login #login#, password #password#")
        NewUser("pw")
        Dim user As User = Result(Of User)(Send("RetrieveUserByUsername", "Username", "u" & Tag))
        Assert.True(New RequestProcessor().SendForgotPasswordEmail(user, "Temp" & Tag))
        ' The single mail carrying the filled-in template goes to the user's tagged address.
        Assert.Contains(Tag & "@example.com", Mails("Login u" & Tag & ", password Temp" & Tag).Single())
        ' After the temporary password is mailed, logging in with the old password reports
        ' NeedPasswordChange.
        Dim login = CType(Run("AuthenticateUser", "Username", "u" & Tag, "Password", "pw").ResultsObject, AuthenticatedUserInformation)
        Assert.Equal(Authentication.NeedPasswordChange, login.AuthenticationResult)
    End Sub

    <Fact>
    Public Sub J53_MailsAnAlert()
        ' Sends to two recipients. The one mail found by its tagged text must also name the second
        ' recipient and carry the other tagged text.
        Assert.True(New RequestProcessor().SendMailForAlerts("alerts@example.com", New List(Of String) From {"a@example.com", "b@example.com"}, "", "Paper low " & Tag, "Printer 2 " & Tag, Nothing))
        Dim mail As String = Mails("Paper low " & Tag).Single()
        Assert.Contains("b@example.com", mail)
        Assert.Contains("Printer 2 " & Tag, mail)
    End Sub

    <Fact>
    Public Sub J52_ReadsSystemSettingsByKeyAndPrefix()
        ' Two keys, "t" plus Tag plus "_a" and "_b", stored under device -1.
        For Each key In {"a", "b"}
            Scalar("INSERT INTO syst.ConfigSystem (ConfigKey, ConfigValue, DeviceID) VALUES (@p0, @p1, -1)", "t" & Tag & "_" & key, "value " & key)
        Next
        Assert.Equal("value b", Result(Of ConfigSystemItem)(Send("GetConfigSystemByKey", "ConfigKey", "t" & Tag & "_b")).ConfigValue)
        ' The prefix lookup returns both values in key order. A request without ConfigKey gets -2.
        Assert.Equal({"value a", "value b"}, Result(Of List(Of ConfigSystemItem))(Send("GetConfigSystemByPrefix", "ConfigKeyPrefix", "t" & Tag)).Select(Function(c) c.ConfigValue))
        Assert.Equal(-2, Run("GetConfigSystemByKey").ResultError)
    End Sub

    <Fact>
    Public Sub J53_KeepsAlertRecipients()
        ' An alert tied to a tagged module ID. Recipients are then added through the handler, one
        ' of them without an email address.
        Dim alertID As Integer = CInt(Scalar("INSERT INTO Alert (AlertName, ModuleId) VALUES (@p0, @p1); SELECT SCOPE_IDENTITY()", "Paper low", "m" & Tag))
        Send("AddUpdateOrDeleteRecipient", "FullName", "Rae " & Tag, "EmailAddress", "rae@example.com", "Action", CInt(Actions.Insert))
        Send("AddUpdateOrDeleteRecipient", "FullName", "Sam " & Tag, "Action", CInt(Actions.Insert))
        ' AlertId -1 lists every recipient. The Tag filter keeps this test's two, with the
        ' first-added one first, as the later assertions rely on.
        Dim everyone As List(Of Recipient) = Result(Of List(Of Recipient))(Send("RetrieveRecipientList", "AlertId", -1)).Where(Function(r) r.FullName.EndsWith(Tag)).ToList()
        Assert.Equal(2, everyone.Count)
        Scalar("INSERT INTO AlertRecipient (AlertID, RecipientID) VALUES (@p0, @p1)", alertID, everyone(0).RecipientID)

        Dim alert As Alert = Result(Of List(Of Alert))(Send("RetrieveAlerts", "ModuleId", "m" & Tag)).Single()
        Assert.Equal("Rae " & Tag, alert.Recipients.Single().FullName)
        ' ReturnAllAndShowSelected lists all recipients and marks only those linked to the alert,
        ' giving True for the first and False for the second.
        Dim shown As List(Of Recipient) = Result(Of List(Of Recipient))(Send("RetrieveRecipientList", "AlertId", alertID, "ReturnAllAndShowSelected", True)).Where(Function(r) r.FullName.EndsWith(Tag)).ToList()
        Assert.Equal({True, False}, shown.Select(Function(r) r.IsSelected))

        ' Deleting the recipient also removes its link, so the alert's Recipients list becomes
        ' empty.
        Send("AddUpdateOrDeleteRecipient", "RecipientId", everyone(0).RecipientID, "FullName", "", "Action", CInt(Actions.Delete))
        Assert.Empty(Result(Of List(Of Alert))(Send("RetrieveAlerts", "AlertId", alertID)).Single().Recipients)
    End Sub

    <Fact>
    Public Sub J54_FindsTheDeviceAndLogsUsersInAndOut()
        ' The stored MAC is uppercase, and the lookup below sends it lowercase inside a
        ' comma-separated list with an unknown address first, so the lookup ignores case and skips
        ' entries that match nothing.
        Dim mac As String = "AA-" & Tag.ToUpper()
        Dim deviceID As Integer = CInt(Scalar("INSERT INTO Device (DeviceName, MAC) VALUES (@p0, @p1); SELECT SCOPE_IDENTITY()", "Kiosk " & Tag, mac))
        Assert.Equal(deviceID, Result(Of Device)(Send("RetrieveDeviceByMACAddresses", "MACs", "00-00," & mac.ToLower())).DeviceID)

        Dim userID As Integer = NewUser("pw")
        Dim logIn As New Date(2024, 5, 6, 7, 8, 9)
        Assert.True(Result(Of Boolean)(Send("InsertLILO", "UserID", userID, "DeviceID", deviceID, "LogInDateTime", logIn)))
        ' UpdateLILO matches the record by its login time: a login time one hour off updates
        ' nothing and returns False, while the exact time sets the logout to eight hours later.
        Assert.False(Result(Of Boolean)(Send("UpdateLILO", "UserID", userID, "DeviceID", deviceID, "LogInDateTime", logIn.AddHours(1), "LogOutDateTime", logIn.AddHours(2))))
        Assert.True(Result(Of Boolean)(Send("UpdateLILO", "UserID", userID, "DeviceID", deviceID, "LogInDateTime", logIn, "LogOutDateTime", logIn.AddHours(8))))
        Assert.Equal(logIn.AddHours(8), CDate(Scalar("SELECT LogOutDateTime FROM LogInOut WHERE UserID = @p0", userID)))
    End Sub

End Class

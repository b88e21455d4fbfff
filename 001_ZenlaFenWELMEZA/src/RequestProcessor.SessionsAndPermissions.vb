Imports CommonUtilities
Imports CommonUtilities.SerializationHelper
Imports ZenlaFen.CVPS_DAL

Partial Public Class RequestProcessor

#Region "Public Security Methods"

    ''' <summary>
    ''' Validates the three inputs in order (user ID, password, history count) and returns
    ''' ResultError -2 with a message on the first that fails. Otherwise it passes them to
    ''' SecurityHandlerDAL.CheckUserPasswordHistory and returns that integer unchanged. ResultError
    ''' is 0 on success and -1 when anything inside the Try throws; the methods below use the same
    ''' three codes.
    ''' </summary>
    Private Function CheckUserPasswordHistory(ByVal Request As ZenlaFen.CVPS_Objects.CVPSRequest) As ZenlaFen.CVPS_Objects.CVPSResponse
        Dim Response As New ZenlaFen.CVPS_Objects.CVPSResponse
        Dim intResult As Integer
        ' Zero doubles as the "not supplied" marker, so an absent UserID key and an explicit 0 are
        ' both rejected by the check further down.
        Dim UserID As Integer = 0
        Dim strPassword As String = String.Empty
        Dim numberOfPasswords As Integer = 0

        Try

            If Request.Parameters.ContainsKey("UserID") Then
                ' CInt throws on a value it cannot convert, such as "abc". Because this runs
                ' inside the Try, that becomes a -1 response carrying the exception text rather
                ' than a -2 validation reply.
                UserID = CInt(Request.Parameters("UserID"))
            End If
            If Request.Parameters.ContainsKey("Password") Then
                strPassword = CStr(Request.Parameters("Password"))
            End If
            If Request.Parameters.ContainsKey("NumberOfPasswords") Then
                numberOfPasswords = CInt(Request.Parameters("NumberOfPasswords"))
            End If
            If UserID = 0 Then
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "No user ID supplied."
                Response.ResultError = -2
                Return Response
            End If
            ' VB string equality treats Nothing as equal to String.Empty, so a Password key
            ' present with a Nothing value is rejected here just like a missing key.
            If strPassword = String.Empty Then
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "No password supplied."
                Response.ResultError = -2
                Return Response
            End If
            ' Only zero is rejected; a negative count passes validation and reaches the DAL as
            ' given.
            If numberOfPasswords = 0 Then
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "Number of password to compare not supplied."
                Response.ResultError = -2
                Return Response
            End If

            ' A fresh SecurityHandlerDAL is created per call, and no DAL object is kept on the
            ' processor between requests.
            intResult = New CVPS_DAL.SecurityHandlerDAL().CheckUserPasswordHistory(UserID, strPassword, numberOfPasswords)

            ' UseWCFCommunication, which defaults to False when unset, decides the result channel:
            ' WCF callers get the value serialized into Results, and others get the raw object in
            ' ResultsObject. The setting is read on every request, so a config change applies to
            ' the next call.
            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                Response.Results = SerializationHelpers.Serialize(intResult)
            Else
                Response.ResultsObject = intResult
            End If
            ' Message is reset to an empty string on success, so callers can rely on ResultError
            ' alone to tell outcomes apart.
            Response.MethodProcessed = Request.Method
            Response.Message = ""
            Response.ResultError = 0
        Catch ex As Exception
            ' This error path logs the exception, empties Response.Parameters and appends
            ' ex.Message to the reply; the session methods below do neither of the last two.
            _log.Error(String.Format("An error ocurred on method {0}, SecurityProcessor.", "CheckUserPasswordHistory"), ex)
            Response.Results = Nothing
            Response.Parameters.Clear()
            Response.MethodProcessed = Request.Method
            Response.Message = "An error ocurred on method {CheckUserPasswordHistory}, SecurityProcessor. " + ex.Message
            Response.ResultError = -1
        End Try

        Return Response

    End Function

#End Region

#Region "Public Session Methods"


    ''' <summary>
    ''' Removes the stored session key for a user by calling SessionKeysDAL.DeleteSessionKey with
    ''' the UserID string and 0 as the second argument. Only a missing or Nothing UserID is
    ''' rejected; an empty string passes the Is Nothing check and goes to the DAL.
    ''' </summary>
    Private Function DeleteSessionKey(ByVal Request As ZenlaFen.CVPS_Objects.CVPSRequest) As ZenlaFen.CVPS_Objects.CVPSResponse
        Dim MyDAL As New CVPS_DAL.SessionHandler.SessionKeysDAL
        Dim Response As New ZenlaFen.CVPS_Objects.CVPSResponse
        ' UserID is kept as a String here, unlike the Integer IDs in the security and system
        ' methods, so no numeric conversion can fail while it is read.
        Dim UserID As String = Nothing

        Try

            If Request.Parameters.ContainsKey("UserID") Then
                UserID = CStr(Request.Parameters("UserID"))
            End If

            'Validate that a userID has been supplied. 
            If UserID Is Nothing Then
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "No userid supplied."
                Response.ResultError = -2
                Return Response
            End If

            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                ' The DAL call sits inside each branch, so exactly one delete runs per request
                ' whichever channel is configured.
                Response.Results = SerializationHelpers.Serialize(MyDAL.DeleteSessionKey(UserID, 0))
            Else
                Response.ResultsObject = MyDAL.DeleteSessionKey(UserID, 0)
            End If
            Response.MethodProcessed = Request.Method
            Response.Message = ""
            Response.ResultError = 0
        Catch ex As Exception
            ' Unlike CheckUserPasswordHistory, the reply message omits ex.Message and
            ' Response.Parameters is left as it is; the exception detail appears only in the log.
            _log.Error(String.Format("An error ocurred on method {0}, SessionProcessor.", "DeleteSessionKey"), ex)
            Response.Results = Nothing
            Response.MethodProcessed = Request.Method
            Response.Message = "An error ocurred on method {DeleteSessionKey}, SessionProcessor."
            Response.ResultError = -1
        End Try

        Return Response

    End Function

    ''' <summary>
    ''' Stores a session key for a user through SessionKeysDAL.InsertSessionKey, passing "" and 0 as
    ''' its third and fourth arguments. UserID and SessionKey must both be present and not Nothing,
    ''' but empty strings are accepted.
    ''' </summary>
    Private Function SaveSessionKey(ByVal Request As ZenlaFen.CVPS_Objects.CVPSRequest) As ZenlaFen.CVPS_Objects.CVPSResponse
        Dim MyDAL As New CVPS_DAL.SessionHandler.SessionKeysDAL
        Dim Response As New ZenlaFen.CVPS_Objects.CVPSResponse
        Dim UserID As String = Nothing
        Dim SessionKey As String = Nothing

        Try

            If Request.Parameters.ContainsKey("UserID") Then
                UserID = CStr(Request.Parameters("UserID"))
            End If

            If Request.Parameters.ContainsKey("SessionKey") Then
                SessionKey = CStr(Request.Parameters("SessionKey"))
            End If

            'Validate that a userID has been supplied. 
            If UserID Is Nothing Then
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "No userid supplied."
                Response.ResultError = -2
                Return Response
            End If

            ' Checked after UserID, so a request missing both reports only the user ID message.
            If SessionKey Is Nothing Then
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "No session key supplied."
                Response.ResultError = -2
                Return Response
            End If

            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                Response.Results = SerializationHelpers.Serialize(MyDAL.InsertSessionKey(UserID, SessionKey, "", 0))
            Else
                Response.ResultsObject = MyDAL.InsertSessionKey(UserID, SessionKey, "", 0)
            End If
            Response.MethodProcessed = Request.Method
            Response.Message = ""
            Response.ResultError = 0
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, SessionProcessor.", "SaveSessionKey"), ex)
            Response.Results = Nothing
            Response.MethodProcessed = Request.Method
            Response.Message = "An error ocurred on method {SaveSessionKey}, SessionProcessor."
            Response.ResultError = -1
        End Try

        Return Response

    End Function

    ''' <summary>
    ''' Returns whatever SessionKeysDAL.RetrieveSessionKey yields for the UserID, with 0 as the
    ''' second argument. There is no validation: a missing UserID key leaves the empty string as the
    ''' lookup value.
    ''' </summary>
    Private Function RetrieveSessionKey(ByVal Request As ZenlaFen.CVPS_Objects.CVPSRequest) As ZenlaFen.CVPS_Objects.CVPSResponse
        Dim Response As New ZenlaFen.CVPS_Objects.CVPSResponse
        Dim MyDAL As New CVPS_DAL.SessionHandler.SessionKeysDAL
        Dim UserID As String = ""

        ' This read happens before the Try, so a value CStr cannot convert raises an exception to
        ' the caller instead of producing a -1 response.
        If Request.Parameters.ContainsKey("UserID") Then
            UserID = CStr(Request.Parameters("UserID"))
        End If

        Try
            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                Response.Results = SerializationHelpers.Serialize(MyDAL.RetrieveSessionKey(UserID, 0))
            Else
                Response.ResultsObject = MyDAL.RetrieveSessionKey(UserID, 0)
            End If
            Response.MethodProcessed = Request.Method
            Response.Message = ""
            Response.ResultError = 0
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, SessionProcessor.", "RetrieveSessionKey"), ex)
            Response.Results = Nothing
            Response.MethodProcessed = Request.Method
            Response.Message = "An error ocurred on method {RetrieveSessionKey}, SessionProcessor."
            Response.ResultError = -1
        End Try

        Return Response

    End Function

#End Region

#Region "Public System Methods"

    ''' <summary>
    ''' Passes ApplicationID straight to ApplicationsDAL.RetrieveApplications without validation.
    ''' When the key is absent the DAL receives -1, and how it treats that value is decided there.
    ''' </summary>
    Private Function RetrieveApplications(ByVal Request As ZenlaFen.CVPS_Objects.CVPSRequest) As ZenlaFen.CVPS_Objects.CVPSResponse
        Dim Response As New ZenlaFen.CVPS_Objects.CVPSResponse
        Dim ApplicationID As Integer = -1
        Dim MyDAL As New CVPS_DAL.SystemHandler.ApplicationsDAL

        Try
            If Request.Parameters.ContainsKey("ApplicationID") Then
                ApplicationID = CInt(Request.Parameters("ApplicationID"))
            End If

            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                Response.Results = SerializationHelpers.Serialize(MyDAL.RetrieveApplications(ApplicationID))
            Else
                Response.ResultsObject = MyDAL.RetrieveApplications(ApplicationID)
            End If
            Response.MethodProcessed = Request.Method
            Response.Message = ""
            Response.ResultError = 0
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, SystemProcessor.", "RetrieveApplications"), ex)
            Response.Results = Nothing
            Response.Parameters.Clear()
            Response.MethodProcessed = Request.Method
            Response.Message = "An error ocurred on method {RetrieveApplications}, SystemProcessor. " + ex.Message
            Response.ResultError = -1
        End Try

        Return Response

    End Function

    ''' <summary>
    ''' Each of the three filters defaults independently to -1 when its key is absent, so any
    ''' combination can be supplied, including none. All three always go to
    ''' PermissionsDAL.RetrievePermissions together.
    ''' </summary>
    Private Function RetrievePermissions(ByVal Request As ZenlaFen.CVPS_Objects.CVPSRequest) As ZenlaFen.CVPS_Objects.CVPSResponse

        Dim Response As New ZenlaFen.CVPS_Objects.CVPSResponse
        Dim intPermissionID As Integer = -1
        Dim intApplicationID As Integer = -1
        Dim intPermissionParentID As Integer = -1
        Dim MyDAL As New CVPS_DAL.SystemHandler.PermissionsDAL

        Try

            If Request.Parameters.ContainsKey("PermissionID") Then
                intPermissionID = CInt(Request.Parameters("PermissionID"))
            End If

            If Request.Parameters.ContainsKey("ApplicationID") Then
                intApplicationID = CInt(Request.Parameters("ApplicationID"))
            End If

            If Request.Parameters.ContainsKey("PermissionParentID") Then
                intPermissionParentID = CInt(Request.Parameters("PermissionParentID"))
            End If

            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                Response.Results = SerializationHelpers.Serialize(MyDAL.RetrievePermissions(intPermissionID, intApplicationID, intPermissionParentID))
            Else
                Response.ResultsObject = MyDAL.RetrievePermissions(intPermissionID, intApplicationID, intPermissionParentID)
            End If
            Response.MethodProcessed = Request.Method
            Response.Message = ""
            Response.ResultError = 0
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, SystemProcessor.", "RetrievePermissions"), ex)
            Response.Results = Nothing
            Response.Parameters.Clear()
            Response.MethodProcessed = Request.Method
            Response.Message = "An error ocurred on method {RetrievePermissions}, SystemProcessor. " + ex.Message
            Response.ResultError = -1
        End Try

        Return Response

    End Function

    ''' <summary>
    ''' Requires a UserProfileID and returns the result of
    ''' PermissionsDAL.RetrievePermissionByUserProfile for it. The DAL object is built before
    ''' validation, even for requests that are then refused.
    ''' </summary>
    Private Function RetrievePermissionByUserProfile(ByVal Request As ZenlaFen.CVPS_Objects.CVPSRequest) As ZenlaFen.CVPS_Objects.CVPSResponse

        Dim Response As New ZenlaFen.CVPS_Objects.CVPSResponse
        Dim intUserProfileID As Integer = -1
        Dim MyDAL As New CVPS_DAL.SystemHandler.PermissionsDAL

        Try

            If Request.Parameters.ContainsKey("UserProfileID") Then
                intUserProfileID = CInt(Request.Parameters("UserProfileID"))
            End If


            ' Only the -1 marker is rejected, so an explicit -1 counts as missing while 0 or any
            ' other negative value passes through to the DAL.
            If intUserProfileID = -1 Then
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "No UserProfile ID supplied."
                Response.ResultError = -2
                Return Response
            End If


            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                Response.Results = SerializationHelpers.Serialize(MyDAL.RetrievePermissionByUserProfile(intUserProfileID))
            Else
                Response.ResultsObject = MyDAL.RetrievePermissionByUserProfile(intUserProfileID)
            End If
            Response.MethodProcessed = Request.Method
            Response.Message = ""
            Response.ResultError = 0
        Catch ex As Exception
            ' The log text and the reply use the name RetrievePermissionsByUserProfile, so search
            ' the logs under that spelling rather than the method's own name.
            _log.Error(String.Format("An error ocurred on method {0}, SystemProcessor.", "RetrievePermissionsByUserProfile"), ex)
            Response.Results = Nothing
            Response.Parameters.Clear()
            Response.MethodProcessed = Request.Method
            Response.Message = "An error ocurred on method {RetrievePermissionsByUserProfile}, SystemProcessor. " + ex.Message
            Response.ResultError = -1
        End Try

        Return Response

    End Function

    ''' <summary>
    ''' Requires a UserID and returns the result of
    ''' PermissionsDAL.RetrieveAdditionalPermissionByUserID for it, with the same -1 marker rule as
    ''' the profile lookup above.
    ''' </summary>
    Private Function RetrieveAdditionalPermissionByUserID(ByVal Request As ZenlaFen.CVPS_Objects.CVPSRequest) As ZenlaFen.CVPS_Objects.CVPSResponse
        Dim Response As New ZenlaFen.CVPS_Objects.CVPSResponse
        Dim intUserID As Integer = -1
        Dim MyDAL As New CVPS_DAL.SystemHandler.PermissionsDAL

        Try
            If Request.Parameters.ContainsKey("UserID") Then
                intUserID = CInt(Request.Parameters("UserID"))
            End If


            If intUserID = -1 Then
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "No User ID supplied."
                Response.ResultError = -2
                Return Response
            End If


            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                Response.Results = SerializationHelpers.Serialize(MyDAL.RetrieveAdditionalPermissionByUserID(intUserID))
            Else
                Response.ResultsObject = MyDAL.RetrieveAdditionalPermissionByUserID(intUserID)
            End If
            Response.MethodProcessed = Request.Method
            Response.Message = ""
            Response.ResultError = 0
        Catch ex As Exception
            ' Logged and reported as RetrievePermissionsByUserID, which is the string to look for
            ' in the logs.
            _log.Error(String.Format("An error ocurred on method {0}, SystemProcessor.", "RetrievePermissionsByUserID"), ex)
            Response.Results = Nothing
            Response.Parameters.Clear()
            Response.MethodProcessed = Request.Method
            Response.Message = "An error ocurred on method {RetrievePermissionsByUserID}, SystemProcessor. " + ex.Message
            Response.ResultError = -1
        End Try

        Return Response
    End Function

    ''' <summary>
    ''' Forwards one permission change to PermissionsDAL.AddUpdateOrDeletePermission with the Action
    ''' code, the Permission and the acting User. Nothing is validated: an absent Action sends 0,
    ''' and absent Permission or User keys send the empty objects created below.
    ''' </summary>
    Private Function AddUpdateOrDeletePermissions(ByVal Request As ZenlaFen.CVPS_Objects.CVPSRequest) As ZenlaFen.CVPS_Objects.CVPSResponse

        Dim Response As New ZenlaFen.CVPS_Objects.CVPSResponse
        Dim MyDAL As New CVPS_DAL.SystemHandler.PermissionsDAL
        Dim iAction As Integer
        Dim myPermission As New CVPS_Objects.Permission
        Dim myObjUser As New CVPS_Objects.User

        Try

            If Request.Parameters.ContainsKey("Action") Then
                iAction = CInt(Request.Parameters("Action"))
            End If

            If Request.Parameters.ContainsKey("Permission") Then
                ' The value is cast to Object and then assigned to a Permission variable, so the
                ' real type check happens at run time. A parameter of another type throws
                ' InvalidCastException and yields -1, and a Nothing value replaces the default
                ' object with Nothing.
                myPermission = CType(Request.Parameters("Permission"), Object)
            End If

            If Request.Parameters.ContainsKey("User") Then
                myObjUser = CType(Request.Parameters("User"), Object)
            End If

            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                Response.Results = SerializationHelpers.Serialize(MyDAL.AddUpdateOrDeletePermission(myPermission, myObjUser, iAction))
            Else
                Response.ResultsObject = MyDAL.AddUpdateOrDeletePermission(myPermission, myObjUser, iAction)
            End If
            Response.MethodProcessed = Request.Method
            Response.Message = ""
            Response.ResultError = 0
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, SystemProcessor.", "AddUpdateOrDeletePermission"), ex)
            Response.Results = Nothing
            Response.Parameters.Clear()
            Response.MethodProcessed = Request.Method
            ' The reply carries only the method name, not ex.Message.
            Response.Message = String.Format("An error ocurred on method {0}, SystemProcessor.", "AddUpdateOrDeletePermission")
            Response.ResultError = -1
        End Try

        Return Response

    End Function

    ''' <summary>
    ''' Applies additional per-user permissions from a dictionary that maps permission ID to
    ''' AccessLevel. For any Action other than 3 it calls the DAL once per entry. For Action 3 it
    ''' makes a single call with permission -1 and level 0 and ignores the dictionary contents.
    ''' </summary>
    Private Function AddUpdateOrDeleteUserAdditionalPermissions(ByVal Request As ZenlaFen.CVPS_Objects.CVPSRequest) As ZenlaFen.CVPS_Objects.CVPSResponse

        Dim Response As New ZenlaFen.CVPS_Objects.CVPSResponse
        Dim MyDAL As New CVPS_DAL.SystemHandler.PermissionsDAL
        Dim iAction As Integer
        Dim intUserID As Integer = -1
        ' Because this starts as an empty dictionary, the Nothing check below fires only when the
        ' NewAdditionalPermissions key is present with a Nothing value. An absent key instead
        ' reaches the empty-dictionary case.
        Dim dctNewPermissions As New Dictionary(Of Integer, CommonUtilities.Enums.AccessLevel)
        Dim myObjUser As New CVPS_Objects.User

        Try

            If Request.Parameters.ContainsKey("Action") Then
                iAction = CInt(Request.Parameters("Action"))
            End If
            If Request.Parameters.ContainsKey("UserID") Then
                intUserID = CInt(Request.Parameters("UserID"))
            End If
            If Request.Parameters.ContainsKey("NewAdditionalPermissions") Then
                dctNewPermissions = CType(Request.Parameters("NewAdditionalPermissions"), Object)
            End If

            If Request.Parameters.ContainsKey("User") Then
                myObjUser = CType(Request.Parameters("User"), Object)
            End If

            ' Validation runs in this order: user ID, then dictionary, then user object. Like the
            ' dictionary, myObjUser is Nothing only when the User key carries Nothing.
            If intUserID = -1 Then
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "No User ID supplied."
                Response.ResultError = -2
                Return Response
            End If

            If dctNewPermissions Is Nothing Then
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "No Permissions for Profiles supplied."
                Response.ResultError = -2
                Return Response
            End If

            If myObjUser Is Nothing Then
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "No User supplied."
                Response.ResultError = -2
                Return Response
            End If


            ' Example: Action 1 with entries {5: a, 7: b} makes two DAL calls. Each pass
            ' overwrites Results or ResultsObject, so only the result for the key enumerated last
            ' stays in the response. If a call throws mid-loop, the earlier calls have already run
            ' and the reply is -1.
            If iAction <> 3 And dctNewPermissions.Count > 0 Then

                For Each key As Integer In dctNewPermissions.Keys
                    If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                        Response.Results = SerializationHelpers.Serialize(MyDAL.AddUpdateOrDeleteUserAdditionalPermissions(intUserID, key, dctNewPermissions(key), myObjUser, iAction))
                    Else
                        Response.ResultsObject = MyDAL.AddUpdateOrDeleteUserAdditionalPermissions(intUserID, key, dctNewPermissions(key), myObjUser, iAction)
                    End If
                Next

            Else

                ' This branch is reached either with Action 3 or with an empty dictionary. Only
                ' Action 3 goes on to the DAL, so an empty dictionary with any other action is
                ' refused with -2.
                If iAction = 3 Then
                    If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                        Response.Results = SerializationHelpers.Serialize(MyDAL.AddUpdateOrDeleteUserAdditionalPermissions(intUserID, -1, 0, myObjUser, iAction))
                    Else
                        Response.ResultsObject = MyDAL.AddUpdateOrDeleteUserAdditionalPermissions(intUserID, -1, 0, myObjUser, iAction)
                    End If
                Else
                    Response.Results = Nothing
                    Response.MethodProcessed = Request.Method
                    Response.Message = "No Permissions to be updated."
                    Response.ResultError = -2
                    Return Response
                End If

            End If

            Response.MethodProcessed = Request.Method
            Response.Message = ""
            Response.ResultError = 0
        Catch ex As Exception
            ' Both the log and the reply name AddUpdateOrDeleteProfilePermission here.
            _log.Error(String.Format("An error ocurred on method {0}, SystemProcessor.", "AddUpdateOrDeleteProfilePermission"), ex)
            Response.Results = Nothing
            Response.Parameters.Clear()
            Response.MethodProcessed = Request.Method
            Response.Message = String.Format("An error ocurred on method {0}, SystemProcessor.", "AddUpdateOrDeleteProfilePermission")
            Response.ResultError = -1
        End Try

        Return Response

    End Function

    ''' <summary>
    ''' Returns the result of ApplicationsDAL.GetUserApplicationList for a positive UserID. Zero and
    ''' every negative value are rejected, a stricter rule than the -1 marker used by the permission
    ''' lookups.
    ''' </summary>
    Private Function GetUserApplicationList(ByVal Request As ZenlaFen.CVPS_Objects.CVPSRequest) As ZenlaFen.CVPS_Objects.CVPSResponse
        Dim Response As New ZenlaFen.CVPS_Objects.CVPSResponse

        Dim iUserID As Integer = 0
        Try
            If Request.Parameters.ContainsKey("UserID") Then
                iUserID = CInt(Request.Parameters("UserID"))
            End If

            If iUserID <= 0 Then
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "No user ID supplied."
                Response.ResultError = -2
                Return Response
            End If

            ' The DAL is created only after validation passes, so rejected requests never
            ' construct it.
            Dim myDAL As New CVPS_DAL.SystemHandler.ApplicationsDAL
            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                Response.Results = SerializationHelpers.Serialize(myDAL.GetUserApplicationList(iUserID))
            Else
                Response.ResultsObject = myDAL.GetUserApplicationList(iUserID)
            End If
            Response.MethodProcessed = Request.Method
            Response.Message = ""
            Response.ResultError = 0
        Catch ex As Exception
            ' The log entry is built through reflection from the declaring type's full name and
            ' this method's name, not from a fixed string.
            _log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
            Response.Results = Nothing
            Response.Parameters.Clear()
            Response.MethodProcessed = Request.Method
            Response.Message = "An error ocurred on method {GetUserApplicationList}, SystemProcessor. " + ex.Message
            Response.ResultError = -1
        End Try

        Return Response
    End Function

    ''' <summary>
    ''' Same shape as GetUserApplicationList, but it queries PermissionsDAL.GetUserPermissionsList.
    ''' A UserID of 0 or below is refused with -2, and the DAL is created only after that check.
    ''' </summary>
    Private Function GetUserPermissionsList(ByVal Request As ZenlaFen.CVPS_Objects.CVPSRequest) As ZenlaFen.CVPS_Objects.CVPSResponse
        Dim Response As New ZenlaFen.CVPS_Objects.CVPSResponse

        Dim iUserID As Integer = 0
        Try
            If Request.Parameters.ContainsKey("UserID") Then
                iUserID = CInt(Request.Parameters("UserID"))
            End If

            If iUserID <= 0 Then
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "No user ID supplied."
                Response.ResultError = -2
                Return Response
            End If

            Dim myDAL As New CVPS_DAL.SystemHandler.PermissionsDAL
            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                Response.Results = SerializationHelpers.Serialize(myDAL.GetUserPermissionsList(iUserID))
            Else
                Response.ResultsObject = myDAL.GetUserPermissionsList(iUserID)
            End If
            Response.MethodProcessed = Request.Method
            Response.Message = ""
            Response.ResultError = 0
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, SystemProcessor.", "GetUserPermissionsList"), ex)
            Response.Results = Nothing
            Response.Parameters.Clear()
            Response.MethodProcessed = Request.Method
            Response.Message = "An error ocurred on method {GetUserPermissionsList}, SystemProcessor. " + ex.Message
            Response.ResultError = -1
        End Try

        Return Response
    End Function

#End Region

End Class

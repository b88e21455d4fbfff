' Request handlers for configuration items, alert recipients, alerts, user profiles and users.
' Each handler reads optional named entries from the request's Parameters dictionary, keeps a
' default when an entry is absent, makes one call to a data-access object, and returns a
' CVPSResponse. The seven retrieval handlers read the "UseWCFCommunication" setting on every call:
' when it is true they put the serialized DAL result in Results, otherwise they put the object
' itself in ResultsObject. Success sets ResultError to 0 with an empty Message. Failures are
' logged and reported through ResultError -1, except in the recipient write, which rethrows.
Imports ZenlaFen.CVPS_DAL

Partial Public Class RequestProcessor

    ''' <summary>
    ''' Returns the configuration items whose keys start with the "ConfigKeyPrefix" parameter. When
    ''' that parameter is absent, the prefix stays as the empty string and is passed to the DAL as
    ''' is. The literal arguments after the prefix are fixed here, so callers cannot change them
    ''' through the request.
    ''' </summary>
    Private Function GetConfigSystemByPrefix(ByVal Request As CVPS_Objects.CVPSRequest) As CVPS_Objects.CVPSResponse
        Dim oResponse As New CVPS_Objects.CVPSResponse()
        Dim sPrefix As String = String.Empty


        Try
            ' CStr on a value that cannot become a string throws; the Catch below turns that into
            ' ResultError -1.
            If Request.Parameters.ContainsKey("ConfigKeyPrefix") Then
                sPrefix = CStr(Request.Parameters("ConfigKeyPrefix"))
            End If

            Dim oDAL As New SystemHandler.ConfigSystemItemsDAL

            ' The setting is read on each request, so changing it affects the next call without
            ' rebuilding the processor. Only one branch runs, so the DAL is queried once per
            ' request.
            If CommonUtilities.ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                oResponse.Results = CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(oDAL.GetConfigByKeyPrefix(sPrefix, -1, False, Nothing, ""))
            Else
                oResponse.ResultsObject = oDAL.GetConfigByKeyPrefix(sPrefix, -1, False, Nothing, "")
            End If
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = ""
            oResponse.ResultError = 0

        Catch ex As Exception
            _log.Error($"An error ocurred on method {NameOf(GetConfigSystemByPrefix)}, SystemProcessor.", ex)

            ' On failure Results is set to Nothing and Parameters is cleared, so a caller that
            ' checks only ResultError sees no partial data in those members. ResultsObject is not
            ' reset here.
            oResponse.Results = Nothing
            oResponse.Parameters.Clear()
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = $"An error ocurred on method {NameOf(GetConfigSystemByPrefix)}, SystemProcessor. " & ex.Message
            oResponse.ResultError = -1
        End Try

        Return oResponse
    End Function


    ''' <summary>
    ''' Looks up a single configuration item by exact key. Unlike the prefix lookup, a missing or
    ''' empty key is rejected before any DAL object is created.
    ''' </summary>
    Private Function GetConfigSystemByKey(ByVal Request As CVPS_Objects.CVPSRequest) As CVPS_Objects.CVPSResponse
        Dim oResponse As New CVPS_Objects.CVPSResponse()
        Dim sKey As String = String.Empty


        Try
            If Request.Parameters.ContainsKey("ConfigKey") Then
                sKey = CStr(Request.Parameters("ConfigKey"))
            End If

            ' Both an absent parameter and a supplied empty string end up here. ResultError -2
            ' lets callers tell "nothing to look up" apart from -1, which means an exception.
            If sKey = String.Empty Then
                oResponse.Results = Nothing
                oResponse.MethodProcessed = Request.Method
                oResponse.Message = "No ConfigKey supplied."
                oResponse.ResultError = -2

                Return oResponse
            End If

            Dim oDAL As New SystemHandler.ConfigSystemItemsDAL

            If CommonUtilities.ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                oResponse.Results = CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(oDAL.GetConfigByKey(sKey, "", -1, Nothing, ""))
            Else
                oResponse.ResultsObject = oDAL.GetConfigByKey(sKey, "", -1, Nothing, "")
            End If
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = ""
            oResponse.ResultError = 0

        Catch ex As Exception
            _log.Error($"An error ocurred on method {NameOf(GetConfigSystemByKey)}, SystemProcessor.", ex)

            oResponse.Results = Nothing
            oResponse.Parameters.Clear()
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = $"An error ocurred on method {NameOf(GetConfigSystemByKey)}, SystemProcessor. " & ex.Message
            oResponse.ResultError = -1
        End Try

        Return oResponse
    End Function

    ''' <summary>
    ''' Returns the recipient list for an alert and device. Each id defaults to -1 when its
    ''' parameter is absent, and the -1 is passed to the DAL unchanged.
    ''' </summary>
    Private Function RetrieveRecipientList(ByVal Request As CVPS_Objects.CVPSRequest) As CVPS_Objects.CVPSResponse
        Dim oResponse As New CVPS_Objects.CVPSResponse()
        Dim iAlertId As Integer = -1
        Dim iDeviceId As Integer = -1
        Dim iRecipientId As Integer = -1
        Dim bReturnAllAndShow As Boolean = False

        Try
            ' CInt throws on values that are not numeric or that fall outside the Integer range.
            ' For example, "abc" fails and is reported as ResultError -1, while "12" becomes 12.
            If Request.Parameters.ContainsKey("AlertId") Then
                iAlertId = CInt(Request.Parameters("AlertId"))
            End If

            If Request.Parameters.ContainsKey("DeviceId") Then
                iDeviceId = CInt(Request.Parameters("DeviceId"))
            End If

            If Request.Parameters.ContainsKey("RecipientId") Then
                iRecipientId = CInt(Request.Parameters("RecipientId"))
            End If

            ' Defaults to False when absent. CBool accepts Boolean values and strings such as
            ' "True"; any other text throws and ends in the Catch block.
            If Request.Parameters.ContainsKey("ReturnAllAndShowSelected") Then
                bReturnAllAndShow = CBool(Request.Parameters("ReturnAllAndShowSelected"))
            End If

            Dim oDAL As New SystemHandler.RecipientDAL

            ' The parameter order for the DAL call is alert, device, the show flag, then
            ' recipient. This differs from the order in which they are read above.
            If CommonUtilities.ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                oResponse.Results = CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(oDAL.RetrieveRecipientList(iAlertId, iDeviceId, bReturnAllAndShow, iRecipientId))
            Else
                oResponse.ResultsObject = oDAL.RetrieveRecipientList(iAlertId, iDeviceId, bReturnAllAndShow, iRecipientId)
            End If
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = ""
            oResponse.ResultError = 0

        Catch ex As Exception
            ' Both the log entry and the Message use the name GetRecipientList rather than this
            ' method's name, so search for that text when tracing this handler in logs.
            _log.Error("An error ocurred on method GetRecipientList, SystemProcessor.", ex)

            oResponse.Results = Nothing
            oResponse.Parameters.Clear()
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = "An error ocurred on method GetRecipientList, SystemProcessor. " & ex.Message
            oResponse.ResultError = -1
        End Try

        Return oResponse
    End Function

    ''' <summary>
    ''' Adds, updates or deletes one recipient, depending on the "Action" code passed through to the
    ''' DAL. It fills no result payload: success or failure is reported only through ResultError.
    ''' </summary>
    Private Function AddUpdateOrDeleteRecipient(ByVal Request As CVPS_Objects.CVPSRequest) As CVPS_Objects.CVPSResponse
        Dim oResponse As New CVPS_Objects.CVPSResponse
        Dim oDAL As New SystemHandler.RecipientDAL

        ' The id is declared Long but filled through CInt, so values beyond the Integer range
        ' throw OverflowException before any widening happens.
        Dim iRecipientID As Long
        Dim sFullName As String
        Dim sEmailAddress As String
        Dim sPhoneNumber As String
        Dim iDeviceID As Integer = -1
        Dim iAction As Integer

        Try
            If Request.Parameters.ContainsKey("RecipientId") Then
                iRecipientID = CInt(Request.Parameters("RecipientId"))
            Else
                iRecipientID = -1
            End If

            ' The key here is "DeviceID" with a capital D, while RetrieveRecipientList reads
            ' "DeviceId". Dictionary lookups may be case-sensitive, so callers should match this
            ' spelling.
            If Request.Parameters.ContainsKey("DeviceID") Then
                iDeviceID = CInt(Request.Parameters("DeviceID"))
            Else
                iDeviceID = -1
            End If

            ' FullName and Action are the only required parameters. A missing one raises an
            ' exception that reaches the Catch block below and is rethrown to the caller.
            If Request.Parameters.ContainsKey("FullName") Then
                sFullName = CStr(Request.Parameters("FullName"))
            Else
                Throw New Exception("Parameter FullName is not present.")
            End If

            ' Email and phone fall back to the empty string rather than Nothing, so the DAL always
            ' receives a non-null string for both.
            If Request.Parameters.ContainsKey("EmailAddress") Then
                sEmailAddress = CStr(Request.Parameters("EmailAddress"))
            Else
                sEmailAddress = String.Empty
            End If

            If Request.Parameters.ContainsKey("PhoneNumber") Then
                sPhoneNumber = CStr(Request.Parameters("PhoneNumber"))
            Else
                sPhoneNumber = String.Empty
            End If

            ' The value is turned into text first and then parsed. For example, "3" becomes 3, and
            ' "2.6" rounds to 3 because CInt rounds fractional values.
            If Request.Parameters.ContainsKey("Action") Then
                iAction = CInt(CStr(Request.Parameters("Action")))
            Else
                Throw New Exception("Parameter Action is not present.")
            End If

            ' The device id is sent to the DAL as text, so the -1 default arrives as "-1". A False
            ' result from the DAL is not an exception; it becomes ResultError 1000.
            If oDAL.AddUpdateOrDeleteRecipient(iRecipientID, sFullName, sEmailAddress, sPhoneNumber, CStr(iDeviceID), iAction) Then
                oResponse.ResultError = 0
            Else
                oResponse.ResultError = 1000
            End If

            oResponse.MethodProcessed = Request.Method
            oResponse.Message = ""
        Catch ex As Exception
            ' Unlike the other handlers, this one logs and then lets the exception propagate, so
            ' callers get no CVPSResponse on failure and must handle the exception themselves.
            _log.Error($"An error ocurred on method {NameOf(AddUpdateOrDeleteRecipient)}, SystemProcessor.", ex)
            Throw ex
        End Try
        Return oResponse
    End Function

    ''' <summary>
    ''' Returns alerts, optionally narrowed by module and alert id. The alert id defaults to 0 here,
    ''' not to the -1 used by the other handlers, and that 0 is passed to the DAL unchanged.
    ''' </summary>
    Private Function RetrieveAlerts(ByVal Request As CVPS_Objects.CVPSRequest) As CVPS_Objects.CVPSResponse
        Dim oResponse As New CVPS_Objects.CVPSResponse()
        Dim sModuleId As String = String.Empty
        Dim iAlertId As Integer = 0

        Try
            If Request.Parameters.ContainsKey("ModuleId") Then
                sModuleId = CStr(Request.Parameters("ModuleId"))
            End If

            If Request.Parameters.ContainsKey("AlertId") Then
                ' Same text-then-parse conversion as the Action code above. A non-numeric AlertId
                ' is reported as ResultError -1.
                iAlertId = CInt(CStr(Request.Parameters("AlertId")))
            End If

            ' This DAL comes from ValetHandler, while every other handler here uses SystemHandler
            ' types.
            Dim oDAL As New ValetHandler.AlertsDAL

            If CommonUtilities.ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                oResponse.Results = CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(oDAL.RetreiveAlerts(sModuleId, iAlertId))
            Else
                oResponse.ResultsObject = oDAL.RetreiveAlerts(sModuleId, iAlertId)
            End If
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = ""
            oResponse.ResultError = 0

        Catch ex As Exception
            ' This path logs and reports under the name GetRecipientList, the same text as
            ' RetrieveRecipientList, so the log alone does not tell the two handlers apart.
            _log.Error("An error ocurred on method GetRecipientList, SystemProcessor.", ex)

            oResponse.Results = Nothing
            oResponse.Parameters.Clear()
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = "An error ocurred on method GetRecipientList, SystemProcessor. " & ex.Message
            oResponse.ResultError = -1
        End Try

        Return oResponse
    End Function

    ''' <summary>
    ''' Returns user profiles. UserProfileID defaults to -1 when absent and is passed to the DAL as
    ''' is.
    ''' </summary>
    Private Function RetrieveUserProfiles(ByVal Request As CVPS_Objects.CVPSRequest) As CVPS_Objects.CVPSResponse
        Dim oResponse As New CVPS_Objects.CVPSResponse
        Dim oDAL As New SystemHandler.UserProfileDAL
        Dim iUserProfileID As Integer = -1

        Try
            If Request.Parameters.ContainsKey("UserProfileID") Then
                iUserProfileID = CInt(Request.Parameters("UserProfileID"))
            End If

            If CommonUtilities.ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                oResponse.Results = CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(oDAL.RetrieveUserProfiles(iUserProfileID))
            Else
                oResponse.ResultsObject = oDAL.RetrieveUserProfiles(iUserProfileID)
            End If

            oResponse.MethodProcessed = Request.Method
            oResponse.Message = ""
            oResponse.ResultError = 0

        Catch ex As Exception
            _log.Error($"An error ocurred on method {NameOf(RetrieveUserProfiles)}, SystemProcessor.", ex)

            ' This failure Message carries no exception text. The details appear only in the log
            ' entry written just above.
            oResponse.Results = Nothing
            oResponse.Parameters.Clear()
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = $"An error ocurred on method {NameOf(RetrieveUserProfiles)}, SystemProcessor."
            oResponse.ResultError = -1
        End Try

        Return oResponse
    End Function

    ''' <summary>
    ''' Saves a user profile together with five permission maps, each keyed by an integer id with an
    ''' AccessLevel value. Every map defaults to a new empty dictionary, so the DAL never receives
    ''' Nothing for them even when the request omits them.
    ''' </summary>
    Private Function AddUpdateOrDeleteUserProfile(ByVal Request As CVPS_Objects.CVPSRequest) As CVPS_Objects.CVPSResponse
        Dim oResponse As New CVPS_Objects.CVPSResponse
        Dim oDAL As New SystemHandler.UserProfileDAL
        Dim iAction As Integer
        Dim sUsername As String = String.Empty
        Dim oUserProfile As New CVPS_Objects.UserProfile
        Dim oProfilePermissions As New Dictionary(Of Integer, CommonUtilities.Enums.AccessLevel)
        Dim oReportPermissions As New Dictionary(Of Integer, CommonUtilities.Enums.AccessLevel)
        Dim oDiscountPermissions As New Dictionary(Of Integer, CommonUtilities.Enums.AccessLevel)
        Dim oRatePermissions As New Dictionary(Of Integer, CommonUtilities.Enums.AccessLevel)
        Dim oDiscountReasonPermissions As New Dictionary(Of Integer, CommonUtilities.Enums.AccessLevel)

        Try
            ' When "Action" is absent, iAction keeps the Integer default of 0, and that value
            ' still goes to the DAL.
            If Request.Parameters.ContainsKey("Action") Then
                iAction = CInt(Request.Parameters("Action"))
            End If

            If Request.Parameters.ContainsKey("UserProfile") Then
                ' CType requires the stored value to already be a UserProfile. Any other type
                ' throws InvalidCastException and is reported as ResultError -1. When the entry is
                ' absent, a new empty profile is sent instead.
                oUserProfile = CType(Request.Parameters("UserProfile"), CVPS_Objects.UserProfile)
            End If

            If Request.Parameters.ContainsKey("UserName") Then
                sUsername = CStr(Request.Parameters("UserName"))
            End If

            ' The parameter keys ("ProfilesPermissions", "ProfilesReports", "ProfilesDiscounts",
            ' "ProfilesRates", "ProfilesDiscountReasons") differ from the local variable names, so
            ' callers must use these exact keys.
            If Request.Parameters.ContainsKey("ProfilesPermissions") Then
                oProfilePermissions = CType(Request.Parameters("ProfilesPermissions"), Dictionary(Of Integer, CommonUtilities.Enums.AccessLevel))
            End If

            If Request.Parameters.ContainsKey("ProfilesReports") Then
                oReportPermissions = CType(Request.Parameters("ProfilesReports"), Dictionary(Of Integer, CommonUtilities.Enums.AccessLevel))
            End If

            If Request.Parameters.ContainsKey("ProfilesDiscounts") Then
                oDiscountPermissions = CType(Request.Parameters("ProfilesDiscounts"), Dictionary(Of Integer, CommonUtilities.Enums.AccessLevel))
            End If

            If Request.Parameters.ContainsKey("ProfilesRates") Then
                oRatePermissions = CType(Request.Parameters("ProfilesRates"), Dictionary(Of Integer, CommonUtilities.Enums.AccessLevel))
            End If

            If Request.Parameters.ContainsKey("ProfilesDiscountReasons") Then
                oDiscountReasonPermissions = CType(Request.Parameters("ProfilesDiscountReasons"), Dictionary(Of Integer, CommonUtilities.Enums.AccessLevel))
            End If

            ' The result is always stored as an object, with no serialization branch, whatever the
            ' UseWCFCommunication setting. The DAL takes the action code and username after the
            ' rate map, and the discount-reason map goes last.
            oResponse.ResultsObject = oDAL.AddUpdateOrDeleteUserProfile(oUserProfile, oProfilePermissions, oReportPermissions, oDiscountPermissions, oRatePermissions, iAction, sUsername, oDiscountReasonPermissions)
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = ""
            oResponse.ResultError = 0
            ' The id is read from the same object that was passed to the DAL, after the call
            ' returns, so it is whatever value that object holds at that moment.
            oResponse.Parameters.Add("UserProfileID", oUserProfile.UserProfileID)

        Catch ex As Exception
            _log.Error($"An error ocurred on method {NameOf(AddUpdateOrDeleteUserProfile)}, SystemProcessor.", ex)

            oResponse.Results = Nothing
            oResponse.Parameters.Clear()
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = $"An error ocurred on method {NameOf(AddUpdateOrDeleteUserProfile)}, SystemProcessor."
            oResponse.ResultError = -1
        End Try

        Return oResponse
    End Function

    ''' <summary>
    ''' Returns users filtered by id, name parts and status. By default active users are included
    ''' and disabled users are excluded. The literal trailing arguments are fixed and cannot be set
    ''' by callers.
    ''' </summary>
    Private Function RetrieveUsers(ByVal Request As CVPS_Objects.CVPSRequest) As CVPS_Objects.CVPSResponse
        Dim oResponse As New CVPS_Objects.CVPSResponse
        Dim oDAL As New SystemHandler.UserDAL
        Dim iUserID As Integer = -1
        Dim sFilterFirstName As String = ""
        Dim sFilterLastName As String = ""
        Dim sFilterUserName As String = ""
        ' The two flags are separate inputs to the DAL. A request can set both to True, or both to
        ' False, and each is passed through unchanged.
        Dim bActiveUsers As Boolean = True
        Dim bDisabledUsers As Boolean = False

        Try
            If Request.Parameters.ContainsKey("UserID") Then
                iUserID = CInt(Request.Parameters("UserID"))
            End If

            If Request.Parameters.ContainsKey("FilterFirstName") Then
                sFilterFirstName = CStr(Request.Parameters("FilterFirstName"))
            End If

            If Request.Parameters.ContainsKey("FilterLastName") Then
                sFilterLastName = CStr(Request.Parameters("FilterLastName"))
            End If

            If Request.Parameters.ContainsKey("FilterUserName") Then
                sFilterUserName = CStr(Request.Parameters("FilterUserName"))
            End If

            If Request.Parameters.ContainsKey("ActiveUsers") Then
                bActiveUsers = CBool(Request.Parameters("ActiveUsers"))
            End If

            ' The request key is "DisableUsers", without the "d". Callers sending "DisabledUsers"
            ' leave the default of False in place.
            If Request.Parameters.ContainsKey("DisableUsers") Then
                bDisabledUsers = CBool(Request.Parameters("DisableUsers"))
            End If

            If CommonUtilities.ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                oResponse.Results = CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(oDAL.RetrieveUsers(iUserID, sFilterFirstName, sFilterLastName, sFilterUserName, bActiveUsers, bDisabledUsers, "", Nothing, False))
            Else
                oResponse.ResultsObject = oDAL.RetrieveUsers(iUserID, sFilterFirstName, sFilterLastName, sFilterUserName, bActiveUsers, bDisabledUsers, "", Nothing, False)
            End If
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = ""
            oResponse.ResultError = 0

        Catch ex As Exception
            _log.Error($"An error ocurred on method {NameOf(RetrieveUsers)}, SystemProcessor.", ex)

            oResponse.Results = Nothing
            oResponse.Parameters.Clear()
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = $"An error ocurred on method {NameOf(RetrieveUsers)}, SystemProcessor."
            oResponse.ResultError = -1
        End Try

        Return oResponse
    End Function

    ''' <summary>
    ''' Looks up a user by the "Username" parameter. Note the lower-case n, which differs from the
    ''' "UserName" key read by AddUpdateOrDeleteUserProfile. When the parameter is absent, the empty
    ''' string is passed to the DAL.
    ''' </summary>
    Private Function RetrieveUserByUsername(ByVal Request As CVPS_Objects.CVPSRequest) As CVPS_Objects.CVPSResponse
        Dim oResponse As New CVPS_Objects.CVPSResponse
        Dim oDAL As New SystemHandler.UserDAL
        Dim sUsername As String = ""

        Try
            If Request.Parameters.ContainsKey("Username") Then
                sUsername = CStr(Request.Parameters("Username"))
            End If

            If CommonUtilities.ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                oResponse.Results = CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(oDAL.RetrieveUserByUsername(sUsername, "", Nothing))
            Else
                oResponse.ResultsObject = oDAL.RetrieveUserByUsername(sUsername, "", Nothing)
            End If
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = ""
            oResponse.ResultError = 0

        Catch ex As Exception
            _log.Error($"An error ocurred on method {NameOf(RetrieveUserByUsername)}, SystemProcessor.", ex)

            ' As in the other retrieval handlers, failure clears Results and Parameters and sets
            ' ResultError -1. This Message omits the exception text.
            oResponse.Results = Nothing
            oResponse.Parameters.Clear()
            oResponse.MethodProcessed = Request.Method
            oResponse.Message = $"An error ocurred on method {NameOf(RetrieveUserByUsername)}, SystemProcessor."
            oResponse.ResultError = -1
        End Try

        Return oResponse
    End Function

End Class

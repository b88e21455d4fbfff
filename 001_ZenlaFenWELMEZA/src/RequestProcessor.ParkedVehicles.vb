Imports ZenlaFen.EvvoTia
Imports ZenlaFen.CVPS_Objects

Partial Public Class RequestProcessor

#Region "Private Members"
#End Region

#Region "Valet Request Processing"
    ''' <summary>
    ''' Builds a parked-vehicle search from optional request parameters and hands every filter, page
    ''' and sort value to TicketsDAL in one call. Unlike the other methods here, it does not check
    ''' the UseWCFCommunication setting, so the result always goes into ResultsObject. On failure it
    ''' logs the error and rethrows, so the caller sees the exception rather than an error code.
    ''' </summary>
    Private Function RetrieveAllTimeOrCurrentlyParkedVehiclesVisualMode(ByVal Request As CVPSRequest) As CVPSResponse
        Dim Response As New CVPSResponse
        Dim dal As New CVPS_DAL.ValetHandler.TicketsDAL
        Dim TicketNumber, HotelRoomNumber, License, ModelDesc, MakeDesc, ColorDesc, FirstName, LastName, AllTimeOrCurrentlyOrHistory As String
        Dim ParkedAreaID, GuestTypeID As Integer
        Dim BeginDate, EndDate, SortFields, SortOrder, ImagePath As String
        ' RecordCount starts at zero. It is only copied into the response after the DAL call, so
        ' any count that call assigns through this argument is what the caller receives.
        Dim RecordCount As Integer

        ' Each filter falls back to an empty string when its key is absent. Empty is therefore the
        ' "no filter" value that the DAL receives for text fields.
        Try
            'Read fields from request
            ' - Ticket Information
            If Request.Parameters.ContainsKey("TicketNumber") Then TicketNumber = Request.Parameters("TicketNumber") Else TicketNumber = String.Empty
            If Request.Parameters.ContainsKey("HotelRoomNumber") Then HotelRoomNumber = Request.Parameters("HotelRoomNumber") Else HotelRoomNumber = String.Empty
            ' - Vehicle Information
            If Request.Parameters.ContainsKey("License") Then License = Request.Parameters("License") Else License = String.Empty
            If Request.Parameters.ContainsKey("ModelDesc") Then ModelDesc = Request.Parameters("ModelDesc") Else ModelDesc = String.Empty
            If Request.Parameters.ContainsKey("MakeDesc") Then MakeDesc = Request.Parameters("MakeDesc") Else MakeDesc = String.Empty
            If Request.Parameters.ContainsKey("ColorDesc") Then ColorDesc = Request.Parameters("ColorDesc") Else ColorDesc = String.Empty
            ' - Parking Information 
            If Request.Parameters.ContainsKey("ParkedAreaID") Then ParkedAreaID = Request.Parameters("ParkedAreaID") Else ParkedAreaID = -1
            If Request.Parameters.ContainsKey("GuestTypeID") Then GuestTypeID = Request.Parameters("GuestTypeID") Else GuestTypeID = -1
            ' - Guest Information
            If Request.Parameters.ContainsKey("LastName") Then LastName = Request.Parameters("LastName") Else LastName = String.Empty
            If Request.Parameters.ContainsKey("FirstName") Then FirstName = Request.Parameters("FirstName") Else FirstName = String.Empty
            ' The dates are cleared first so that every mode except HISTORY passes empty dates to
            ' the DAL.
            BeginDate = String.Empty
            EndDate = String.Empty
            If Request.Parameters.ContainsKey("AllTimeOrCurrentlyOrHistory") Then
                AllTimeOrCurrentlyOrHistory = Request.Parameters("AllTimeOrCurrentlyOrHistory")
                ' String.Equals is case-sensitive here, so only the exact text "HISTORY" causes
                ' BeginDate and EndDate to be read. Those two keys are read without the
                ' ContainsKey check used for the other fields.
                If AllTimeOrCurrentlyOrHistory.Equals("HISTORY") Then
                    BeginDate = Request.Parameters("BeginDate")
                    EndDate = Request.Parameters("EndDate")
                End If
            Else
                ' With no mode supplied, the search runs as "ALL".
                AllTimeOrCurrentlyOrHistory = "ALL"
            End If
            ' - Pagination Information
            Dim PageNumber As Integer
            Dim PageSize As Integer
            ' Defaults are page 1 and a PageSize of -1 when the caller sends neither value. For
            ' example, a request that only sets PageSize=20 asks for rows 1 to 20.
            If Request.Parameters.ContainsKey("PageNumber") Then PageNumber = Request.Parameters("PageNumber") Else PageNumber = 1
            If Request.Parameters.ContainsKey("PageSize") Then PageSize = Request.Parameters("PageSize") Else PageSize = -1
            ' - Sort Information
            If Request.Parameters.ContainsKey("SortFields") Then SortFields = Request.Parameters("SortFields") Else SortFields = String.Empty
            ' SortOrder defaults to "ASC" but SortFields defaults to empty, so a caller who sends
            ' only SortOrder gets that direction with no sort fields named.
            If Request.Parameters.ContainsKey("SortOrder") Then SortOrder = Request.Parameters("SortOrder") Else SortOrder = "ASC"
            If Request.Parameters.ContainsKey("ImagePath") Then ImagePath = Request.Parameters("ImagePath") Else ImagePath = String.Empty
            'Call the DAL class with the method enacted
            Response.ResultsObject = dal.RetrieveAllTimeOrCurrentlyParkedVehiclesVisualMode(TicketNumber, HotelRoomNumber, License, ModelDesc,
                                                                                            MakeDesc, ColorDesc, ParkedAreaID, GuestTypeID,
                                                                                            FirstName, LastName, AllTimeOrCurrentlyOrHistory,
                                                                                            BeginDate, EndDate,
                                                                                            PageNumber, PageSize,
                                                                                            SortFields, SortOrder, RecordCount, ImagePath)
            Response.MethodProcessed = Request.Method
            Response.Message = ""
            Response.ResultError = 0
            ' Callers read the total from the "RecordCount" parameter rather than from the results
            ' object, which can hold only one page.
            Response.Parameters.Add("RecordCount", RecordCount)
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", "RetrieveAllTimeOrCurrentlyParkedVehiclesVisualMode"), ex)
            Throw ex
        End Try

        Return Response

    End Function

    ''' <summary>
    ''' Returns the history of one ticket. TicketNumber is the only required parameter: when it is
    ''' missing, the thrown exception passes through the same Catch, is logged, and is rethrown to
    ''' the caller.
    ''' </summary>
    Private Function RetrieveTicketHistory(ByVal Request As CVPSRequest) As CVPSResponse
        Dim Response As New CVPSResponse
        Dim dal As New CVPS_DAL.ValetHandler.TicketsDAL
        Dim TicketNumber As String

        Try
            'Read fields from request
            If Request.Parameters.ContainsKey("TicketNumber") Then TicketNumber = Request.Parameters("TicketNumber") Else Throw New Exception("Ticket Number is requeried.")
            ' When UseWCFCommunication is true, the DAL result is serialized into Results.
            ' Otherwise the object itself goes into ResultsObject, so callers must read whichever
            ' property matches the configuration.
            If CommonUtilities.ConfigHandler.GetConfigValue("UseWCFCommunication", False) Then
                Response.Results = CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(dal.RetrieveTicketHistory(TicketNumber))
            Else
                Response.ResultsObject = dal.RetrieveTicketHistory(TicketNumber)
            End If
            Response.MethodProcessed = Request.Method
            Response.Message = ""
            Response.ResultError = 0
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", "RetrieveTicketHistory"), ex)
            Throw ex
        End Try

        Return Response

    End Function


    ''' <summary>
    ''' Takes no request parameters and returns the average time from RetrievalsDAL. Unlike the
    ''' search methods, it does not rethrow.
    ''' </summary>
    Private Function RetrieveAverageTime(ByVal Request As CVPSRequest) As CVPSResponse
        Dim Response As New CVPSResponse
        Dim dal As New CVPS_DAL.ValetHandler.RetrievalsDAL

        Try

            If CommonUtilities.ConfigHandler.GetConfigValue("UseWCFCommunication", False) Then
                Response.Results = CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(dal.RetrieveAverageTime)
            Else
                Response.ResultsObject = dal.RetrieveAverageTime
            End If
            Response.MethodProcessed = Request.Method
            Response.Message = ""
            Response.ResultError = 0
        Catch ex As Exception
            ' The error is logged and then reported in the response instead of thrown. Callers
            ' must check for ResultError = -1, and they receive a fixed message with Results set
            ' to Nothing.
            _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", "RetrieveAverageTime"), ex)
            Response.Results = Nothing
            Response.MethodProcessed = Request.Method
            Response.Message = "An error ocurred on method {RetrieveAverageTime}, ValetProcessor."
            Response.ResultError = -1
        End Try

        Return Response

    End Function


    ''' <summary>
    ''' Lists pending vehicle requests from VehicleRequestsDAL with no input parameters. It uses the
    ''' same serialize-or-object switch and the same non-throwing -1 error response as
    ''' RetrieveAverageTime.
    ''' </summary>
    Private Function PendingVehicleRequests(ByVal Request As CVPSRequest) As CVPSResponse
        Dim Response As New CVPSResponse
        Dim dal As New CVPS_DAL.ValetHandler.VehicleRequestsDAL

        Try

            If CommonUtilities.ConfigHandler.GetConfigValue("UseWCFCommunication", False) Then
                Response.Results = CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(dal.PendingVehicleRequests)
            Else
                Response.ResultsObject = dal.PendingVehicleRequests
            End If
            Response.MethodProcessed = Request.Method
            Response.Message = ""
            Response.ResultError = 0
        Catch ex As Exception
            ' Failures are converted into a -1 ResultError instead of being rethrown, so a caller
            ' that only catches exceptions will not notice them.
            _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", "PendingVehicleRequests"), ex)
            Response.Results = Nothing
            Response.MethodProcessed = Request.Method
            Response.Message = "An error ocurred on method {PendingVehicleRequests}, ValetProcessor."
            Response.ResultError = -1
        End Try

        Return Response

    End Function

    ''' <summary>
    ''' Vehicle-only search with the same license, model, make and color filters and the same paging
    ''' defaults as the visual-mode search. The last DAL argument is always an empty string here,
    ''' whereas the visual-mode search forwards the ImagePath it received.
    ''' </summary>
    Private Function RetrieveVehicles(ByVal Request As CVPSRequest) As CVPSResponse
        Dim Response As New CVPSResponse
        Dim dal As New CVPS_DAL.ValetHandler.VehicleRequestsDAL
        Dim License, ModelDesc, MakeDesc, ColorDesc As String
        Dim PageNumber, PageSize As Integer
        Dim SortFields, SortOrder As String
        Dim RecordCount As Integer

        Try
            'Read fields from request
            ' - Vehicle Filter Options
            If Request.Parameters.ContainsKey("License") Then License = Request.Parameters("License") Else License = String.Empty
            If Request.Parameters.ContainsKey("ModelDesc") Then ModelDesc = Request.Parameters("ModelDesc") Else ModelDesc = String.Empty
            If Request.Parameters.ContainsKey("MakeDesc") Then MakeDesc = Request.Parameters("MakeDesc") Else MakeDesc = String.Empty
            If Request.Parameters.ContainsKey("ColorDesc") Then ColorDesc = Request.Parameters("ColorDesc") Else ColorDesc = String.Empty
            ' - Pagination Information
            If Request.Parameters.ContainsKey("PageNumber") Then PageNumber = Request.Parameters("PageNumber") Else PageNumber = 1
            If Request.Parameters.ContainsKey("PageSize") Then PageSize = Request.Parameters("PageSize") Else PageSize = -1
            ' - Sort Information
            If Request.Parameters.ContainsKey("SortFields") Then SortFields = Request.Parameters("SortFields") Else SortFields = String.Empty
            If Request.Parameters.ContainsKey("SortOrder") Then SortOrder = Request.Parameters("SortOrder") Else SortOrder = "ASC"

            ' Both branches make the same DAL call. The only difference is whether the list is
            ' serialized into Results or placed directly in ResultsObject.
            If CommonUtilities.ConfigHandler.GetConfigValue("UseWCFCommunication", False) Then
                Response.Results = CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(dal.RetrieveVehicles(License, ModelDesc, MakeDesc, ColorDesc, PageNumber, PageSize,
                                                                                                      SortFields, SortOrder, RecordCount, ""))
            Else
                Response.ResultsObject = dal.RetrieveVehicles(License, ModelDesc, MakeDesc, ColorDesc, PageNumber, PageSize, SortFields, SortOrder, RecordCount, "")
            End If
            Response.MethodProcessed = Request.Method
            Response.Message = ""
            Response.ResultError = 0
            ' Added only after the DAL call returns, so RecordCount reflects whatever that call
            ' assigned. A thrown exception skips this line and leaves no response.
            Response.Parameters.Add("RecordCount", RecordCount)
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", "RetrieveVehicles"), ex)
            Throw ex
        End Try

        Return Response

    End Function

    ''' <summary>
    ''' Performs one add, update or delete on a vehicle, with the Action number choosing the
    ''' operation in the DAL. Business failures come back through ErrorCode and Message rather than
    ''' as exceptions.
    ''' </summary>
    Private Function AddUpdateOrDeleteVehicle(ByVal Request As CVPSRequest) As CVPSResponse
        Dim Response As New CVPSResponse
        Dim dal As New CVPS_DAL.ValetHandler.VehicleRequestsDAL
        Dim ActionID As Integer
        Dim Vehicle As New CVPS_Objects.Vehicle
        Dim AUI As New CVPS_Objects.AuthenticatedUserInformation
        Dim ErrorCode As Integer = 0
        Dim Message As String = String.Empty

        Try
            ' A missing Action key leaves ActionID at 0. This value is still passed to the DAL.
            If Request.Parameters.ContainsKey("Action") Then ActionID = Request.Parameters("Action")
            ' Missing Vehicle or AUI keys leave freshly constructed, empty objects in place. A
            ' value of another type makes CType throw, and the Catch logs and rethrows it.
            If Request.Parameters.ContainsKey("Vehicle") Then Vehicle = CType(Request.Parameters("Vehicle"), CVPS_Objects.Vehicle)
            If Request.Parameters.ContainsKey("AUI") Then AUI = CType(Request.Parameters("AUI"), CVPS_Objects.AuthenticatedUserInformation)
            If CommonUtilities.ConfigHandler.GetConfigValue("UseWCFCommunication", False) Then
                Response.Results = CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(dal.AddUpdateOrDeleteVehicle(Vehicle, ActionID, AUI, ErrorCode, Message, Nothing, Nothing))
            Else
                Response.ResultsObject = dal.AddUpdateOrDeleteVehicle(Vehicle, ActionID, AUI, ErrorCode, Message, Nothing, Nothing)
            End If
            Response.MethodProcessed = Request.Method
            ' The response is marked successful first. The check below then overrides it when the
            ' DAL reported a nonzero ErrorCode, so a returned result can still carry an error.
            Response.Message = String.Empty
            Response.ResultError = 0
            ' ErrorCode and Message are only read after the DAL call. A nonzero code assigned
            ' through those arguments replaces the empty message and zero result, so the caller
            ' sees the DAL's own code and text.
            If ErrorCode <> 0 Then
                Response.Message = Message
                Response.ResultError = ErrorCode
            End If
        Catch ex As Exception
            ' The log text names ParkingProcessor here, while the other methods in this class name
            ' ValetProcessor. Searches of the log should allow for both.
            _log.Error(String.Format("An error ocurred on method {0}, ParkingProcessor.", "AddUpdateOrDeleteVehicle"), ex)
            Throw ex
        End Try

        Return Response

    End Function

#End Region

End Class

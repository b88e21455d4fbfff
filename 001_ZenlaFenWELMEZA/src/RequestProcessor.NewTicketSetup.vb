' These RequestProcessor handlers each take a CVPSRequest, read named entries from its Parameters
' dictionary, validate them, call a vehicle or ticket data-access object and wrap the outcome in a
' CVPSResponse. They share one shape: missing or non-positive inputs return early with ResultError
' -2 and a message, success sets ErrorLevel.NoError with an empty message, and any exception is
' logged through the shared _log field and reported as ErrorLevel.SystemError. When the
' UseWCFCommunication setting is true, most handlers serialize the result into Results; otherwise
' the raw object goes into ResultsObject, so a caller must read the property that matches that
' setting.
Imports CommonUtilities
Imports ZenlaFen.CVPS_Objects
Imports ZenlaFen.CVPS_Objects.BRAMEVEX_Reprint_Objects
Imports ZenlaFen.CVPS_Objects.Payroll
Imports ZenlaFen.EvvoTia
Imports ZenlaFen.CVPS_DAL.ValetHandler
Imports ZenlaFen.ElriRiaCardProcessing
Imports ZenlaFen.CVPS_DAL.FinanceHandler
Imports ZenlaFen.CVPS_DAL.SystemAdminHandler

Partial Public Class RequestProcessor

#Region "Valet Requests"

#Region " 	Vehicles Methods"

    ''' <summary>
    ''' Both the plate and its state are required, and they are checked in that order, so a request
    ''' missing both reports only the plate error.
    ''' </summary>
    Private Function RetrieveVehicleByLicensePlate(ByVal Request As CVPSRequest) As CVPSResponse
        Dim licensePlate As String = String.Empty
        Dim licensePlateStateAbbrev As String = String.Empty
        Dim _rsp as New CVPSResponse
        Dim vhd As New VehicleRequestsDAL

        Try
            If Request.Parameters.ContainsKey("LicensePlate") = True Then licensePlate = CStr(Request.Parameters.Item("LicensePlate"))
            If Request.Parameters.ContainsKey("LicensePlateStateAbbrev") = True Then licensePlateStateAbbrev = CStr(Request.Parameters.Item("LicensePlateStateAbbrev"))

            ' VB string equality treats Nothing as equal to String.Empty, so an absent key, a
            ' Nothing value and "" all end up here, while a whitespace-only plate passes.
            If licensePlate = String.Empty Then
                _rsp.Results = Nothing
                _rsp.MethodProcessed = Request.Method
                _rsp.Message = "No license plate supplied."
                _rsp.ResultError = -2

                Return _rsp
            End If

            If licensePlateStateAbbrev = String.Empty Then
                _rsp.Results = Nothing
                _rsp.MethodProcessed = Request.Method
                _rsp.Message = "No license plate state supplied."
                _rsp.ResultError = -2

                Return _rsp
            End If

            ' The setting is read on every call and defaults to False, so without the entry the
            ' handler returns the unserialized list through ResultsObject.
            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) = True Then
                _rsp.Results = SerializationHelper.SerializationHelpers.Serialize(Of List(Of Vehicle))(vhd.RetrieveVehicleByLicensePlate(licensePlate, licensePlateStateAbbrev, ""))
            Else
                _rsp.ResultsObject = CType(vhd.RetrieveVehicleByLicensePlate(licensePlate, licensePlateStateAbbrev, ""), Object)
            End If

            _rsp.MethodProcessed = Request.Method
            _rsp.Message = ""
            _rsp.ResultError = ErrorLevel.NoError

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", NameOf(RetrieveVehicleByLicensePlate)), ex)

            _rsp.Results = Nothing
            _rsp.MethodProcessed = Request.Method
            ' This is a plain literal rather than an interpolated string, so the caller receives
            ' the braces and method name exactly as written.
            _rsp.Message = "An error ocurred on method {RetrieveVehicleByLicensePlate}, ValetProcessor."
            _rsp.ResultError = ErrorLevel.SystemError
        End Try

        Return _rsp
    End Function

    ''' <summary>
    ''' Saves a new record and retrieves its record id
    ''' </summary>
    Private Function AddVehicle(ByVal Request As CVPSRequest) As CVPSResponse
        ' The new record's id comes back under the VehicleID key rather than in Results or
        ' ResultsObject, whatever the UseWCFCommunication setting is.
        Dim _vehicleInformation As Vehicle = Nothing

        Dim _rsp As New CVPSResponse
        Dim vhd As New VehicleRequestsDAL

        Try
            ' 1. Retrieve Vehicle to be added
            If Request.Parameters.ContainsKey("Vehicle") = True Then _vehicleInformation = CType(Request.Parameters.Item("Vehicle"), Vehicle)

            If _vehicleInformation Is Nothing Then
                _rsp.Results = Nothing
                _rsp.MethodProcessed = Request.Method
                _rsp.Message = "No vehicle information supplied."
                _rsp.ResultError = -2

                Return _rsp
            End If

            ' 2. Commit new Vehicle
            _rsp.Results = Nothing
            _rsp.Parameters.Clear()
            ' The value returned by SaveNewVehicle is stored under VehicleID, after Parameters has
            ' been cleared.
            _rsp.Add("VehicleID", vhd.SaveNewVehicle(_vehicleInformation, ""))

            _rsp.MethodProcessed = Request.Method
            _rsp.Message = ""
            _rsp.ResultError = ErrorLevel.NoError

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", NameOf(AddVehicle)), ex)

            _rsp.Results = Nothing
            _rsp.Parameters.Clear()
            ' The failure path still adds VehicleID, with 0, so a caller that reads the key after
            ' an error finds a value instead of a missing entry.
            _rsp.Add("VehicleID", 0)
            _rsp.MethodProcessed = Request.Method
            _rsp.Message = "An error ocurred on method {AddVehicle}, ValetProcessor."
            _rsp.ResultError = ErrorLevel.SystemError
        End Try

        Return _rsp
    End Function

#End Region

#Region " Tickets Methods "

    ''' <summary>
    ''' Returns the next ticket number for a guest type without any other input, serialized as a
    ''' String under UseWCFCommunication.
    ''' </summary>
    Private Function LookNextTicketNumber(ByVal Request As CVPSRequest) As CVPSResponse
        Dim GuestTypeId As Integer = 0
        Dim _rsp As New CVPSResponse
        Dim vhd As New TicketsDAL

        Try
            ' The value goes through CStr and then CInt, so either 5 or "5" becomes 5. Text such
            ' as "abc" throws and becomes a SystemError, while "0" reaches the -2 check below.
            If Request.Parameters.ContainsKey("GuestTypeID") = True Then GuestTypeId = CInt(CStr(Request.Parameters.Item("GuestTypeID")))

            ' A missing key leaves GuestTypeId at 0, so the same test rejects an absent, zero or
            ' negative id.
            If GuestTypeId <= 0 Then
                _rsp.Results = Nothing
                _rsp.MethodProcessed = Request.Method
                _rsp.Message = "No guest type ID supplied."
                _rsp.ResultError = -2

                Return _rsp
            End If

            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) = True Then
                _rsp.Results = SerializationHelper.SerializationHelpers.Serialize(Of String)(vhd.LookNextTicketNumber(GuestTypeId))
            Else
                _rsp.ResultsObject = CType(vhd.LookNextTicketNumber(GuestTypeId), Object)
            End If

            _rsp.MethodProcessed = Request.Method
            _rsp.Message = ""
            _rsp.ResultError = ErrorLevel.NoError

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", NameOf(LookNextTicketNumber)), ex)

            _rsp.Results = Nothing
            _rsp.MethodProcessed = Request.Method
            _rsp.Message = "An error ocurred on method {LookNextTicketNumber}, ValetProcessor."
            _rsp.ResultError = ErrorLevel.SystemError
        End Try

        Return _rsp
    End Function

    ''' <summary>
    ''' Guest type, area and default plate state are all required and are checked in that order; the
    ''' first one missing decides the message.
    ''' </summary>
    Private Function InitializeNewTicketByGuestType(ByVal Request As CVPSRequest) As CVPSResponse
        Dim guestTypeId As Integer = 0
        Dim areaId As Integer = 0
        Dim licenseStateAbbrev As String = String.Empty
        Dim _rsp As New CVPSResponse
        Dim tkd As New TicketsDAL
        ' This empty string is passed unchanged to the data-access call below.
        Dim connectionString As String = ""

        Try
            If Request.Parameters.ContainsKey("GuestTypeID") = True Then guestTypeId = CInt(CStr(Request.Parameters.Item("GuestTypeID")))
            ' AreaID is converted with CInt directly, so a numeric string or a number both work,
            ' and non-numeric text falls into the Catch as a SystemError.
            If Request.Parameters.ContainsKey("AreaID") = True Then areaId = CInt(Request.Parameters.Item("AreaID"))
            If Request.Parameters.ContainsKey("LicenseStateAbbrev") = True Then licenseStateAbbrev = CStr(Request.Parameters.Item("LicenseStateAbbrev"))

            If guestTypeId <= 0 Then
                _rsp.Results = Nothing
                _rsp.MethodProcessed = Request.Method
                _rsp.Message = "No guest type ID supplied."
                _rsp.ResultError = -2

                Return _rsp
            End If

            If areaId <= 0 Then
                _rsp.Results = Nothing
                _rsp.MethodProcessed = Request.Method
                _rsp.Message = "No default area ID supplied."
                _rsp.ResultError = -2

                Return _rsp
            End If

            If licenseStateAbbrev = String.Empty Then
                _rsp.Results = Nothing
                _rsp.MethodProcessed = Request.Method
                _rsp.Message = "No default license plate state abbreviation supplied."
                _rsp.ResultError = -2

                Return _rsp
            End If

            ' This handler has no UseWCFCommunication branch, so the result always goes into
            ' ResultsObject and Results is not set here even in serialized mode.
            _rsp.ResultsObject = CType(tkd.InitializeNewTicketByGuestType(guestTypeId, areaId, licenseStateAbbrev, connectionString), Object)

            _rsp.MethodProcessed = Request.Method
            _rsp.Message = ""
            _rsp.ResultError = ErrorLevel.NoError

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", NameOf(InitializeNewTicketByGuestType)), ex)

            _rsp.Results = Nothing
            _rsp.MethodProcessed = Request.Method
            _rsp.Message = "An error ocurred on method {InitializeNewTicketByGuestType}, ValetProcessor."
            _rsp.ResultError = ErrorLevel.SystemError
        End Try

        Return _rsp
    End Function

    ''' <summary>
    ''' Four inputs are required and validated in this order: ticket number, area, plate state, then
    ''' arrival location. For example, a request with only a ticket number fails on area.
    ''' </summary>
    Private Function InitializeNewTicketByTicketNumber(ByVal Request As CVPSRequest) As CVPSResponse
        Dim ticketNumber As String = String.Empty
        Dim areaId As Integer = 0
        Dim locationId As Integer = 0
        Dim licenseStateAbbrev As String = String.Empty
        Dim _rsp As New CVPSResponse
        Dim tkd As New TicketsDAL

        Try
            If Request.Parameters.ContainsKey("TicketNumber") = True Then ticketNumber = CStr(Request.Parameters.Item("TicketNumber"))
            If Request.Parameters.ContainsKey("AreaID") = True Then areaId = CInt(Request.Parameters.Item("AreaID"))
            If Request.Parameters.ContainsKey("LicenseStateAbbrev") = True Then licenseStateAbbrev = CStr(Request.Parameters.Item("LicenseStateAbbrev"))
            ' LocationID is read last but validated only after the state check, so a missing state
            ' is reported before a missing location.
            If Request.Parameters.ContainsKey("LocationID") = True Then locationId = CInt(Request.Parameters.Item("LocationID"))

            If ticketNumber = String.Empty Then
                _rsp.Results = Nothing
                _rsp.MethodProcessed = Request.Method
                _rsp.Message = "No ticket number supplied."
                _rsp.ResultError = -2

                Return _rsp
            End If

            If areaId <= 0 Then
                _rsp.Results = Nothing
                _rsp.MethodProcessed = Request.Method
                _rsp.Message = "No default area ID supplied."
                _rsp.ResultError = -2

                Return _rsp
            End If

            If licenseStateAbbrev = String.Empty Then
                _rsp.Results = Nothing
                _rsp.MethodProcessed = Request.Method
                _rsp.Message = "No default license plate state abbreviation supplied."
                _rsp.ResultError = -2

                Return _rsp
            End If

            ' A missing key leaves locationId at 0, which this test rejects along with negative
            ' ids.
            If locationId <= 0 Then
                _rsp.Results = Nothing
                _rsp.MethodProcessed = Request.Method
                _rsp.Message = "No arrival location ID supplied."
                _rsp.ResultError = -2

                Return _rsp
            End If

            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) = True Then
                ' The initialized ticket is serialized as TicketInformation for the WCF path. The
                ' same DAL call with the same arguments feeds ResultsObject otherwise.
                _rsp.Results = SerializationHelper.SerializationHelpers.Serialize(Of TicketInformation)(tkd.InitializeNewTicketByTicketNumber(ticketNumber, areaId, licenseStateAbbrev, locationId, ""))
            Else
                _rsp.ResultsObject = CType(tkd.InitializeNewTicketByTicketNumber(ticketNumber, areaId, licenseStateAbbrev, locationId, ""), Object)
            End If

            _rsp.MethodProcessed = Request.Method
            _rsp.Message = ""
            _rsp.ResultError = ErrorLevel.NoError

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", NameOf(InitializeNewTicketByTicketNumber)), ex)

            _rsp.Results = Nothing
            _rsp.MethodProcessed = Request.Method
            _rsp.Message = "An error ocurred on method {InitializeNewTicketByTicketNumber}, ValetProcessor."
            _rsp.ResultError = ErrorLevel.SystemError
        Finally
            ' Finally runs on every exit from the Try, including the early validation returns. It
            ' only clears local references and leaves _rsp alone, so the response returned below
            ' is unchanged.
            ticketNumber = Nothing
            licenseStateAbbrev = Nothing
            tkd = Nothing
        End Try

        Return _rsp
    End Function

#End Region

#End Region
End Class

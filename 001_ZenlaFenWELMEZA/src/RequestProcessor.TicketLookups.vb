Imports ZenlaFen.CVPS_Objects
Imports ZenlaFen.CVPS_DAL
Imports CommonUtilities
Imports ZenlaFen.ElriRiaService
Imports System.Data.SqlClient
Imports ZenlaFen.BRAMEVEX_CardConnect
Imports ZenlaFen.BRAMEVEX_MercuryPayAPI
Imports ZenlaFen.WELMEZA.ValetHandler

'---------------------------------------------------------------------------------------
' Namespace: 
'            ZENLAFEN.WELMEZA
' Description:
'            Namespace for BRAMEVEX Business Logic Layer classes and modules.  Business logic
'            is for BRAMEVEX Valet Controls applications, i.e. ValetPortal, ValetConsole, ValetBooth
' Module:    
'            RequestProcessor
' Description: 
'            This Module serves as a bridge between the WELMEZA and CVPS_DAL.  This computer
'            program holds the Valet Control Portable specific processing functions.
'---------------------------------------------------------------------------------------
Partial Public Class RequestProcessor

    '---------------------------------------------------------------------------------------
    'Procedure: 
    '              RetrieveTicketByTicketNumber
    'Description: 
    '              Retrieve a ticket by ticket number
    'Parameters:
    '              Parameters: 
    '                   TicketNumber
    'Returns:
    '              TicketInformation
    '---------------------------------------------------------------------------------------
    Private Function RetrieveTicketByTicketNumber(ByVal Request As CVPSRequest) As CVPSResponse
        ' TicketNumber starts empty, so a request without a "TicketNumber" key fails the same
        ' check as one sent with a blank value. VB's = operator also treats a Nothing string as
        ' empty, so a key that is present but holds Nothing is rejected there too.
        Dim TicketNumber As String = String.Empty

        Dim ReturnObject As New CVPSResponse
        ' A new DAL instance is created for each call, and nothing from it is kept after the
        ' method returns.
        Dim oTicketsDAL As New ZenlaFen.CVPS_DAL.ValetHandler.TicketsDAL

        Try
            'Parse the parameters
            If Request.Parameters.ContainsKey("TicketNumber") Then
                ' CType converts whatever object the caller stored under the key. A value that
                ' cannot become a String throws, and the catch block reports it as ResultError -1
                ' rather than -2.
                TicketNumber = CType(Request.Parameters("TicketNumber"), String)
            End If

            'Check parameters
            If TicketNumber = String.Empty Then
                ' In these lookups ResultError -2 marks missing or invalid input, -1 marks an
                ' exception and 0 marks success. A caller can therefore tell a bad request from a
                ' failed one.
                ReturnObject.Results = Nothing
                ReturnObject.MethodProcessed = Request.Method
                ReturnObject.Message = "No ticket number supplied."
                ReturnObject.ResultError = -2

                Return ReturnObject
            End If

            'Call the DAL                
            Dim oTicket As TicketInformation = oTicketsDAL.RetrieveTicketByTicketNumber(TicketNumber, "", Nothing)

            ' A ticket that is not found is not treated as an error. The response still ends with
            ' ResultError 0 and an empty message, and only the payload stays empty, so callers
            ' must test the payload and not the code.
            If oTicket Is Nothing Then
                ReturnObject.Results = Nothing
            Else
                ' When the UseWCFCommunication setting is true, the ticket goes out serialized in
                ' Results. Otherwise the object itself goes in ResultsObject, and the other
                ' property stays as the new response left it.
                If ConfigHandler.GetConfigValue("UseWCFCommunication", False) Then
                    ReturnObject.Results = SerializationHelper.SerializationHelpers.Serialize(Of TicketInformation)(oTicket)
                Else
                    ReturnObject.ResultsObject = oTicket
                End If
            End If

            ' The status fields are set only after the payload is in place. An exception from the
            ' DAL or the serializer skips these lines, and the catch block sets its own values.
            ReturnObject.MethodProcessed = Request.Method
            ReturnObject.Message = ""
            ReturnObject.ResultError = 0
        Catch ex As Exception
            ' The exception is logged and then absorbed. The caller gets a response with
            ' ResultError -1 and a fixed message, never the exception itself.
            _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", "RetrieveTicketByTicketNumber"), ex)

            ReturnObject.Results = Nothing
            ReturnObject.MethodProcessed = Request.Method
            ReturnObject.Message = "An error ocurred on method {RetrieveTicketByTicketNumber}, ValetProcessor."
            ReturnObject.ResultError = -1
        End Try

        ' Every path through this method returns a response object, and none returns Nothing.
        Return ReturnObject

    End Function

    '---------------------------------------------------------------------------------------
    'Procedure: 
    '              RetrieveTicketByLicense
    'Description: 
    '              Retrieve a ticket by license plate
    'Parameters:
    '              Parameters: 
    '                   License
    '                   LicenseStateAbbrev
    'Returns:
    '              TicketInformation
    '---------------------------------------------------------------------------------------
    Private Function RetrieveTicketByLicense(ByVal Request As CVPSRequest) As CVPSResponse
        ' Both license fields default to empty, so each missing key fails its own check below with
        ' its own message.
        Dim License As String = String.Empty
        Dim LicenseStateAbbrev As String = String.Empty

        Dim ReturnObject As New CVPSResponse
        Dim oTicketsDAL As New ZenlaFen.CVPS_DAL.ValetHandler.TicketsDAL

        Try
            'Parse the parameters
            If Request.Parameters.ContainsKey("License") Then
                License = CType(Request.Parameters("License"), String)
            End If

            If (Request.Parameters.ContainsKey("LicenseStateAbbrev")) Then
                LicenseStateAbbrev = CType(Request.Parameters("LicenseStateAbbrev"), String)
            End If

            'Check parameters
            If License = String.Empty Then
                ' The plate is checked before the state, so a request missing both reports only
                ' the missing plate.
                ReturnObject.Results = Nothing
                ReturnObject.MethodProcessed = Request.Method
                ReturnObject.Message = "No license plate supplied."
                ReturnObject.ResultError = -2

                Return ReturnObject
            End If

            ' The DAL lookup takes the plate and the state abbreviation together. An empty
            ' abbreviation is therefore refused before any database call is made.
            If LicenseStateAbbrev = String.Empty Then
                ReturnObject.Results = Nothing
                ReturnObject.MethodProcessed = Request.Method
                ReturnObject.Message = "No license plate state abbreviation supplied."
                ReturnObject.ResultError = -2

                Return ReturnObject
            End If

            'Call the DAL
            Dim oTicket As TicketInformation
            ' This first result is used only for the Nothing test. The payload below comes from a
            ' further call with the same arguments.
            oTicket = oTicketsDAL.RetrieveTicketByLicensePlate(License, LicenseStateAbbrev, "", Nothing)
            If oTicket Is Nothing Then
                ReturnObject.Results = Nothing
            Else
                If ConfigHandler.GetConfigValue("UseWCFCommunication", False) Then
                    ReturnObject.Results = SerializationHelper.SerializationHelpers.Serialize(Of TicketInformation)(oTicketsDAL.RetrieveTicketByLicensePlate(License, LicenseStateAbbrev, "", Nothing))
                Else
                    ReturnObject.ResultsObject = oTicketsDAL.RetrieveTicketByLicensePlate(License, LicenseStateAbbrev, "", Nothing)
                End If
            End If

            ReturnObject.MethodProcessed = Request.Method
            ReturnObject.Message = ""
            ReturnObject.ResultError = 0
        Catch ex As Exception
            ' Any failure in this method ends up here as ResultError -1, including a "License" or
            ' "LicenseStateAbbrev" value that cannot convert to String.
            _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", "RetrieveTicketByTicketNumber"), ex)

            ReturnObject.Results = Nothing
            ReturnObject.MethodProcessed = Request.Method
            ReturnObject.Message = "An error ocurred on method {RetrieveTicketByTicketNumber}, ValetProcessor."
            ReturnObject.ResultError = -1
        End Try

        Return ReturnObject
    End Function
    '---------------------------------------------------------------------------------------
    'Procedure: 
    '              RetrieveTicketByReservationNumber
    'Description: 
    '              Retrieve a ticket by reservation number
    'Parameters:
    '              Parameters: 
    '                   ReservationNumber
    'Returns:
    '              TicketInformation
    '---------------------------------------------------------------------------------------
    Private Function RetrieveTicketByReservationNumber(ByVal Request As CVPSRequest) As CVPSResponse
        ' The reservation lookup follows the same steps as the ticket-number lookup: parse,
        ' validate, fetch, wrap. Its single required key is "ReservationNumber".
        Dim ReservationNumber As String = String.Empty

        Dim ReturnObject As New CVPSResponse
        Dim oTicketsDAL As New ZenlaFen.CVPS_DAL.ValetHandler.TicketsDAL

        Try
            'Parse the parameters
            If Request.Parameters.ContainsKey("ReservationNumber") Then
                ReservationNumber = CType(Request.Parameters("ReservationNumber"), String)
            End If

            'Check parameters
            If ReservationNumber = String.Empty Then
                ReturnObject.Results = Nothing
                ReturnObject.MethodProcessed = Request.Method
                ReturnObject.Message = "No reservation number supplied."
                ReturnObject.ResultError = -2

                Return ReturnObject
            End If

            'Call the DAL
            Dim oTicket As TicketInformation
            ' Unlike the other two ticket lookups, the DAL method here takes only the reservation
            ' number.
            oTicket = oTicketsDAL.RetrieveTicketByReservation(ReservationNumber)
            If oTicket Is Nothing Then
                ' In the not-found case both payload properties are cleared explicitly, yet the
                ' response still reports success with ResultError 0.
                ReturnObject.Results = Nothing
                ReturnObject.ResultsObject = Nothing
            Else
                ' The same transport switch as the other lookups applies: a serialized ticket in
                ' Results when the setting is true, the object in ResultsObject otherwise.
                If ConfigHandler.GetConfigValue("UseWCFCommunication", False) Then
                    ReturnObject.Results = SerializationHelper.SerializationHelpers.Serialize(Of TicketInformation)(oTicket)
                Else
                    ReturnObject.ResultsObject = oTicket
                End If

            End If

            ReturnObject.MethodProcessed = Request.Method
            ReturnObject.Message = ""
            ReturnObject.ResultError = 0
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", "RetrieveTicketByReservationNumber"), ex)

            ReturnObject.Results = Nothing
            ReturnObject.MethodProcessed = Request.Method
            ReturnObject.Message = "An error ocurred on method {RetrieveTicketByReservationNumber}, ValetProcessor."
            ReturnObject.ResultError = -1
        End Try

        Return ReturnObject
    End Function

    '---------------------------------------------------------------------------------------
    'Procedure: 
    '              RetrieveTicketImages
    'Description: 
    '              Retrieve a ticket image
    'Parameters:
    '              Parameters: 
    '                   TicketNumber
    '                   ArrivalDateTime
    'Returns:
    '              TicketImageInformation
    '---------------------------------------------------------------------------------------
    Private Function RetrieveTicketImages(ByVal Request As CVPSRequest) As CVPSResponse
        Dim TicketNumber As String = String.Empty
        ' Assigning Nothing to a Date gives its default value, midnight on 1/1/0001. An absent
        ' "ArrivalDateTime" key leaves that value for the date check below to judge.
        Dim ArrivalDateTime As Date = Nothing

        Dim ReturnObject As New CVPSResponse
        Dim oTicketsDAL As New ZenlaFen.CVPS_DAL.ValetHandler.TicketsDAL

        Try
            'Parse the parameters
            If Request.Parameters.ContainsKey("TicketNumber") Then
                TicketNumber = CType(Request.Parameters("TicketNumber"), String)
            End If

            If (Request.Parameters.ContainsKey("ArrivalDateTime")) Then
                ' CType to DateTime accepts a stored Date or a string that parses under the
                ' current culture. An unparsable string throws and becomes ResultError -1, not the
                ' -2 invalid-date response.
                ArrivalDateTime = CType(Request.Parameters("ArrivalDateTime"), DateTime)
            End If

            'Check parameters
            If TicketNumber = String.Empty Then
                ' The ticket number is checked before the date, so a request missing both reports
                ' only the missing ticket number.
                ReturnObject.Results = Nothing
                ReturnObject.MethodProcessed = Request.Method
                ReturnObject.Message = "No ticket number supplied."
                ReturnObject.ResultError = -2

                Return ReturnObject
            End If

            ' The date is validated whatever its source. A missing key reaches this check holding
            ' the 1/1/0001 default, so whether that case gets -2 depends on what
            ' IsValidSqlDateTime accepts.
            If Not DBHelper.IsValidSqlDateTime(ArrivalDateTime) Then
                ReturnObject.Results = Nothing
                ReturnObject.MethodProcessed = Request.Method
                ReturnObject.Message = "Invalid arrival date/time supplied."
                ReturnObject.ResultError = -2

                Return ReturnObject
            End If

            ' Images are fetched by ticket number and arrival time together. The DAL result is
            ' used as-is, with no Nothing test like the ticket lookups have, so ResultError is 0
            ' whatever comes back unless the call throws.
            If ConfigHandler.GetConfigValue("UseWCFCommunication", False) Then
                ReturnObject.Results = SerializationHelper.SerializationHelpers.Serialize(Of TicketImageInformation)(oTicketsDAL.RetrieveTicketImages(TicketNumber, ArrivalDateTime))
            Else
                ReturnObject.ResultsObject = oTicketsDAL.RetrieveTicketImages(TicketNumber, ArrivalDateTime)
            End If

            ReturnObject.MethodProcessed = Request.Method
            ReturnObject.Message = ""
            ReturnObject.ResultError = 0
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", "RetrieveTicketImages"), ex)

            ReturnObject.Results = Nothing
            ReturnObject.MethodProcessed = Request.Method
            ReturnObject.Message = "An error ocurred on method {RetrieveTicketImages}, ValetProcessor."
            ReturnObject.ResultError = -1
        End Try

        Return ReturnObject
    End Function

    '---------------------------------------------------------------------------------------
    'Procedure: 
    '              RetrieveTicketImagesByTransID
    'Description: 
    '              Retrieve a ticket image
    'Parameters:
    '              Parameters: 
    '                   ParkingTransID
    'Returns:
    '              TicketImageInformation
    '---------------------------------------------------------------------------------------
    Private Function RetrieveTicketImagesByTransID(ByVal Request As CVPSRequest) As CVPSResponse
        ' Zero doubles as "not supplied": with no "ParkingTransID" key, the check below sees 0 and
        ' rejects it.
        Dim ParkingTransID As Long = 0

        Dim ReturnObject As New CVPSResponse
        Dim oTicketsDAL As New ZenlaFen.CVPS_DAL.ValetHandler.TicketsDAL

        Try
            'Parse the parameters
            If Request.Parameters.ContainsKey("ParkingTransID") Then
                ' CType to Long converts numeric objects and numeric strings, and a value such as
                ' "abc" throws and is reported as ResultError -1. A fractional number is rounded
                ' half to even, so 2.5 becomes 2 and 3.5 becomes 4.
                ParkingTransID = CType(Request.Parameters("ParkingTransID"), Long)
            End If

            'Check parameters
            If ParkingTransID <= 0 Then
                ' IDs of zero or below are refused, so a negative value gets the same "not
                ' supplied" message as a missing one. For example, ParkingTransID = -5 returns
                ' ResultError -2 with no DAL call.
                ReturnObject.Results = Nothing
                ReturnObject.MethodProcessed = Request.Method
                ReturnObject.Message = "No parking trans ID supplied."
                ReturnObject.ResultError = -2

                Return ReturnObject
            End If

            If ConfigHandler.GetConfigValue("UseWCFCommunication", False) Then
                ' Both branches pass the same two Nothing arguments, so the DAL receives the same
                ' call whichever transport form is chosen.
                ReturnObject.Results = SerializationHelper.SerializationHelpers.Serialize(Of TicketImageInformation)(oTicketsDAL.RetrieveTicketImagesByTransID(ParkingTransID, Nothing, Nothing))
            Else
                ReturnObject.ResultsObject = oTicketsDAL.RetrieveTicketImagesByTransID(ParkingTransID, Nothing, Nothing)
            End If

            ReturnObject.MethodProcessed = Request.Method
            ReturnObject.Message = ""
            ReturnObject.ResultError = 0
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", "RetrieveTicketImagesByTransID"), ex)

            ReturnObject.Results = Nothing
            ReturnObject.MethodProcessed = Request.Method
            ReturnObject.Message = "An error ocurred on method {RetrieveTicketImagesByTransID}, ValetProcessor."
            ReturnObject.ResultError = -1
        End Try

        Return ReturnObject
    End Function


    '---------------------------------------------------------------------------------------
    'Procedure: RetrieveRequestTypes
    'Description: Retrieve request types from the DB
    'Parameters: Request
    'Returns:    CVPSResponse
    '---------------------------------------------------------------------------------------
    Private Function RetrieveRequestTypes(ByVal Request As CVPSRequest) As CVPSResponse
        ' No request parameters are read here. Request is used only to echo its Method back in
        ' MethodProcessed.
        Dim ReturnObject As New CVPSResponse
        Dim oRequestDAL As New ZenlaFen.CVPS_DAL.ValetHandler.RequestsDAL

        Try
            If ConfigHandler.GetConfigValue("UseWCFCommunication", False) Then
                ' The list is serialized as List(Of CVPS_Objects.RequestType), the same type that
                ' is otherwise returned unserialized in ResultsObject.
                ReturnObject.Results = SerializationHelper.SerializationHelpers.Serialize(Of List(Of CVPS_Objects.RequestType))(oRequestDAL.RetrieveRequestTypes())
            Else
                ReturnObject.ResultsObject = oRequestDAL.RetrieveRequestTypes()
            End If

            ReturnObject.MethodProcessed = Request.Method
            ReturnObject.Message = ""
            ReturnObject.ResultError = 0
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", "RetrieveRequestTypes"), ex)

            ReturnObject.Results = Nothing
            ReturnObject.MethodProcessed = Request.Method
            ReturnObject.Message = "An error ocurred on method {RetrieveRequestTypes}, ValetProcessor."
            ReturnObject.ResultError = -1
        End Try

        Return ReturnObject
    End Function

    '---------------------------------------------------------------------------------------
    'Procedure: RetrieveUserSelectedRequestTypes
    'Description: Retrieve user selected request types from the DB
    'Parameters: Request
    'Returns:    CVPSResponse
    '---------------------------------------------------------------------------------------
    Private Function RetrieveUserSelectedRequestTypes(ByVal Request As CVPSRequest) As CVPSResponse
        ' This method has the same shape as RetrieveRequestTypes and differs only in the DAL
        ' method it calls. No user or filter value is taken from the request.
        Dim ReturnObject As New CVPSResponse
        Dim oRequestDAL As New ZenlaFen.CVPS_DAL.ValetHandler.RequestsDAL

        Try
            If ConfigHandler.GetConfigValue("UseWCFCommunication", False) Then
                ' A failure here is handled like the other lookups: logged, then returned as
                ' ResultError -1 with Results cleared.
                ReturnObject.Results = SerializationHelper.SerializationHelpers.Serialize(Of List(Of CVPS_Objects.RequestType))(oRequestDAL.RetrieveUserSelectedRequestTypes())
            Else
                ReturnObject.ResultsObject = oRequestDAL.RetrieveUserSelectedRequestTypes()
            End If

            ReturnObject.MethodProcessed = Request.Method
            ReturnObject.Message = ""
            ReturnObject.ResultError = 0
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", "RetrieveUserSelectedRequestTypes"), ex)

            ReturnObject.Results = Nothing
            ReturnObject.MethodProcessed = Request.Method
            ReturnObject.Message = "An error ocurred on method {RetrieveUserSelectedRequestTypes}, ValetProcessor."
            ReturnObject.ResultError = -1
        End Try

        Return ReturnObject
    End Function

    '---------------------------------------------------------------------------------------
    'Procedure: RetrieveAllTimeOrCurrentlyParkedVehicles
    'Description: Retrieve all time or currently parked vehicles from the DB
    'Parameters: Request
    'Returns:    CVPSResponse
    '---------------------------------------------------------------------------------------
    Public Function RetrieveAllTimeOrCurrentlyParkedVehicles(ByVal Request As CVPSRequest) As CVPSResponse
        ' The public entry point passes Nothing for the connection. The private overload then
        ' builds its own connection from the request's "ConnectionString" value.
        Return RetrieveAllTimeOrCurrentlyParkedVehicles(Request, Nothing)
    End Function
    ''' <summary>
    ''' This overload lets code inside the class supply an existing SqlConnection. When one is
    ''' given, the "ConnectionString" parameter is still read but not used.
    ''' </summary>
    Private Function RetrieveAllTimeOrCurrentlyParkedVehicles(ByVal Request As CVPSRequest, Optional conn As SqlConnection = Nothing) As CVPSResponse
        Dim ReturnObject As New CVPSResponse
        Dim oTicketsDAL As New ZenlaFen.CVPS_DAL.ValetHandler.TicketsDAL

        Dim TicketNumber As String
        Dim HotelRoomNumber As String
        Dim License As String
        Dim VehicleModelDesc As String
        Dim VehicleMakeDesc As String
        Dim Color As String
        Dim ParkedAreaID As Integer
        Dim GuestTypeID As Integer
        Dim LastName As String
        Dim FirstName As String
        Dim AllTimeOrCurrentlyOrHistory As String
        Dim BeginDate As String
        Dim EndDate As String
        Dim PageNumber As Integer
        Dim PageSize As Integer
        Dim SortFields As String
        Dim SortOrder As String
        Dim RecordCount As Integer
        Dim connString As String = ""

        Try
            ' This inner Try absorbs any failure while reading "ConnectionString", such as a value
            ' that will not convert to String. connString is then left empty and processing
            ' continues.
            Try
                If (Request.Parameters.ContainsKey("ConnectionString")) Then
                    connString = CType(Request.Parameters("ConnectionString"), String)
                End If
            Catch ex As Exception

            End Try

            ' The connection is never opened in this method, and only its ConnectionString is
            ' passed to the DAL below. With no "ConnectionString" key, that string is empty.
            If conn Is Nothing Then
                conn = New SqlClient.SqlConnection(connString)
            End If
            'Parse the parameters
            If Request.Parameters.ContainsKey("TicketNumber") Then
                ' Each optional text filter defaults to String.Empty when its key is absent.
                ' Unlike the single-ticket lookups, no filter is required and none is validated.
                TicketNumber = CType(Request.Parameters("TicketNumber"), String)
            Else
                TicketNumber = String.Empty
            End If

            If Request.Parameters.ContainsKey("HotelRoomNumber") Then
                HotelRoomNumber = CType(Request.Parameters("HotelRoomNumber"), String)
            Else
                HotelRoomNumber = String.Empty
            End If

            If Request.Parameters.ContainsKey("License") Then
                License = CType(Request.Parameters("License"), String)
            Else
                License = String.Empty
            End If

            ' The request keys differ from the local names here: "ModelDesc", "MakeDesc" and
            ' "ColorDesc" fill VehicleModelDesc, VehicleMakeDesc and Color.
            If Request.Parameters.ContainsKey("ModelDesc") Then
                VehicleModelDesc = CType(Request.Parameters("ModelDesc"), String)
            Else
                VehicleModelDesc = String.Empty
            End If

            If Request.Parameters.ContainsKey("MakeDesc") Then
                VehicleMakeDesc = CType(Request.Parameters("MakeDesc"), String)
            Else
                VehicleMakeDesc = String.Empty
            End If

            If Request.Parameters.ContainsKey("ColorDesc") Then
                Color = CType(Request.Parameters("ColorDesc"), String)
            Else
                Color = String.Empty
            End If

            If Request.Parameters.ContainsKey("ParkedAreaID") Then
                ParkedAreaID = CType(Request.Parameters("ParkedAreaID"), Integer)
            Else
                ' The numeric filters use -1, not 0, as their value when no key is given.
                ParkedAreaID = -1
            End If

            If Request.Parameters.ContainsKey("GuestTypeID") Then
                GuestTypeID = CType(Request.Parameters("GuestTypeID"), Integer)
            Else
                GuestTypeID = -1
            End If

            If Request.Parameters.ContainsKey("LastName") Then
                LastName = CType(Request.Parameters("LastName"), String)
            Else
                LastName = String.Empty
            End If

            If Request.Parameters.ContainsKey("FirstName") Then
                FirstName = CType(Request.Parameters("FirstName"), String)
            Else
                FirstName = String.Empty
            End If

            ' Both dates are reset first, so every mode other than HISTORY sends empty strings for
            ' them, even if the request carries BeginDate or EndDate.
            EndDate = String.Empty
            BeginDate = String.Empty
            If Request.Parameters.ContainsKey("AllTimeOrCurrentlyOrHistory") Then
                AllTimeOrCurrentlyOrHistory = CType(Request.Parameters("AllTimeOrCurrentlyOrHistory"), String)
                ' Equals is case-sensitive, so "history" does not enable the date range. A key
                ' that holds Nothing throws here, and the outer catch rethrows it.
                If AllTimeOrCurrentlyOrHistory.Equals("HISTORY") Then
                    ' These two keys are read without a ContainsKey check, unlike every other
                    ' field here, so HISTORY requests are expected to carry both dates. The dates
                    ' stay strings and reach the DAL unparsed.
                    BeginDate = CType(Request.Parameters("BeginDate"), String)
                    EndDate = CType(Request.Parameters("EndDate"), String)
                End If
            Else
                ' With no mode key, the mode sent is "ALL".
                AllTimeOrCurrentlyOrHistory = "ALL"
            End If

            If (Request.Parameters.ContainsKey("PageNumber")) Then
                PageNumber = CType(Request.Parameters("PageNumber"), Integer)
            Else
                ' The paging and sort defaults are page 1, PageSize -1, empty SortFields and
                ' SortOrder "ASC".
                PageNumber = 1
            End If

            If (Request.Parameters.ContainsKey("PageSize")) Then
                PageSize = CType(Request.Parameters("PageSize"), Integer)
            Else
                PageSize = -1
            End If

            If (Request.Parameters.ContainsKey("SortFields")) Then
                SortFields = CType(Request.Parameters("SortFields"), String)
            Else
                SortFields = String.Empty
            End If


            If (Request.Parameters.ContainsKey("SortOrder")) Then
                SortOrder = CType(Request.Parameters("SortOrder"), String)
            Else
                SortOrder = "ASC"
            End If


            ' The arguments go by position, with FirstName before LastName. Both are strings, so
            ' swapping them would still compile but would put each name in the other's slot.
            If ConfigHandler.GetConfigValue("UseWCFCommunication", False) Then
                ReturnObject.Results = SerializationHelper.SerializationHelpers.Serialize(Of List(Of TicketInformation))(oTicketsDAL.RetrieveAllTimeOrCurrentlyParkedVehicles(TicketNumber, HotelRoomNumber, License, VehicleModelDesc, VehicleMakeDesc, Color, ParkedAreaID, GuestTypeID, FirstName, LastName, AllTimeOrCurrentlyOrHistory, BeginDate, EndDate, PageNumber, PageSize, SortFields, SortOrder, RecordCount, String.Empty, conn.ConnectionString))
            Else
                ' This branch makes the same DAL call and returns the list object itself instead
                ' of its serialized form.
                ReturnObject.ResultsObject = oTicketsDAL.RetrieveAllTimeOrCurrentlyParkedVehicles(TicketNumber, HotelRoomNumber, License, VehicleModelDesc, VehicleMakeDesc, Color, ParkedAreaID, GuestTypeID, FirstName, LastName, AllTimeOrCurrentlyOrHistory, BeginDate, EndDate, PageNumber, PageSize, SortFields, SortOrder, RecordCount, String.Empty, conn.ConnectionString)
            End If

            ReturnObject.MethodProcessed = Request.Method
            ReturnObject.Message = ""
            ReturnObject.ResultError = 0
            ' RecordCount is never assigned in this method, so it is 0 here unless the DAL call
            ' writes back through that argument. Callers read it from the response's Parameters
            ' under "RecordCount".
            ReturnObject.Parameters.Add("RecordCount", RecordCount)

        Catch ex As Exception
            ' Unlike the other handlers in this class part, this one rethrows after logging, so
            ' callers get the exception and not a response with ResultError -1.
            _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", "RetrieveAllTimeOrCurrentlyParkedVehicles"), ex)

            Throw ex
        End Try

        ' Reached only on success, since every failure leaves through the rethrow.
        Return ReturnObject
    End Function
End Class

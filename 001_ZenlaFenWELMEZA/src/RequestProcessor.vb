' Handles parking-related requests: each private function reads named values from the request's
' Parameters dictionary and uses a default when a key is missing. It then calls one method on a
' freshly created ParkingHandler data-access object and packs the outcome into a new CVPSResponse.
' The UseWCFCommunication setting decides the result shape: when it reads True the DAL result is
' serialized into Results, otherwise the object itself goes into ResultsObject, so a caller must
' read the field that matches the current setting. ResultError is 0 on success, -2 when an
' ID-guarded function gets a missing or non-positive ID, and -1 when an exception is caught,
' logged and answered with a fixed message. AddUpdateOrDeleteParties reports the DAL's own error
' code instead of 0, and apart from the shared logger the functions keep no state between calls.
Imports ZenlaFen.CVPS_DAL
Imports ZenlaFen.CVPS_Objects
Imports CommonUtilities
Imports CommonUtilities.SerializationHelper

Partial Public Class RequestProcessor

    ''' <summary>
    ''' One logger per RequestProcessor instance, created with the name "CVPS". Every Catch block in
    ''' these handlers writes both the exception and a method-specific message through it before
    ''' building the -1 response.
    ''' </summary>
    Private _log As New LogHandler("CVPS")

#Region "Parking"

    ''' <summary>
    ''' Passes status, spot number, area ID and user name to the DAL without any validation. A
    ''' missing key leaves its variable at the VB default (0 for the Integers, Nothing for the
    ''' Strings), so the DAL is still called, for example with Status 0 and SpotNumber Nothing,
    ''' rather than the request being rejected.
    ''' </summary>
    Private Function UpdateAreaSpotStatusBySpotNumber(ByVal Request As CVPSRequest) As CVPSResponse
        Dim Response As New CVPSResponse
        Dim AreaSpotsDAL As New ParkingHandler.AreaSpotsDAL

        Try
            'Get parameters from request
            Dim Status As Integer
            Dim SpotNumber As String
            Dim AreaID As Integer
            Dim UserName As String
            ' CInt turns a numeric string such as "3" into 3. A non-numeric value such as "open"
            ' throws InvalidCastException, which lands in the Catch below and produces ResultError
            ' -1.
            If Request.Parameters.ContainsKey("Status") Then
                Status = CInt(Request.Parameters("Status"))

            End If
            If Request.Parameters.ContainsKey("SpotNumber") Then
                SpotNumber = CStr(Request.Parameters("SpotNumber"))
            End If
            If Request.Parameters.ContainsKey("AreaID") Then
                AreaID = CInt(Request.Parameters("AreaID"))
            End If
            If Request.Parameters.ContainsKey("UserName") Then
                UserName = CStr(Request.Parameters("UserName"))
            End If
            'Call the DAL to perfom the database tasks
            If ConfigHandler.GetConfigValue("UseWCFCommunication", False) = True Then
                ' Both branches make the same DAL call and differ only in where the result goes,
                ' so any change to the call's arguments must be made in both places. With the
                ' setting True the return value is serialized into Results; otherwise the returned
                ' object is placed in ResultsObject as is.
                Response.Results = SerializationHelpers.Serialize(AreaSpotsDAL.UpdateAreaSpotStatusBySpotNumber(Status, SpotNumber, AreaID, UserName))
            Else
                Response.ResultsObject = AreaSpotsDAL.UpdateAreaSpotStatusBySpotNumber(Status, SpotNumber, AreaID, UserName)
            End If


            ' Reached only when the DAL call returned without throwing. MethodProcessed is copied
            ' from the request on every path, including the -2 and -1 paths, while an empty
            ' Message with ResultError 0 marks success.
            Response.MethodProcessed = Request.Method
            Response.Message = ""
            Response.ResultError = 0

        Catch ex As Exception
            ' The log entry and the returned Message use the same fixed text, but the exception
            ' itself goes only to the log. Nulling Results and clearing the response's Parameters
            ' means a failed call hands back no partial data in those fields.
            _log.Error(String.Format("An error ocurred on method {0}, ParkingProcessor.", "UpdateAreaSpotStatusBySpotNumber"), ex)
            Response.Results = Nothing
            Response.Parameters.Clear()
            Response.MethodProcessed = Request.Method
            Response.Message = String.Format("An error ocurred on method {0}, ParkingProcessor.", "UpdateAreaSpotStatusBySpotNumber")
            Response.ResultError = -1
        End Try


        Return Response
    End Function

#Region "Parking Areas"

    ''' <summary>
    ''' Needs a positive AreaID before it touches the database; the result is whatever
    ''' RetrieveFrontingAreas returns for that area.
    ''' </summary>
    Private Function RetrieveFrontingArea(ByVal Request As CVPSRequest) As CVPSResponse
        Dim Response As New CVPSResponse
        Dim AreaID As Integer = 0
        Dim FrontingAreaDAL As New ParkingHandler.FrontingAreaDAL

        Try
            'Get parameters from request
            If Request.Parameters.ContainsKey("AreaID") Then
                AreaID = CInt(Request.Parameters("AreaID"))
            End If
            ' AreaID starts at 0, so a missing key, "0" or "-5" all take this early return with
            ' ResultError -2 and no DAL work. A value of "12" passes and leads to
            ' RetrieveFrontingAreas(12).
            If AreaID <= 0 Then
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                ' This early -2 response sets Results to Nothing but leaves the response's
                ' Parameters alone; only the Catch path clears them.
                Response.Message = "No parking area ID supplied."
                Response.ResultError = -2
                Return Response
            End If

            'Call the DAL to perfom the database tasks
            If ConfigHandler.GetConfigValue("UseWCFCommunication", False) = True Then
                Response.Results = SerializationHelpers.Serialize(FrontingAreaDAL.RetrieveFrontingAreas(AreaID))
            Else
                Response.ResultsObject = FrontingAreaDAL.RetrieveFrontingAreas(AreaID)
            End If

            Response.MethodProcessed = Request.Method
            Response.Message = ""
            Response.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ParkingProcessor.", "RetrieveFrontingArea"), ex)
            Response.Results = Nothing
            Response.Parameters.Clear()
            Response.MethodProcessed = Request.Method
            Response.Message = String.Format("An error ocurred on method {0}, ParkingProcessor.", "RetrieveFrontingArea")
            Response.ResultError = -1
        End Try


        Return Response
    End Function

    ''' <summary>
    ''' When keys are absent, action stays 0 and the item stays a new, empty FrontingArea, and the
    ''' DAL is still called with those defaults. What each Action number means is decided by the
    ''' DAL. The third argument is always an empty string here, whereas the Location and Party
    ''' handlers pass a user name.
    ''' </summary>
    Private Function AddUpdateOrDeleteFrontingArea(ByVal Request As CVPSRequest) As CVPSResponse
        Dim Response As New CVPSResponse
        Dim FrontingAreaDAL As New ParkingHandler.FrontingAreaDAL
        Dim action As Integer
        Dim frontingAreaItem As New FrontingArea

        Try
            'Get parameters from request
            If Request.Parameters.ContainsKey("Action") Then
                action = CInt(Request.Parameters("Action"))
            End If

            If Request.Parameters.ContainsKey("FrontingArea") Then
                ' The dictionary value is assigned to a FrontingArea variable without an explicit
                ' cast. If the stored object is of another type, the conversion throws and the
                ' Catch returns -1.
                frontingAreaItem = Request.Parameters("FrontingArea")
            End If

            'Call the DAL to perform the database tasks
            If ConfigHandler.GetConfigValue("UseWCFCommunication", False) = True Then
                Response.Results = SerializationHelpers.Serialize(FrontingAreaDAL.AddUpdateOrDeleteFrontingArea(frontingAreaItem, CInt(action), ""))
            Else
                Response.ResultsObject = FrontingAreaDAL.AddUpdateOrDeleteFrontingArea(frontingAreaItem, CInt(action), "")
            End If

            Response.MethodProcessed = Request.Method
            Response.Message = ""
            Response.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ParkingProcessor.", "AddUpdateOrDeleteFrontingArea"), ex)
            Response.Results = Nothing
            Response.Parameters.Clear()
            Response.MethodProcessed = Request.Method
            Response.Message = String.Format("An error ocurred on method {0}, ParkingProcessor.", "AddUpdateOrDeleteFrontingArea")
            Response.ResultError = -1
        End Try

        Return Response
    End Function

#End Region

#Region "Locations"

    ''' <summary>
    ''' LocationID is optional; the second and third DAL arguments are always "" and Nothing. The
    ''' key check is repeated in both result-shape branches, so the two must be kept in step.
    ''' </summary>
    Private Function RetrieveLocations(ByVal Request As CVPSRequest) As CVPSResponse
        Dim Response As New CVPSResponse
        Dim LocationsDAL As New ParkingHandler.LocationsDAL

        Try
            'Get parameters from request
            Dim LocationID As Integer

            'Call the DAL to perfom the database tasks
            If ConfigHandler.GetConfigValue("UseWCFCommunication", False) = True Then
                ' Key presence alone chooses between the supplied ID and -1. A supplied "0" or
                ' negative value is passed through unchanged, unlike in the handlers that guard
                ' their ID.
                If Request.Parameters.ContainsKey("LocationID") Then
                    LocationID = CInt(Request.Parameters("LocationID"))
                    Response.Results = SerializationHelpers.Serialize(LocationsDAL.RetrieveLocations(LocationID, "", Nothing))
                Else
                    Response.Results = SerializationHelpers.Serialize(LocationsDAL.RetrieveLocations(-1, "", Nothing))
                End If
            Else
                If Request.Parameters.ContainsKey("LocationID") Then
                    LocationID = CInt(Request.Parameters("LocationID"))
                    Response.ResultsObject = LocationsDAL.RetrieveLocations(LocationID, "", Nothing)
                Else
                    Response.ResultsObject = LocationsDAL.RetrieveLocations(-1, "", Nothing)
                End If
            End If


            Response.MethodProcessed = Request.Method
            Response.Message = ""
            Response.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ParkingProcessor.", "RetrieveLocations"), ex)
            Response.Results = Nothing
            Response.Parameters.Clear()
            Response.MethodProcessed = Request.Method
            Response.Message = String.Format("An error ocurred on method {0}, ParkingProcessor.", "RetrieveLocations")
            Response.ResultError = -1
        End Try


        Return Response
    End Function

    ''' <summary>
    ''' Like the other handlers in this file, this one honours UseWCFCommunication and fills
    ''' either the serialized Results field or ResultsObject.
    ''' </summary>
    Private Function AddUpdateOrDeleteLocation(ByVal Request As CVPSRequest) As CVPSResponse
        Dim Response As New CVPSResponse
        Dim LocationDAL As New ParkingHandler.LocationsDAL

        Dim action As Integer
        Dim Location As New Location
        ' aui is set only when the AUI key is present. Without it aui stays Nothing, so reading
        ' aui.FirstName at the DAL call raises NullReferenceException, which is reported as
        ' ResultError -1.
        Dim aui As AuthenticatedUserInformation

        Try
            'Get parameters from request
            If Request.Parameters.ContainsKey("Action") Then
                action = CInt(Request.Parameters("Action"))
            End If
            If Request.Parameters.ContainsKey("Location") Then
                ' Same implicit conversion as for FrontingArea: a stored object that is not a
                ' Location throws here and is reported as -1; when the key is absent, the new,
                ' empty Location is sent.
                Location = Request.Parameters("Location")
            End If
            If Request.Parameters.ContainsKey("AUI") Then
                aui = Request.Parameters("AUI")
            End If

            'Call the DAL to perfom the database tasks
            If ConfigHandler.GetConfigValue("UseWCFCommunication", False) = True Then
                ' The user name is built as FirstName + " " + LastName, so "First" and "Last" give
                ' "First Last". With String operands, + treats Nothing as empty, so a missing
                ' first name yields " Last".
                Response.Results = SerializationHelpers.Serialize(LocationDAL.AddUpdateOrDeleteLocation(Location, CInt(action), aui.FirstName + " " + aui.LastName))
            Else
                Response.ResultsObject = LocationDAL.AddUpdateOrDeleteLocation(Location, CInt(action), aui.FirstName + " " + aui.LastName)
            End If


            Response.MethodProcessed = Request.Method
            Response.Message = String.Empty
            Response.ResultError = 0
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ParkingProcessor.", "AddUpdateOrDeleteLocation"), ex)
            Response.Results = Nothing
            Response.Parameters.Clear()
            Response.MethodProcessed = Request.Method
            Response.Message = String.Format("An error ocurred on method {0}, ParkingProcessor.", "AddUpdateOrDeleteLocation")
            Response.ResultError = -1
        End Try


        Return Response
    End Function

#End Region

#Region "Guest Types"

    ''' <summary>
    ''' Reads no request parameters; the DAL receives "" as its only argument, so the result depends
    ''' only on the DAL and the result-shape setting.
    ''' </summary>
    Private Function RetrieveGuestTypes(ByVal Request As CVPSRequest) As CVPSResponse
        Dim Response As New CVPSResponse
        Dim GuestTypesDAL As New ParkingHandler.GuestTypesDAL

        Try
            'Parameters for query
            'Get parameters from request - no parameters at this time

            'Call the DAL to perfom the database tasks
            If ConfigHandler.GetConfigValue("UseWCFCommunication", False) = True Then
                Response.Results = SerializationHelpers.Serialize(GuestTypesDAL.RetrieveGuestTypes(""))
            Else
                Response.ResultsObject = GuestTypesDAL.RetrieveGuestTypes("")
            End If


            Response.MethodProcessed = Request.Method
            Response.Message = ""
            Response.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ParkingProcessor.", "RetrieveGuestTypes"), ex)
            Response.Results = Nothing
            Response.Parameters.Clear()
            Response.MethodProcessed = Request.Method
            Response.Message = String.Format("An error ocurred on method {0}, ParkingProcessor.", "RetrieveGuestTypes")
            Response.ResultError = -1
        End Try


        Return Response
    End Function

    ''' <summary>
    ''' Same shape as RetrieveGuestTypes, but the DAL method takes no arguments at all; Request is
    ''' used only to echo its Method.
    ''' </summary>
    Private Function RetrieveSystemGuestTypes(ByVal Request As CVPSRequest) As CVPSResponse
        Dim Response As New CVPSResponse
        Dim GuestTypesDAL As New ParkingHandler.GuestTypesDAL

        Try
            'Parameters for query
            'Get parameters from request - no parameters at this time

            'Call the DAL to perfom the database tasks
            If ConfigHandler.GetConfigValue("UseWCFCommunication", False) = True Then
                Response.Results = SerializationHelpers.Serialize(GuestTypesDAL.RetrieveSystemGuestTypes())
            Else
                Response.ResultsObject = GuestTypesDAL.RetrieveSystemGuestTypes()
            End If


            Response.MethodProcessed = Request.Method
            Response.Message = ""
            Response.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ParkingProcessor.", "RetrieveSystemGuestTypes"), ex)
            Response.Results = Nothing
            Response.Parameters.Clear()
            Response.MethodProcessed = Request.Method
            Response.Message = String.Format("An error ocurred on method {0}, ParkingProcessor.", "RetrieveSystemGuestTypes")
            Response.ResultError = -1
        End Try


        Return Response
    End Function

    ''' <summary>
    ''' Guarded like RetrieveFrontingArea: SystemGuestTypeID starts at 0, so a missing or
    ''' non-positive value returns -2 before the DAL is reached.
    ''' </summary>
    Private Function RetrieveSystemGuestType(ByVal Request As CVPSRequest) As CVPSResponse
        Dim Response As New CVPSResponse
        Dim SystemGuestTypeID As Integer = 0
        Dim GuestTypesDAL As New ParkingHandler.GuestTypesDAL

        Try
            'Get parameters from request
            If Request.Parameters.ContainsKey("SystemGuestTypeID") Then
                SystemGuestTypeID = CInt(Request.Parameters("SystemGuestTypeID"))
            End If
            If SystemGuestTypeID <= 0 Then
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "No system guest type ID supplied."
                Response.ResultError = -2
                Return Response
            End If

            'Call the DAL to perfom the database tasks
            If ConfigHandler.GetConfigValue("UseWCFCommunication", False) = True Then
                Response.Results = SerializationHelpers.Serialize(GuestTypesDAL.RetrieveSystemGuestType(SystemGuestTypeID))
            Else
                Response.ResultsObject = GuestTypesDAL.RetrieveSystemGuestType(SystemGuestTypeID)
            End If

            Response.MethodProcessed = Request.Method
            Response.Message = ""
            Response.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ParkingProcessor.", "RetrieveSystemGuestType"), ex)
            Response.Results = Nothing
            Response.Parameters.Clear()
            Response.MethodProcessed = Request.Method
            Response.Message = String.Format("An error ocurred on method {0}, ParkingProcessor.", "RetrieveSystemGuestType")
            Response.ResultError = -1
        End Try


        Return Response
    End Function

    ''' <summary>
    ''' Takes no parameters and passes "" to the DAL, like RetrieveGuestTypes; only the DAL method
    ''' differs.
    ''' </summary>
    Private Function RetrieveDefaultGuestType(ByVal Request As CVPSRequest) As CVPSResponse
        Dim Response As New CVPSResponse
        Dim GuestTypesDAL As New ParkingHandler.GuestTypesDAL

        Try
            'Parameters for query
            'Get parameters from request - no parameters at this time

            'Call the DAL to perfom the database tasks
            If ConfigHandler.GetConfigValue("UseWCFCommunication", False) = True Then
                Response.Results = SerializationHelpers.Serialize(GuestTypesDAL.RetrieveDefaultGuestType(""))
            Else
                Response.ResultsObject = GuestTypesDAL.RetrieveDefaultGuestType("")
            End If


            Response.MethodProcessed = Request.Method
            Response.Message = ""
            Response.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ParkingProcessor.", "RetrieveDefaultGuestType"), ex)
            Response.Results = Nothing
            Response.Parameters.Clear()
            Response.MethodProcessed = Request.Method
            Response.Message = String.Format("An error ocurred on method {0}, ParkingProcessor.", "RetrieveDefaultGuestType")
            Response.ResultError = -1
        End Try


        Return Response
    End Function

    Private Function RetrieveGuestType(ByVal Request As CVPSRequest) As CVPSResponse
        Dim Response As New CVPSResponse
        ' Declared without an initializer, but an Integer defaults to 0, so a missing key fails
        ' the <= 0 guard below exactly as an explicit 0 would.
        Dim GuestTypeID As Integer
        Dim GuestTypesDAL As New ParkingHandler.GuestTypesDAL

        Try
            'Get parameters from request
            If Request.Parameters.ContainsKey("GuestTypeID") Then
                GuestTypeID = CInt(Request.Parameters("GuestTypeID"))
            End If
            If GuestTypeID <= 0 Then
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "No guest type ID supplied."
                Response.ResultError = -2
                Return Response
            End If

            'Call the DAL to perfom the database tasks
            If ConfigHandler.GetConfigValue("UseWCFCommunication", False) = True Then
                Response.Results = SerializationHelpers.Serialize(GuestTypesDAL.RetrieveGuestType(GuestTypeID, ""))
            Else
                Response.ResultsObject = GuestTypesDAL.RetrieveGuestType(GuestTypeID, "")
            End If

            Response.MethodProcessed = Request.Method
            Response.Message = ""
            Response.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ParkingProcessor.", "RetrieveGuestType"), ex)
            Response.Results = Nothing
            Response.Parameters.Clear()
            Response.MethodProcessed = Request.Method
            Response.Message = String.Format("An error ocurred on method {0}, ParkingProcessor.", "RetrieveGuestType")
            Response.ResultError = -1
        End Try


        Return Response
    End Function

#End Region

#Region "Parties"

    Private Function RetrieveParty(ByVal Request As CVPSRequest) As CVPSResponse
        Dim Response As New CVPSResponse
        Dim PartiesDAL As New ParkingHandler.PartiesDAL
        ' _PartyID starts at -1 and is never validated. A missing key sends -1 to the DAL, and any
        ' supplied value, including 0 or a negative, is passed unchanged.
        Dim _PartyID As Integer = -1

        Try
            'Get parameters from request
            If Request.Parameters.ContainsKey("PartyID") Then
                _PartyID = CInt(Request.Parameters("PartyID"))
            End If

            'Call the DAL to perfom the database tasks
            If ConfigHandler.GetConfigValue("UseWCFCommunication", False) = True Then
                Response.Results = SerializationHelpers.Serialize(PartiesDAL.RetrieveParty(_PartyID, "", Nothing))
            Else
                Response.ResultsObject = PartiesDAL.RetrieveParty(_PartyID, "", Nothing)
            End If


            Response.MethodProcessed = Request.Method
            Response.Message = ""
            Response.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ParkingProcessor.", "RetrieveParty"), ex)
            Response.Results = Nothing
            Response.Parameters.Clear()
            Response.MethodProcessed = Request.Method
            Response.Message = String.Format("An error ocurred on method {0}, ParkingProcessor.", "RetrieveParty")
            Response.ResultError = -1
        End Try


        Return Response
    End Function

    ''' <summary>
    ''' Uses no request parameters; the full list comes straight from RetrieveParties.
    ''' </summary>
    Private Function RetrieveParties(ByVal Request As CVPSRequest) As CVPSResponse
        Dim Response As New CVPSResponse
        Dim PartiesDAL As New ParkingHandler.PartiesDAL

        Try
            'Call the DAL to perfom the database tasks
            If ConfigHandler.GetConfigValue("UseWCFCommunication", False) = True Then
                Response.Results = SerializationHelpers.Serialize(PartiesDAL.RetrieveParties())
            Else
                Response.ResultsObject = PartiesDAL.RetrieveParties()
            End If


            Response.MethodProcessed = Request.Method
            Response.Message = ""
            Response.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ParkingProcessor.", "RetrieveParties"), ex)
            Response.Results = Nothing
            Response.Parameters.Clear()
            Response.MethodProcessed = Request.Method
            Response.Message = String.Format("An error ocurred on method {0}, ParkingProcessor.", "RetrieveParties")
            Response.ResultError = -1
        End Try

        Return Response
    End Function

    Private Function RetrieveAvailableParties(ByVal Request As CVPSRequest) As CVPSResponse
        Dim Response As New CVPSResponse
        Dim PartiesDAL As New ParkingHandler.PartiesDAL

        ' If PartyDateTime is missing, _PartyDateTime keeps the Date default, midnight on 1
        ' January of year 1 (Date.MinValue), and that value is what the DAL receives.
        Dim _PartyDateTime As Date

        Try
            'Get parameters from request
            If Request.Parameters.ContainsKey("PartyDateTime") Then
                ' When the value is a string, CDate parses it by the current culture, so an
                ' ambiguous day/month string depends on the server's regional settings. An
                ' unparseable value throws and becomes -1.
                _PartyDateTime = CDate(Request.Parameters("PartyDateTime"))
            End If

            'Call the DAL to perfom the database tasks
            If ConfigHandler.GetConfigValue("UseWCFCommunication", False) = True Then
                Response.Results = SerializationHelpers.Serialize(PartiesDAL.RetrieveAvailableParties(_PartyDateTime))
            Else
                Response.ResultsObject = PartiesDAL.RetrieveAvailableParties(_PartyDateTime)
            End If


            Response.MethodProcessed = Request.Method
            Response.Message = ""
            Response.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ParkingProcessor.", "RetrieveAvailableParties"), ex)
            Response.Results = Nothing
            Response.Parameters.Clear()
            Response.MethodProcessed = Request.Method
            Response.Message = String.Format("An error ocurred on method {0}, ParkingProcessor.", "RetrieveAvailableParties")
            Response.ResultError = -1
        End Try

        Return Response
    End Function

    ''' <summary>
    ''' The only handler here whose success ResultError comes from the DAL rather than a fixed 0.
    ''' UserName defaults to String.Empty when the key is absent, and action defaults to 0.
    ''' </summary>
    Private Function AddUpdateOrDeleteParties(ByVal Request As CVPSRequest) As CVPSResponse
        Dim Response As New CVPSResponse
        Dim PartiesDAL As New ParkingHandler.PartiesDAL

        Dim action As Integer
        Dim Party As New Party
        Dim UserName As String = String.Empty
        Dim ApiErrorCode As Integer

        Try
            'Get parameters from request
            If Request.Parameters.ContainsKey("Action") Then
                action = CInt(Request.Parameters("Action"))
            End If
            If Request.Parameters.ContainsKey("Party") Then
                ' A Party object is taken from the dictionary by implicit conversion; a value of
                ' another type throws and is reported as -1, and an absent key leaves a new, empty
                ' Party.
                Party = Request.Parameters("Party")
            End If
            If Request.Parameters.ContainsKey("UserName") Then
                UserName = CStr(Request.Parameters("UserName"))
            End If

            'Call the DAL to perfom the database tasks
            If ConfigHandler.GetConfigValue("UseWCFCommunication", False) = True Then
                ' ApiErrorCode is passed into the DAL call in both branches; it starts at 0 and
                ' can differ afterwards only if the DAL writes to it through that argument.
                Response.Results = SerializationHelpers.Serialize(PartiesDAL.AddUpdateOrDeleteParties(Party, CInt(action), UserName, ApiErrorCode))
            Else
                Response.ResultsObject = PartiesDAL.AddUpdateOrDeleteParties(Party, CInt(action), UserName, ApiErrorCode)
            End If


            Response.MethodProcessed = Request.Method
            Response.Message = String.Empty
            ' A nonzero code from the DAL is returned with an empty Message while Results or
            ' ResultsObject still carries the DAL's return value, so callers must check
            ' ResultError before trusting the result.
            Response.ResultError = ApiErrorCode
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ParkingProcessor.", "AddUpdateOrDeleteParties"), ex)
            Response.Results = Nothing
            Response.Parameters.Clear()
            Response.MethodProcessed = Request.Method
            Response.Message = String.Format("An error ocurred on method {0}, ParkingProcessor.", "AddUpdateOrDeleteParties")
            Response.ResultError = -1
        End Try


        Return Response
    End Function

#End Region

#End Region

End Class

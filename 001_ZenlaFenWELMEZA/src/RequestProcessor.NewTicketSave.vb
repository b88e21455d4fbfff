Imports ZenlaFen.Logging.Utilities
Imports ZenlaFen.CVPS_Objects
Imports CommonUtilities
Imports CommonUtilities.SerializationHelper
Imports System.Web

Imports System.Data.SqlClient
Imports System.Web.Services
Imports System.ServiceModel
Imports ZenlaFen.EvvoTia
Imports ZenlaFen.CVPS_DAL
Imports ZenlaFen.CVPS_DAL.SystemHandler
Imports ZenlaFen.CVPS_DAL.ParkingHandler
Imports ZenlaFen.CVPS_DAL.CustomerHandler
Imports ZenlaFen.CVPS_DAL.ValetHandler
Imports ZenlaFen.CVPS_DAL.ReportingHandler
Imports ZenlaFen.WELMEZA.CVPSSASCService
Imports System.Net.Json

Partial Public Class RequestProcessor

    ''' <summary>
    ''' Saves a valet ticket sent as serialized bytes, after first reconciling the vehicle and
    ''' driver records it refers to. The ticket is rejected with ResultError -2 when it is absent
    ''' and -3 when its number is blank. Make, model or color IDs the database rejects are reset to
    ''' 0. The vehicle is then found by ID or plate and updated or created, and a driver is created
    ''' or updated; the resulting VehicleID and DriverID are written back into the ticket before
    ''' TicketsDAL.SaveNewTicket stores it. Three separately guarded steps then may send a
    ''' ticketless SMS link, publish a parked event and post a self-parking entry, and their
    ''' failures are only logged.
    ''' </summary>
    Public Function SaveNewTicket(ByVal Request As CVPSRequest) As CVPSResponse
        ' The response starts blank. Each early return fills MethodProcessed, Message and
        ' ResultError itself, and the success path sets them only after the ticket is stored.
        Dim response As New CVPSResponse
        Dim oTicket As TicketInformation = Nothing
        ' The same TicketsDAL instance saves the ticket and later rereads it by parking
        ' transaction ID in both the publish step and the self-parking step.
        Dim dTicketsDAL As New TicketsDAL()
        Dim bCheckEmployeeTime As Boolean = False
        Dim bIsDashPass As Boolean = False
        Dim sConnectionString As String = String.Empty
        Dim sServiceCallerId As String = String.Empty
        ' This only receives the Boolean returned by UpdateDriverTicketInfo. It is logged and
        ' never checked, so a False result does not stop the ticket save.
        Dim dSaveTicketResBool As Boolean
        ' One config reader serves every settings lookup in the method: company name, the
        ' ticketless switch and URL, event publishing, property ID and the self-parking system.
        ' Each lookup passes its own default value.
        Dim csiDAL As New ConfigSystemItemsDAL()

        Try
            _log.Info("********* Entering Save New Ticket ***********")
            ' The Ticket parameter must be a Byte array. Any other type makes DirectCast throw,
            ' and the outer Catch turns that into ResultError -1 rather than the -2 used for a
            ' missing ticket.
            If Request.Parameters.ContainsKey("Ticket") Then
                oTicket = SerializationHelpers.Deserialize(Of TicketInformation)(DirectCast(Request.Parameters("Ticket"), Byte()))
            End If
            If Request.Parameters.ContainsKey("IsDashPass") Then
                ' A missing key leaves the False default. A present value goes through CBool, so a
                ' value that cannot convert throws and ends in ResultError -1.
                bIsDashPass = CBool(Request.Parameters("IsDashPass"))
            End If
            If Request.Parameters.ContainsKey("ConnectionString") Then
                ' Without this key the connection string stays String.Empty, and that value is
                ' passed as it is to every DAL call below.
                sConnectionString = CStr(Request.Parameters("ConnectionString"))
            End If
            If Request.Parameters.ContainsKey("ServiceCallerId") Then
                sServiceCallerId = CStr(Request.Parameters("ServiceCallerId"))
            End If

            ' This check comes before any member of the ticket is read, so an absent ticket
            ' returns -2 instead of failing on a null reference.
            If oTicket Is Nothing Then
                response.Results = Nothing
                response.MethodProcessed = Request.Method
                response.Message = "No ticket supplied."
                response.ResultError = -2
                Return response
            End If
            _log.Info(String.Format("{0}:{1}", "Ticket:", oTicket.TicketNumber))

            ' Logging has its own Try. A failure while reading the DeviceID setting or any ticket
            ' field is logged and the save carries on.
            Try
                _log.Info(String.Format("{0}:{1}", "DeviceID:", ConfigHandler.GetConfigValue(Of String)("DeviceID", "Not able to retrieve.")))
                _log.Info(String.Format("{0}:{1}", "DriverID:", oTicket.DriverID))
                _log.Info(String.Format("{0}:{1}", "VehicleID:", oTicket.VehicleID))
                _log.Info(String.Format("{0}:{1}", "LicensePlate:", oTicket.License))
                _log.Info(String.Format("{0}:{1}", "GuestFirstName:", oTicket.GuestFirstName))
                _log.Info(String.Format("{0}:{1}", "GuestLastName:", oTicket.GuestLastName))
                _log.Info(String.Format("{0}:{1}", "Email:", oTicket.Email))
            Catch ex As Exception
                _log.Info("Not able to log any value information.", ex)
            End Try

            ' A ticket number of only spaces, such as "   ", trims to empty and returns -3. A
            ' Nothing number makes Trim throw, which the outer Catch reports as -1.
            If oTicket.TicketNumber.Trim() = String.Empty Then
                response.Results = Nothing
                response.MethodProcessed = Request.Method
                response.Message = "No ticket number. Ticket number is required."
                response.ResultError = -3
                Return response
            End If

            ' This flag is only passed through to TicketsDAL.SaveNewTicket. It has no effect on
            ' the vehicle and driver steps.
            If Request.Parameters.ContainsKey("CheckEmployeeTime") Then
                bCheckEmployeeTime = CBool(Request.Parameters("CheckEmployeeTime"))
            Else
                bCheckEmployeeTime = False
            End If

            ' Blank names are normalized to String.Empty so later Replace and String.Format calls
            ' never see Nothing. For example, first name Nothing and last name "Smith" produce the
            ' driver name " Smith".
            If String.IsNullOrEmpty(oTicket.GuestLastName) Then
                oTicket.GuestLastName = String.Empty
            End If
            If String.IsNullOrEmpty(oTicket.GuestFirstName) Then
                oTicket.GuestFirstName = String.Empty
            End If
            '''''''''''''''''''''''''''''''''''''''''''''''''

            Dim dalVehicles As New VehiclesDAL()
            ' Each nonzero lookup ID is checked against the database. An invalid one is reset to 0
            ' and its description cleared; for example, MakeID 57 not found becomes MakeID 0 with
            ' MakeDesc "". An ID of 0 already means none and is not looked up. These resets happen
            ' before the plate match below, which compares these IDs.
            If oTicket.MakeID <> 0 Then
                Dim isValidMake As Boolean = dalVehicles.IsValidVehicleMake(oTicket.MakeID, sConnectionString)
                If isValidMake = False Then
                    oTicket.MakeID = 0
                    oTicket.MakeDesc = String.Empty
                End If
            End If
            If oTicket.ModelID <> 0 Then
                Dim isValidModel As Boolean = dalVehicles.IsValidVehicleModel(oTicket.ModelID, sConnectionString)
                If isValidModel = False Then
                    oTicket.ModelID = 0
                    oTicket.ModelDesc = String.Empty
                End If
            End If
            If oTicket.ColorID <> 0 Then
                Dim isValidColor As Boolean = dalVehicles.IsValidVehicleColor(oTicket.ColorID, sConnectionString)
                If isValidColor = False Then
                    oTicket.ColorID = 0
                    oTicket.ColorDesc = String.Empty
                End If
            End If
            dalVehicles = Nothing
            '''''''''''''''''''''''''''''''''''''''''

            Dim dalVehicleRequest As New VehicleRequestsDAL()
            ' The list holds every vehicle returned for the plate. The variable vehicle stays
            ' Nothing unless a vehicle is chosen by exact attributes or loaded by ID, and Nothing
            ' later selects the creation path.
            Dim dalVehicles1 As List(Of Vehicle) = Nothing
            Dim vehicle As Vehicle = Nothing

            ' A VehicleID of 0 means the caller did not choose an existing vehicle. The vehicle is
            ' then looked for by license plate and state.
            If oTicket.VehicleID = 0 Then
                _log.Info("oTicket.VehicleID = 0")
                'Retrieve the vehicle by license
                If Not String.IsNullOrEmpty(oTicket.License) Then

                    _log.Info(String.Format("Not String.IsNullOrEmpty(oTicket.License):{0}", oTicket.License))
                    ' Several stored vehicles can share a plate and state. The first whose make,
                    ' model and color IDs all equal the ticket's IDs is reused. For example, if
                    ' plate ABC123 returns colors 3 and 5 and the ticket has color 5, the second
                    ' vehicle is used. If none matches, vehicle stays Nothing and a new vehicle is
                    ' created below.
                    dalVehicles1 = dalVehicleRequest.RetrieveVehicleByLicensePlate(oTicket.License, oTicket.LicenseStateAbbrev, sConnectionString)
                    If Not dalVehicles1 Is Nothing Then
                        For i As Integer = 0 To dalVehicles1.Count - 1
                            ' All three IDs must be equal, and 0 counts as a value. A ticket whose
                            ' color was reset to 0 above only matches stored vehicles that also
                            ' have color 0.
                            If dalVehicles1(i).MakeID = oTicket.MakeID And dalVehicles1(i).ModelID = oTicket.ModelID And dalVehicles1(i).ColorID = oTicket.ColorID Then
                                vehicle = dalVehicles1(i)
                                Exit For
                            End If
                        Next
                    End If
                Else
                    ' Without a plate no vehicle record can be created below, because that path
                    ' requires a license. The entered descriptions are therefore kept on the
                    ' ticket's own New*Desc fields.
                    oTicket.NewMakeDesc = oTicket.MakeDesc
                    oTicket.NewModelDesc = oTicket.ModelDesc
                    oTicket.NewColorDesc = oTicket.ColorDesc
                End If
            Else
                ' An explicit VehicleID is loaded directly. If that lookup returns Nothing, flow
                ' falls into the creation branch below just as an unmatched plate does.
                vehicle = dalVehicleRequest.RetrieveVehicle(oTicket.VehicleID, sConnectionString)
            End If
            ' There are three outcomes. With no vehicle and a plate, a vehicle is created and then
            ' a driver. With no vehicle and no plate, only a driver is handled. With a found
            ' vehicle, it is updated and then its driver.
            If vehicle Is Nothing Then
                _log.Info(String.Format("{0}", "vehicle Is Nothing"))
                If Not String.IsNullOrEmpty(oTicket.License) Then
                    _log.Info(String.Format("{0}:{1}", "Not String.IsNullOrEmpty(oTicket.License)", oTicket.License))
                    ' The new vehicle is built from the plate and state, then filled from the
                    ' ticket. SaveNewVehicle's returned ID becomes the ticket's VehicleID, so the
                    ' driver and the saved ticket both point at the new row.
                    vehicle = dalVehicleRequest.InitializeVehicle(oTicket.License, oTicket.LicenseStateAbbrev, sConnectionString)
                    vehicle.MakeID = oTicket.MakeID
                    vehicle.ModelID = oTicket.ModelID
                    vehicle.ColorID = oTicket.ColorID
                    vehicle.Notes = oTicket.VehicleNote
                    vehicle.VIN = oTicket.VIN
                    vehicle.IsRental = oTicket.IsRental
                    vehicle.NewMakeDesc = oTicket.MakeDesc
                    vehicle.NewColorDesc = oTicket.ColorDesc
                    vehicle.NewModelDesc = oTicket.ModelDesc
                    ' The ticket's DriverID is copied as it is, possibly 0 or negative, because
                    ' any new driver is only created after the vehicle is saved.
                    vehicle.DriverID = oTicket.DriverID
                    oTicket.VehicleID = dalVehicleRequest.SaveNewVehicle(vehicle, sConnectionString)
                    Dim dalDrivers As New DriversDAL()
                    Dim driver As Driver = Nothing
                    ' A DriverID below 1 means no known driver, so one is created. The same
                    ' create-or-update logic is repeated in each of the three vehicle outcomes.
                    If oTicket.DriverID < 1 Then
                        Dim isValidInsert As Boolean = True
                        ' When the configured company name, lowercased, contains this substring, a
                        ' new driver is only created if a guest last name is present. Every other
                        ' company always gets a driver. When creation is skipped, DriverID stays
                        ' below 1 and the ticket is saved with it.
                        Dim companyName As String = csiDAL.GetConfigByKey("company_name", "", -1, Nothing, sConnectionString).ConfigValue.ToLower()
                        If companyName.Contains("pribetix") Then
                            If Not String.IsNullOrEmpty(oTicket.GuestLastName) Then
                                isValidInsert = True
                            Else
                                isValidInsert = False
                            End If
                        End If
                        If isValidInsert Then
                            _log.Info(String.Format("oTicket.DriverID < 1 "))

                            _log.Info(String.Format("{0}:{1}", "GuestFirstName", oTicket.GuestFirstName))
                            _log.Info(String.Format("{0}:{1}", "GuestLastName", oTicket.GuestLastName))
                            ' The driver is initialized from "First Last" with commas removed from
                            ' both parts. For example, first "Mary" and last "Smith, Jr." give
                            ' "Mary Smith Jr.".
                            driver = dalDrivers.InitializeDriver(String.Format("{0} {1}", oTicket.GuestFirstName.Replace(",", ""), oTicket.GuestLastName.Replace(",", "")))
                            If oTicket.DriverNote <> String.Empty Then
                                driver.Notes = oTicket.DriverNote
                            End If

                            driver.PlayerCard = oTicket.PlayerCard
                            driver.PlayerCardLevel = oTicket.PlayerCardLevel
                            driver.FrequentFlyer = oTicket.FrequentFlyer
                            driver.FrequentFlyerAirline = oTicket.FrequentFlyerAirline
                            ' VehicleID here is the ID SaveNewVehicle just returned, which links
                            ' the new driver to the new vehicle.
                            driver.VehicleID = oTicket.VehicleID
                            driver.VIPNumber = oTicket.VIPNumber
                            driver.LicenseNumber = oTicket.LicenseNumber
                            driver.PassportNumber = oTicket.PassportNumber
                            driver.CreditCard = oTicket.CreditCard
                            driver.SecurityRequirementID = oTicket.SecurityRequirementID
                            driver.SecurityRequirementType = oTicket.SecurityRequirementType
                            driver.SecurityRequirementValue = oTicket.SecurityRequirementValue
                            driver.Phone = oTicket.Phone
                            driver.FFFirstName = oTicket.FFFirstName
                            driver.FFLastName = oTicket.FFLastName
                            driver.Email = oTicket.Email
                            ' The returned ID is written back so the saved ticket references the
                            ' newly created driver.
                            oTicket.DriverID = dalDrivers.SaveNewDriver(driver, sConnectionString)
                            _log.Info(String.Format("{0}", "oTicket.DriverID = dalDrivers.SaveNewDriver(driver)"))
                            _log.Info(String.Format("{0}:{1}", "oTicket.DriverID", oTicket.DriverID))
                        End If
                    ElseIf oTicket.DriverID > 0 And (Not String.IsNullOrEmpty(oTicket.GuestFirstName) Or Not String.IsNullOrEmpty(oTicket.GuestLastName)) Then
                        _log.Info(String.Format("oTicket.DriverID > 0 And (Not String.IsNullOrEmpty(oTicket.GuestFirstName) Or Not String.IsNullOrEmpty(oTicket.GuestLastName))"))
                        _log.Info(String.Format("{0}:{1}", "DriverID", oTicket.DriverID))
                        _log.Info(String.Format("{0}:{1}", "GuestFirstName", oTicket.GuestFirstName))
                        _log.Info(String.Format("{0}:{1}", "GuestLastName", oTicket.GuestLastName))
                        ' The driver is reloaded so fields not taken from the ticket keep their
                        ' stored values. Notes change only for a non-empty note, and in Visual
                        ' Basic a Nothing note also compares equal to String.Empty. Every other
                        ' field below is overwritten even with empty values.
                        driver = dalDrivers.RetrieveDriver(oTicket.DriverID, sConnectionString, "")
                        If oTicket.DriverNote <> String.Empty Then
                            driver.Notes = oTicket.DriverNote
                        End If

                        ' Names are replaced unconditionally here. After the normalization above,
                        ' a blank guest name clears the stored name to an empty string.
                        driver.LastName = oTicket.GuestLastName.Replace(",", "")
                        driver.FirstName = oTicket.GuestFirstName.Replace(",", "")
                        driver.PlayerCard = oTicket.PlayerCard
                        driver.PlayerCardLevel = oTicket.PlayerCardLevel
                        driver.FrequentFlyer = oTicket.FrequentFlyer
                        driver.FrequentFlyerAirline = oTicket.FrequentFlyerAirline
                        driver.VehicleID = oTicket.VehicleID
                        driver.VIPNumber = oTicket.VIPNumber
                        driver.LicenseNumber = oTicket.LicenseNumber
                        driver.PassportNumber = oTicket.PassportNumber
                        driver.CreditCard = oTicket.CreditCard
                        driver.SecurityRequirementID = oTicket.SecurityRequirementID
                        driver.SecurityRequirementType = oTicket.SecurityRequirementType
                        driver.SecurityRequirementValue = oTicket.SecurityRequirementValue
                        driver.Phone = oTicket.Phone
                        driver.FFFirstName = oTicket.FFFirstName
                        driver.FFLastName = oTicket.FFLastName
                        driver.Email = oTicket.Email
                        dalDrivers.UpdateDriver(driver, sConnectionString)
                        _log.Info(String.Format("{0}", "dalDrivers.UpdateDriver(driver)"))
                        ' The driver's visit count rises only when the ticket asks for it, and
                        ' only after the update has been written.
                        If oTicket.IncrementDriverVisitCount Then
                            'Increment Visit count.
                            dalDrivers.IncrementDriverVisit(driver.DriverID, sConnectionString)
                        End If
                        oTicket.DriverID = driver.DriverID
                    End If
                    dalDrivers = Nothing
                    driver = Nothing
                Else
                    ' No vehicle was found and there is no plate, so no vehicle row is made. The
                    ' driver gets whatever VehicleID the ticket holds: 0 on the plate path, or the
                    ' requested ID that could not be loaded.
                    Dim dalDrivers As New DriversDAL()
                    Dim driver As Driver = Nothing
                    If oTicket.DriverID < 1 Then
                        _log.Info(String.Format("{0}", "oTicket.DriverID < 1 And (Not String.IsNullOrEmpty(oTicket.GuestFirstName) Or Not String.IsNullOrEmpty(oTicket.GuestLastName))"))
                        _log.Info(String.Format("{0}:{1}", "GuestFirstName", oTicket.GuestFirstName))
                        _log.Info(String.Format("{0}:{1}", "GuestLastName", oTicket.GuestLastName))
                        Dim isValidInsert As Boolean = True
                        ' The company-specific last-name requirement here matches the one in the
                        ' creation branch above.
                        Dim companyName As String = csiDAL.GetConfigByKey("company_name", "", -1, Nothing, sConnectionString).ConfigValue.ToLower()
                        If companyName.Contains("pribetix") Then
                            If Not String.IsNullOrEmpty(oTicket.GuestLastName) Then
                                isValidInsert = True
                            Else
                                isValidInsert = False
                            End If
                        End If
                        If isValidInsert Then
                            driver = dalDrivers.InitializeDriver(String.Format("{0} {1}", oTicket.GuestFirstName.Replace(",", ""), oTicket.GuestLastName.Replace(",", "")))
                            _log.Info(String.Format("{0}", "dalDrivers.InitializeDriver"))
                            If oTicket.DriverNote <> String.Empty Then
                                driver.Notes = oTicket.DriverNote
                            End If

                            driver.VehicleID = oTicket.VehicleID
                            driver.PlayerCard = oTicket.PlayerCard
                            driver.PlayerCardLevel = oTicket.PlayerCardLevel
                            driver.FrequentFlyer = oTicket.FrequentFlyer
                            driver.FrequentFlyerAirline = oTicket.FrequentFlyerAirline
                            driver.VIPNumber = oTicket.VIPNumber
                            driver.LicenseNumber = oTicket.LicenseNumber
                            driver.PassportNumber = oTicket.PassportNumber
                            driver.CreditCard = oTicket.CreditCard
                            driver.SecurityRequirementID = oTicket.SecurityRequirementID
                            driver.SecurityRequirementType = oTicket.SecurityRequirementType
                            driver.SecurityRequirementValue = oTicket.SecurityRequirementValue
                            driver.Phone = oTicket.Phone
                            driver.FFFirstName = oTicket.FFFirstName
                            driver.FFLastName = oTicket.FFLastName
                            driver.Email = oTicket.Email
                            oTicket.DriverID = dalDrivers.SaveNewDriver(driver, sConnectionString)
                            _log.Info(String.Format("{0}", "oTicket.DriverID = dalDrivers.SaveNewDriver(driver)"))
                            _log.Info(String.Format("{0}:{1}", "oTicket.DriverID", oTicket.DriverID))
                        End If
                    ElseIf oTicket.DriverID > 0 And (Not String.IsNullOrEmpty(oTicket.GuestFirstName) Or Not String.IsNullOrEmpty(oTicket.GuestLastName)) Then
                        _log.Info(String.Format("{0}", "oTicket.DriverID > 0 And (Not String.IsNullOrEmpty(oTicket.GuestFirstName) Or Not String.IsNullOrEmpty(oTicket.GuestLastName))"))
                        _log.Info(String.Format("{0}:{1}", "DriverID", oTicket.DriverID))
                        ' This updates an existing driver the same way as the creation branch. The
                        ' reloaded record is overwritten with ticket values, and both names are
                        ' replaced even when blank.
                        driver = dalDrivers.RetrieveDriver(oTicket.DriverID, sConnectionString, "")
                        If oTicket.DriverNote <> String.Empty Then
                            driver.Notes = oTicket.DriverNote
                        End If

                        driver.LastName = oTicket.GuestLastName.Replace(",", "")
                        driver.FirstName = oTicket.GuestFirstName.Replace(",", "")
                        driver.PlayerCard = oTicket.PlayerCard
                        driver.PlayerCardLevel = oTicket.PlayerCardLevel
                        driver.FrequentFlyer = oTicket.FrequentFlyer
                        driver.FrequentFlyerAirline = oTicket.FrequentFlyerAirline
                        driver.VehicleID = oTicket.VehicleID
                        driver.VIPNumber = oTicket.VIPNumber
                        driver.LicenseNumber = oTicket.LicenseNumber
                        driver.PassportNumber = oTicket.PassportNumber
                        driver.CreditCard = oTicket.CreditCard
                        driver.SecurityRequirementID = oTicket.SecurityRequirementID
                        driver.SecurityRequirementType = oTicket.SecurityRequirementType
                        driver.SecurityRequirementValue = oTicket.SecurityRequirementValue
                        driver.Phone = oTicket.Phone
                        driver.FFFirstName = oTicket.FFFirstName
                        driver.FFLastName = oTicket.FFLastName
                        driver.Email = oTicket.Email
                        dalDrivers.UpdateDriver(driver, sConnectionString)
                        _log.Info(String.Format("{0}", "dalDrivers.UpdateDriver(driver)"))
                        If oTicket.IncrementDriverVisitCount Then
                            'Increment Visit count.
                            dalDrivers.IncrementDriverVisit(driver.DriverID, sConnectionString)
                        End If
                        oTicket.DriverID = driver.DriverID

                    End If
                    dalDrivers = Nothing
                    driver = Nothing
                End If
            Else
                ' For an existing vehicle, the ticket's make, model, color, notes, VIN, rental
                ' flag and plate fields overwrite the stored values unconditionally.
                _log.Info(String.Format("{0}", "Not vehicle Is Nothing"))
                vehicle.MakeID = oTicket.MakeID
                vehicle.ModelID = oTicket.ModelID
                vehicle.ColorID = oTicket.ColorID
                vehicle.Notes = oTicket.VehicleNote
                vehicle.VIN = oTicket.VIN
                vehicle.IsRental = oTicket.IsRental
                vehicle.NewMakeDesc = oTicket.MakeDesc
                vehicle.NewColorDesc = oTicket.ColorDesc
                vehicle.NewModelDesc = oTicket.ModelDesc
                vehicle.License = oTicket.License
                vehicle.LicenseNormalized = oTicket.LicenseNormalized
                vehicle.LicenseStateAbbrev = oTicket.LicenseStateAbbrev
                ' The ticket adopts the stored vehicle's ID. This matters when the vehicle was
                ' found by plate and the ticket arrived with VehicleID 0.
                oTicket.VehicleID = vehicle.VehicleID
                ' Only a positive DriverID reassigns the vehicle's owner. For example, DriverID 42
                ' sets vehicle.DriverID to 42, which makes the equality test below true. DriverID
                ' 0 always goes to the Else branch.
                If oTicket.DriverID > 0 Then
                    _log.Info(String.Format("{0}", "oTicket.DriverID > 0"))
                    _log.Info(String.Format("{0}:{1}", "oTicket.DriverID", oTicket.DriverID))
                    vehicle.DriverID = oTicket.DriverID
                End If
                ' The vehicle update is written before its visit count is incremented and before
                ' the driver is handled.
                dalVehicleRequest.AddUpdateOrDeleteVehicle(vehicle, CommonUtilities.Enums.Actions.Update, String.Empty, sConnectionString)
                _log.Info(String.Format("{0}", "dalVehicles.AddUpdateOrDeleteVehicle(vehicle, Enums.Actions.Update, String.Empty)"))
                ' The vehicle's visit count is incremented every time an existing vehicle is
                ' reused. Newly created vehicles do not pass through this step, and the driver's
                ' count depends on IncrementDriverVisitCount.
                dalVehicleRequest.IncrementVisitCount(vehicle.VehicleID, sConnectionString)
                _log.Info(String.Format("{0}", "dalVehicles.IncrementVisitCount(vehicle.VehicleID)"))

                Dim dalDrivers As New DriversDAL()
                Dim driver As New Driver()
                ' This branch runs when the ticket names a positive driver that is now the
                ' vehicle's owner. In this case the driver is saved through
                ' UpdateDriverTicketInfo, not UpdateDriver.
                If oTicket.DriverID <> 0 And vehicle.DriverID = oTicket.DriverID Then
                    _log.Info(String.Format("{0}", "oTicket.DriverID <> 0 And vehicle.DriverID = oTicket.DriverID"))
                    _log.Info(String.Format("{0}:{1}", "oTicket.DriverID", oTicket.DriverID))
                    ' Unlike the other update branches, names are only replaced here when the
                    ' ticket supplies them, so blank guest names keep the stored ones.
                    driver = dalDrivers.RetrieveDriver(oTicket.DriverID, sConnectionString, "")
                    driver.DriverID = oTicket.DriverID
                    If Not String.IsNullOrEmpty(oTicket.GuestFirstName) Then
                        driver.FirstName = oTicket.GuestFirstName.Replace(",", "")
                    End If
                    If Not String.IsNullOrEmpty(oTicket.GuestLastName) Then
                        driver.LastName = oTicket.GuestLastName.Replace(",", "")
                    End If
                    If oTicket.DriverNote <> String.Empty Then
                        driver.Notes = oTicket.DriverNote
                    End If
                    driver.PlayerCard = oTicket.PlayerCard
                    driver.PlayerCardLevel = oTicket.PlayerCardLevel
                    driver.FrequentFlyer = oTicket.FrequentFlyer
                    driver.FrequentFlyerAirline = oTicket.FrequentFlyerAirline
                    ' The ticket's VehicleID is set again from the stored vehicle so the driver
                    ' record links to that vehicle.
                    oTicket.VehicleID = vehicle.VehicleID
                    driver.VehicleID = oTicket.VehicleID
                    driver.VIPNumber = oTicket.VIPNumber
                    driver.LicenseNumber = oTicket.LicenseNumber
                    driver.PassportNumber = oTicket.PassportNumber
                    driver.SecurityRequirementID = oTicket.SecurityRequirementID
                    driver.SecurityRequirementType = oTicket.SecurityRequirementType
                    driver.SecurityRequirementValue = oTicket.SecurityRequirementValue
                    driver.Phone = oTicket.Phone
                    driver.FFFirstName = oTicket.FFFirstName
                    driver.FFLastName = oTicket.FFLastName
                    driver.Email = oTicket.Email
                    dSaveTicketResBool = dalDrivers.UpdateDriverTicketInfo(driver, sConnectionString)
                    _log.Info(String.Format("{0}:{1}", "dDal.UpdateDriverTicketInfo(d)", dSaveTicketResBool.ToString))
                    If oTicket.IncrementDriverVisitCount Then
                        'Increment Visit count.
                        dalDrivers.IncrementDriverVisit(driver.DriverID, sConnectionString)
                    End If
                    driver = Nothing
                    dalDrivers = Nothing
                Else
                    _log.Info(String.Format("{0}", "oTicket.DriverID = 0 And vehicle.DriverID = oTicket.DriverID"))
                    Dim dalDrivers1 As New DriversDAL()
                    Dim driver1 As Driver = Nothing
                    ' The ticket has no usable driver for the existing vehicle, so a new driver is
                    ' created. The company-specific last-name rule applies as it does elsewhere.
                    If oTicket.DriverID < 1 Then
                        Dim isValidInsert As Boolean = True
                        Dim companyName As String = csiDAL.GetConfigByKey("company_name", "", -1, Nothing, sConnectionString).ConfigValue.ToLower()
                        If companyName.Contains("pribetix") Then
                            If Not String.IsNullOrEmpty(oTicket.GuestLastName) Then
                                isValidInsert = True
                            Else
                                isValidInsert = False
                            End If
                        End If
                        If isValidInsert Then
                            _log.Info(String.Format("{0}", "oTicket.DriverID < 1 And (Not String.IsNullOrEmpty(oTicket.GuestFirstName) Or Not String.IsNullOrEmpty(oTicket.GuestLastName))"))
                            _log.Info(String.Format("{0}:{1}", "GuestFirstName", oTicket.GuestFirstName))
                            _log.Info(String.Format("{0}:{1}", "GuestLastName", oTicket.GuestLastName))
                            driver1 = dalDrivers1.InitializeDriver(String.Format("{0} {1}", oTicket.GuestFirstName, oTicket.GuestLastName))
                            _log.Info(String.Format("{0}", " driver = dalDrivers.InitializeDriver(String.Format(""{0} {1}"", oTicket.GuestFirstName, oTicket.GuestLastName))"))
                            If oTicket.DriverNote <> String.Empty Then
                                driver1.Notes = oTicket.DriverNote
                            End If

                            driver1.VehicleID = oTicket.VehicleID
                            driver1.PlayerCard = oTicket.PlayerCard
                            driver1.PlayerCardLevel = oTicket.PlayerCardLevel
                            driver1.FrequentFlyer = oTicket.FrequentFlyer
                            driver1.FrequentFlyerAirline = oTicket.FrequentFlyerAirline
                            driver1.VIPNumber = oTicket.VIPNumber
                            driver1.LicenseNumber = oTicket.LicenseNumber
                            driver1.PassportNumber = oTicket.PassportNumber
                            driver1.CreditCard = oTicket.CreditCard
                            driver1.SecurityRequirementID = oTicket.SecurityRequirementID
                            driver1.SecurityRequirementType = oTicket.SecurityRequirementType
                            driver1.SecurityRequirementValue = oTicket.SecurityRequirementValue
                            driver1.Phone = oTicket.Phone
                            driver1.FFFirstName = oTicket.FFFirstName
                            driver1.FFLastName = oTicket.FFLastName
                            driver1.Email = oTicket.Email
                            _log.Info(String.Format("{0}", "oTicket.DriverID = dalDrivers.SaveNewDriver(driver)"))
                            ' The new driver's ID is written back into the ticket before the
                            ' ticket itself is saved.
                            oTicket.DriverID = dalDrivers1.SaveNewDriver(driver1, sConnectionString)
                            _log.Info(String.Format("{0}:{1}", "oTicket.DriverID", oTicket.DriverID))
                        End If
                    ElseIf oTicket.DriverID > 0 And (Not String.IsNullOrEmpty(oTicket.GuestFirstName) Or Not String.IsNullOrEmpty(oTicket.GuestLastName)) Then
                        _log.Info(
                            String.Format("{0}", " oTicket.DriverID > 0 And (Not String.IsNullOrEmpty(oTicket.GuestFirstName) Or Not String.IsNullOrEmpty(oTicket.GuestLastName)) "))
                        _log.Info(String.Format("{0}:{1}", "GuestFirstName", oTicket.GuestFirstName))
                        _log.Info(String.Format("{0}:{1}", "GuestLastName", oTicket.GuestLastName))
                        ' This updates the driver in the same way as the other update branches,
                        ' replacing both names even when blank.
                        driver1 = dalDrivers1.RetrieveDriver(oTicket.DriverID, sConnectionString, "")
                        _log.Info(String.Format("{0}:{1}", "oTicket.DriverID", oTicket.DriverID))
                        If oTicket.DriverNote <> String.Empty Then
                            driver1.Notes = oTicket.DriverNote
                        End If

                        driver1.LastName = oTicket.GuestLastName.Replace(",", "")
                        driver1.FirstName = oTicket.GuestFirstName.Replace(",", "")
                        driver1.PlayerCard = oTicket.PlayerCard
                        driver1.PlayerCardLevel = oTicket.PlayerCardLevel
                        driver1.FrequentFlyer = oTicket.FrequentFlyer
                        driver1.FrequentFlyerAirline = oTicket.FrequentFlyerAirline
                        driver1.VehicleID = oTicket.VehicleID
                        driver1.VIPNumber = oTicket.VIPNumber
                        driver1.LicenseNumber = oTicket.LicenseNumber
                        driver1.PassportNumber = oTicket.PassportNumber
                        driver1.CreditCard = oTicket.CreditCard
                        driver1.SecurityRequirementID = oTicket.SecurityRequirementID
                        driver1.SecurityRequirementType = oTicket.SecurityRequirementType
                        driver1.SecurityRequirementValue = oTicket.SecurityRequirementValue
                        driver1.Phone = oTicket.Phone
                        driver1.FFFirstName = oTicket.FFFirstName
                        driver1.FFLastName = oTicket.FFLastName
                        driver1.Email = oTicket.Email
                        dalDrivers1.UpdateDriver(driver1, sConnectionString)
                        'Increment Visit count.
                        If oTicket.IncrementDriverVisitCount Then dalDrivers1.IncrementDriverVisit(driver1.DriverID, sConnectionString)
                        _log.Info(String.Format("{0}", "dalDrivers.UpdateDriver(driver)"))

                        oTicket.DriverID = driver1.DriverID
                        _log.Info(String.Format("{0}:{1}", "oTicket.DriverID", oTicket.DriverID))
                    End If
                    dalDrivers1 = Nothing
                    driver1 = Nothing
                End If

                driver = Nothing
                dalDrivers = Nothing
            End If
            'Save Ticket
            response.ResultsObject = dTicketsDAL.SaveNewTicket(oTicket, bCheckEmployeeTime, bIsDashPass, sConnectionString)
            response.MethodProcessed = Request.Method
            response.Message = ""
            response.ResultError = 0


            'This will tell us if wer dealing with ticketless parking.
            Try
                ' A ticket with no check-in time is treated as ticketless. The SMS link is sent
                ' only when valetapp_allowticketless is "true" in any case, vp_ticketless_url is
                ' set and the ticket has a phone number. Each unmet condition, or a False return
                ' from SendSMSTicketless, is only logged.
                If oTicket.CheckInDateTime = DateTime.MinValue Then
                    If csiDAL.GetConfigByKey("valetapp_allowticketless", "false", -1, Nothing, sConnectionString).ConfigValue.ToLower().Equals("true") Then
                        Dim errorMessage As String = String.Empty
                        If Not String.IsNullOrEmpty(csiDAL.GetConfigByKey("vp_ticketless_url", String.Empty, -1, Nothing, sConnectionString).ConfigValue) Then
                            If Not String.IsNullOrEmpty(oTicket.Phone) Then
                                If Not SendSMSTicketless(oTicket, errorMessage) Then
                                    _log.Info(String.Format("{0}:{1}", "ErrorMessage", errorMessage))
                                Else
                                    _log.Info("Ticketless link sent to the customer.")
                                End If
                            Else
                                _log.Info(String.Format("Phone Number is empty."))
                            End If
                        Else
                            _log.Info(String.Format("vp_ticketless_url is empty."))
                        End If
                    End If
                End If
            Catch ex As Exception
                ' This step has its own Try. Since the ticket is already saved, a failure here is
                ' logged and the success response stays in place.
                _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor. Sending ticketless link", "SaveNewTicket"), ex)
            End Try

            'Publish ticket parked event.
            Dim newPublish As EventHandlingService.EventHandlingServiceClient = Nothing
            ' newPublish is declared outside this Try so the Finally can close the client even
            ' when Publish throws. It stays Nothing when no event is sent.
            Try
                ' An event is sent only for tickets that have a ParkedDateTime, and only when
                ' api_sendevents equals "TRUE" in any case.
                If oTicket.ParkedDateTime <> DateTime.MinValue Then
                    Dim configsDal As New ConfigSystemItemsDAL()
                    Dim configApiSendEvents As ConfigSystemItem = configsDal.GetConfigByKey("api_sendevents", "False", -1, Nothing, sConnectionString)
                    If (Not configApiSendEvents Is Nothing) Then
                        If (configApiSendEvents.ConfigValue.ToUpper().Equals("TRUE")) Then
                            _log.Info("Publish - ticket parked")
                            ' The ticket is reread by the ID SaveNewTicket returned, so the event
                            ' carries stored values such as the parked-by employee. A non-numeric
                            ' result makes CLng throw, and that is caught and logged below.
                            Dim parkedTicket As TicketInformation = dTicketsDAL.RetrieveTicketByParkingTransID(CLng(response.ResultsObject), sConnectionString)
                            newPublish = New EventHandlingService.EventHandlingServiceClient
                            Dim publishRequest As New EventHandlingService.PublishRequest
                            Dim publishResponse As New EventHandlingService.PublishResponse

                            publishRequest.AuthenticationToken = SASC.CurrentUser.AuthenticationToken
                            publishRequest.ServiceCallerId = 8
                            ' The property ID is read from config with "0" as the default. A
                            ' non-numeric value makes CInt throw and skips the event.
                            publishRequest.PropertyId = CInt(csiDAL.GetConfigByKey("api_propertyid", "0", -1, Nothing, sConnectionString).ConfigValue)
                            publishRequest.Event = New EventHandlingService.EventDefinition
                            publishRequest.Event.Name = "Ticket Parked"
                            publishRequest.Event.ModuleId = 8
                            ' The event data is a list of name and value pairs. TicketNumber,
                            ' EmployeeId and EmployeeName are always added. The three occupancy
                            ' entries are added only when an Area is returned for the arrival
                            ' location. The name strings are literal keys in the payload.
                            Dim eventDataList As New List(Of EventHandlingService.EventData)
                            Dim eventDat As New EventHandlingService.EventData
                            eventDat.Name = "TicketNumber"
                            eventDat.Value = parkedTicket.TicketNumber
                            eventDataList.Add(eventDat)
                            Dim eventDatEmpId As New EventHandlingService.EventData
                            eventDatEmpId.Name = "EmployeeId"
                            eventDatEmpId.Value = CStr(parkedTicket.ParkedByEmployeeID)
                            eventDataList.Add(eventDatEmpId)
                            Dim eventDatEmpName As New EventHandlingService.EventData
                            eventDatEmpName.Name = "EmployeeName"
                            eventDatEmpName.Value = parkedTicket.ParkedByEmployeeName
                            eventDataList.Add(eventDatEmpName)
                            Dim occupancyResult As Area = GetTotalSpacesAndOccupiedSpaces(parkedTicket.ArrivalLocationID, sConnectionString)
                            If (Not occupancyResult Is Nothing) Then
                                Dim eventDatAvailableSpaces As New EventHandlingService.EventData
                                eventDatAvailableSpaces.Name = "GaragaSpace"
                                ' TotalSpaces is sent under "GaragaSpace" and TotalOccupied under
                                ' "CurrentOccupancy", both converted to strings.
                                eventDatAvailableSpaces.Value = CStr(occupancyResult.TotalSpaces)

                                eventDataList.Add(eventDatAvailableSpaces)

                                Dim eventDatOccupiedSpaces As New EventHandlingService.EventData
                                eventDatOccupiedSpaces.Name = "CurrentOccupancy"
                                eventDatOccupiedSpaces.Value = CStr(occupancyResult.TotalOccupied)

                                eventDataList.Add(eventDatOccupiedSpaces)

                                Dim EventDatAreaID As New EventHandlingService.EventData
                                EventDatAreaID.Name = "AreaID"
                                EventDatAreaID.Value = CStr(parkedTicket.ArrivalLocationID)

                                eventDataList.Add(EventDatAreaID)
                            End If
                            publishRequest.EventData = eventDataList.ToArray
                            ' The publish outcome, a success, an error message or a missing
                            ' response, is only logged and never changes the ticket response.
                            publishResponse = newPublish.Publish(publishRequest)
                            If (Not publishResponse Is Nothing) Then
                                If (publishResponse.IsSuccess) Then
                                    _log.Info("Publish successful - ticket parked")
                                Else
                                    _log.Info(String.Format("Publish unsuccessful - ticket parked - {0}", publishResponse.ErrorMessage))
                                End If
                            Else
                                _log.Info("Publish response is nothing")
                            End If

                        End If
                    End If

                End If
            Catch ex As Exception
                _log.Error("Error in publish - ticket parked. ", ex)
            Finally
                CloseServiceClient(newPublish)
            End Try

            Try
                ' A manual entry is posted only when selfparking_system matches this value in any
                ' case and the saved result is a positive number. For example, a result of "0" or
                ' a non-numeric value skips the entry. IsNumeric guards the CLng calls here.
                If csiDAL.GetConfigByKey("selfparking_system", "", -1, Nothing, sConnectionString).ConfigValue.ToUpper().Equals("SKIDATA_BEI") Then
                    If IsNumeric(response.ResultsObject) Then
                        If CLng(response.ResultsObject) > 0 Then
                            SkidataManualEntry(dTicketsDAL.RetrieveTicketByParkingTransID(CLng(response.ResultsObject), sConnectionString))
                        End If
                    End If
                End If
            Catch ex As Exception
                _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor. Self parking manual entry", "SaveNewTicket"), ex)
            End Try

        Catch ex As Exception
            ' Outside the guarded post-save steps, any exception discards partial results and
            ' returns -1. The message is a fixed string with literal braces, and the only detail
            ' is the logged exception.
            _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", "SaveNewTicket"), ex)
            response.Results = Nothing
            response.MethodProcessed = Request.Method
            response.Message = "An error ocurred on method {SaveNewTicket}, ValetProcessor."
            response.ResultError = -1
        Finally
            ' The Finally releases the local references whether or not an exception occurred. The
            ' response built above is still returned.
            oTicket = Nothing
            dTicketsDAL = Nothing
            csiDAL = Nothing
        End Try

        Return response

    End Function

End Class

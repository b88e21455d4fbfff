Namespace ValetHandler

    ''' <summary>
    ''' Drivers (guests), table Driver. A deleted driver is kept inactive (IsActive, Active).
    ''' </summary>
    Public Class DriversDAL
        Inherits GenericDALv2(Of Driver)

        ''' <summary>A new active driver (not saved) named FullName ("First Last": the first word is the first name), on a first visit.</summary>
        Public Function InitializeDriver(FullName As String) As Driver
            Dim names As String() = If(FullName, "").Trim().Split({" "c}, 2)
            Return New Driver With {.FirstName = names(0), .LastName = If(names.Length > 1, names(1).Trim(), ""), .IsActive = True, .VisitCount = 1, .LastVisitDateTime = Date.Now}
        End Function

        ''' <summary>Saves the new driver and returns its DriverID (also set on it).</summary>
        Public Function SaveNewDriver(Driver As Driver, Optional ConnectionString As String = "") As Long
            AddUpdateOrDeleteDriver(Driver, Enums.Actions.Insert, "", 0, Nothing, ConnectionString)
            Return Driver.DriverID
        End Function

        ''' <summary>Writes the driver by its DriverID. Returns whether a row was written.</summary>
        Public Function UpdateDriver(Driver As Driver, Optional ConnectionString As String = "") As Boolean
            Return AddUpdateOrDeleteDriver(Driver, Enums.Actions.Update, "", 0, Nothing, ConnectionString)
        End Function

        ''' <summary>
        ''' Writes the driver's fields that a ticket carries (name, notes, cards, frequent flyer, vehicle, VIP number, ids,
        ''' security requirement, phone, e-mail) by its DriverID. Returns whether a row was written.
        ''' </summary>
        Public Function UpdateDriverTicketInfo(Driver As Driver, Optional ConnectionString As String = "") As Boolean
            Dim cmd As New SqlCommand("UPDATE Driver SET FirstName = @FirstName, LastName = @LastName, Notes = @Notes, PlayerCard = @PlayerCard, PlayerCardLevel = @PlayerCardLevel, " &
                "FrequentFlyer = @FrequentFlyer, FrequentFlyerAirline = @FrequentFlyerAirline, VehicleID = @VehicleID, VIPNumber = @VIPNumber, LicenseNumber = @LicenseNumber, " &
                "PassportNumber = @PassportNumber, SecurityRequirementID = @SecurityRequirementID, SecurityRequirementType = @SecurityRequirementType, " &
                "SecurityRequirementValue = @SecurityRequirementValue, Phone = @Phone, FFFirstName = @FFFirstName, FFLastName = @FFLastName, Email = @Email WHERE DriverID = @DriverID")
            For Each name As String In {"FirstName", "LastName", "Notes", "PlayerCard", "PlayerCardLevel", "FrequentFlyer", "FrequentFlyerAirline", "VehicleID", "VIPNumber", "LicenseNumber",
                                        "PassportNumber", "SecurityRequirementID", "SecurityRequirementType", "SecurityRequirementValue", "Phone", "FFFirstName", "FFLastName", "Email", "DriverID"}
                cmd.Parameters.AddWithValue("@" & name, If(Driver.GetType().GetProperty(name).GetValue(Driver), DBNull.Value))
            Next
            Return GetValueNonQueryFromCommand(cmd, ConnectionString) <> "0"
        End Function

        ''' <summary>Counts a visit of the driver, now.</summary>
        Public Function IncrementDriverVisit(DriverID As Long, Optional ConnectionString As String = "") As Boolean
            Dim cmd As New SqlCommand("UPDATE Driver SET VisitCount = coalesce(VisitCount, 0) + 1, LastVisitDateTime = getdate() WHERE DriverID = @DriverID")
            cmd.Parameters.AddWithValue("@DriverID", DriverID)
            Return GetValueNonQueryFromCommand(cmd, ConnectionString) <> "0"
        End Function

        ''' <summary>
        ''' Insert adds the driver (ObjectID and its DriverID get the new id), Update writes it by its DriverID, Delete
        ''' makes it inactive. UserName is not stored. Returns whether a row was written.
        ''' </summary>
        Public Function AddUpdateOrDeleteDriver(Driver As Driver, Action As Enums.Actions, UserName As String, ByRef ObjectID As Integer, Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As Boolean
            If Action = Enums.Actions.Insert Then
                SetId(Driver, "DriverID", GetValueFromCommand(SaveCommand(Driver, "Driver", "DriverID", Action, New Dictionary(Of String, Object), conn), ConnectionString))
                ObjectID = CInt(Driver.DriverID)
                Return Driver.DriverID > 0
            End If
            ObjectID = CInt(Driver.DriverID)
            Dim cmd As SqlCommand
            If Action = Enums.Actions.Delete Then
                cmd = New SqlCommand("UPDATE Driver SET IsActive = @IsActive, Active = @IsActive WHERE DriverID = @DriverID") With {.Connection = conn}
                cmd.Parameters.AddWithValue("@IsActive", False)
                cmd.Parameters.AddWithValue("@DriverID", Driver.DriverID)
            Else
                cmd = SaveCommand(Driver, "Driver", "DriverID", Enums.Actions.Update, New Dictionary(Of String, Object), conn)
            End If
            Return GetValueNonQueryFromCommand(cmd, ConnectionString) <> "0"
        End Function

        ''' <summary>The driver DriverID, or Nothing. Unused is not read.</summary>
        Public Function RetrieveDriver(DriverID As Long, Optional ConnectionString As String = "", Optional Unused As String = "") As Driver
            Return FirstDriver("d.DriverID = @Value", DriverID, ConnectionString)
        End Function

        ''' <summary>The active drivers whose first or last name starts with LastOrFirstNameSearch (any case; "": all), by name.</summary>
        Public Function RetrieveDrivers(LastOrFirstNameSearch As String, Optional ConnectionString As String = "") As List(Of Driver)
            Dim cmd As New SqlCommand("SELECT d.* FROM Driver d WHERE d.IsActive = @IsActive AND (lower(d.LastName) LIKE @Search OR lower(d.FirstName) LIKE @Search) ORDER BY d.LastName, d.FirstName, d.DriverID")
            cmd.Parameters.AddWithValue("@IsActive", True)
            cmd.Parameters.AddWithValue("@Search", If(LastOrFirstNameSearch, "").Trim().ToLower() & "%")
            Return GetListFromCommand(cmd, ConnectionString)
        End Function

        ''' <summary>The active driver named FullName ("First Last", any case), the latest first, or Nothing.</summary>
        Public Function RetrieveDriverByFullName(FullName As String, Optional ConnectionString As String = "") As Driver
            Dim cmd As New SqlCommand("SELECT d.* FROM Driver d WHERE d.IsActive = @IsActive AND lower(concat(d.FirstName, ' ', d.LastName)) = @FullName ORDER BY d.DriverID DESC")
            cmd.Parameters.AddWithValue("@IsActive", True)
            cmd.Parameters.AddWithValue("@FullName", If(FullName, "").Trim().ToLower())
            Return GetItemFromCommand(cmd, ConnectionString)
        End Function

        ''' <summary>The drivers (active or not) with the license plate License of the state LicenseStateAbbrev.</summary>
        Public Function RetrieveDriverByLicensePlate(License As String, LicenseStateAbbrev As String, Optional ConnectionString As String = "") As List(Of Driver)
            Dim cmd As New SqlCommand("SELECT d.* FROM Driver d WHERE d.License = @License AND d.LicenseStateAbbrev = @LicenseStateAbbrev ORDER BY d.DriverID")
            cmd.Parameters.AddWithValue("@License", If(License, ""))
            cmd.Parameters.AddWithValue("@LicenseStateAbbrev", If(LicenseStateAbbrev, ""))
            Return GetListFromCommand(cmd, ConnectionString)
        End Function

        ''' <summary>The driver (active or not) with the VIP number, the latest first, or Nothing.</summary>
        Public Function RetrieveDriverByVIPNumber(VIPNumber As String, Optional ConnectionString As String = "") As Driver
            Return FirstDriver("d.VIPNumber = @Value", VIPNumber, ConnectionString)
        End Function

        Private Function FirstDriver(Condition As String, Value As Object, ConnectionString As String) As Driver
            Dim cmd As New SqlCommand("SELECT d.* FROM Driver d WHERE " & Condition & " ORDER BY d.DriverID DESC")
            cmd.Parameters.AddWithValue("@Value", Value)
            Return GetItemFromCommand(cmd, ConnectionString)
        End Function

    End Class

End Namespace

Namespace ValetHandler

    ''' <summary>
    ''' Vehicles (table Vehicle), read with the descriptions of their make, model and color (VehicleMake, VehicleModel,
    ''' VehicleColor) where those are known; and the cars waiting for retrieval.
    ''' </summary>
    Public Class VehicleRequestsDAL
        Inherits GenericDALv2(Of Vehicle)

        ' The joined descriptions come first, so that they are the ones mapped; v.* repeats the stored ones after them.
        Private Const SelectVehicles As String = "SELECT coalesce(mk.MakeDesc, v.MakeDesc) AS MakeDesc, coalesce(md.ModelDesc, v.ModelDesc) AS ModelDesc, coalesce(c.ColorDesc, v.ColorDesc) AS ColorDesc, " &
            "coalesce(c.ColorHex, v.ColorHex) AS ColorHex, coalesce(c.LabelColorHex, v.LabelColorHex) AS LabelColorHex, v.* FROM Vehicle v LEFT JOIN VehicleMake mk ON mk.MakeID = v.MakeID " &
            "LEFT JOIN VehicleModel md ON md.ModelID = v.ModelID LEFT JOIN VehicleColor c ON c.ColorID = v.ColorID "

        ''' <summary>A new vehicle (not saved) with the plate, its normalized form (upper case, letters and digits only), on a first visit.</summary>
        Public Function InitializeVehicle(License As String, LicenseStateAbbrev As String, Optional ConnectionString As String = "") As Vehicle
            Return New Vehicle With {.License = License, .LicenseStateAbbrev = LicenseStateAbbrev, .VisitCount = 1, .LastVisitDateTime = Date.Now,
                                     .LicenseNormalized = New String(If(License, "").ToUpper().Where(Function(ch) Char.IsLetterOrDigit(ch)).ToArray())}
        End Function

        ''' <summary>Saves the new vehicle and returns its VehicleID (also set on it).</summary>
        Public Function SaveNewVehicle(Vehicle As Vehicle, Optional ConnectionString As String = "") As Long
            AddUpdateOrDeleteVehicle(Vehicle, Enums.Actions.Insert, "", ConnectionString)
            Return Vehicle.VehicleID
        End Function

        ''' <summary>The vehicle VehicleID, or Nothing.</summary>
        Public Function RetrieveVehicle(VehicleID As Long, Optional ConnectionString As String = "") As Vehicle
            Dim cmd As New SqlCommand(SelectVehicles & "WHERE v.VehicleID = @VehicleID")
            cmd.Parameters.AddWithValue("@VehicleID", VehicleID)
            Return GetItemFromCommand(cmd, ConnectionString)
        End Function

        ''' <summary>The vehicles with the plate License of the state LicenseStateAbbrev.</summary>
        Public Function RetrieveVehicleByLicensePlate(License As String, LicenseStateAbbrev As String, Optional ConnectionString As String = "") As List(Of Vehicle)
            Dim cmd As New SqlCommand(SelectVehicles & "WHERE v.License = @License AND v.LicenseStateAbbrev = @LicenseStateAbbrev ORDER BY v.VehicleID")
            cmd.Parameters.AddWithValue("@License", If(License, ""))
            cmd.Parameters.AddWithValue("@LicenseStateAbbrev", If(LicenseStateAbbrev, ""))
            Return GetListFromCommand(cmd, ConnectionString)
        End Function

        ''' <summary>
        ''' The vehicles whose plate, model, make and color hold the texts given ("": any; any case), page PageNumber of
        ''' PageSize (-1: all) in the order of SortFields (columns, comma separated) and SortOrder; RecordCount gets the
        ''' number of matches.
        ''' </summary>
        Public Function RetrieveVehicles(License As String, ModelDesc As String, MakeDesc As String, ColorDesc As String, PageNumber As Integer, PageSize As Integer, SortFields As String, SortOrder As String,
                                         ByRef RecordCount As Integer, Optional ConnectionString As String = "") As List(Of Vehicle)
            Dim count As New SqlCommand()
            count.CommandText = "SELECT count(*) FROM Vehicle v LEFT JOIN VehicleMake mk ON mk.MakeID = v.MakeID LEFT JOIN VehicleModel md ON md.ModelID = v.ModelID " &
                                "LEFT JOIN VehicleColor c ON c.ColorID = v.ColorID " & VehicleFilter(count, License, ModelDesc, MakeDesc, ColorDesc)
            RecordCount = CInt(GetValueFromCommand(count, ConnectionString))
            Dim cmd As New SqlCommand()
            cmd.CommandText = SelectVehicles & VehicleFilter(cmd, License, ModelDesc, MakeDesc, ColorDesc) & TicketsDAL.Page(cmd, GetType(Vehicle), "v", "VehicleID", PageNumber, PageSize, SortFields, SortOrder)
            Return GetListFromCommand(cmd, ConnectionString)
        End Function

        Private Shared Function VehicleFilter(cmd As SqlCommand, License As String, ModelDesc As String, MakeDesc As String, ColorDesc As String) As String
            Dim where As New List(Of String) From {"1 = 1"}
            For Each f In {({"v.License", "License", License}), ({"coalesce(md.ModelDesc, v.ModelDesc)", "ModelDesc", ModelDesc}),
                           ({"coalesce(mk.MakeDesc, v.MakeDesc)", "MakeDesc", MakeDesc}), ({"coalesce(c.ColorDesc, v.ColorDesc)", "ColorDesc", ColorDesc})}
                If String.IsNullOrEmpty(f(2)) Then Continue For
                where.Add(String.Format("lower({0}) LIKE @{1}", f(0), f(1)))
                cmd.Parameters.AddWithValue("@" & f(1), "%" & f(2).ToLower() & "%")
            Next
            Return "WHERE " & String.Join(" AND ", where)
        End Function

        ''' <summary>
        ''' Insert adds the vehicle (its VehicleID gets the new id), Update writes it by its VehicleID, Delete removes it.
        ''' UserName is not stored. Returns whether a row was written.
        ''' </summary>
        Public Function AddUpdateOrDeleteVehicle(Vehicle As Vehicle, Action As Enums.Actions, UserName As String, Optional ConnectionString As String = "") As Boolean
            Return Save(Vehicle, Action, Nothing, ConnectionString)
        End Function

        ''' <summary>As AddUpdateOrDeleteVehicle; when nothing was written, ErrorCode is -1 and Message says so. AUI is not stored.</summary>
        Public Function AddUpdateOrDeleteVehicle(Vehicle As Vehicle, Action As Enums.Actions, AUI As AuthenticatedUserInformation, ByRef ErrorCode As Integer, ByRef Message As String,
                                                 Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As Boolean
            Dim written As Boolean = Save(Vehicle, Action, conn, ConnectionString)
            ErrorCode = If(written, 0, -1)
            Message = If(written, String.Empty, "The vehicle was not found.")
            Return written
        End Function

        Private Function Save(Vehicle As Vehicle, Action As Enums.Actions, conn As SqlConnection, ConnectionString As String) As Boolean
            Dim cmd As SqlCommand = SaveCommand(Vehicle, "Vehicle", "VehicleID", Action, New Dictionary(Of String, Object), conn)
            If Action <> Enums.Actions.Insert Then Return GetValueNonQueryFromCommand(cmd, ConnectionString) <> "0"
            SetId(Vehicle, "VehicleID", GetValueFromCommand(cmd, ConnectionString))
            Return Vehicle.VehicleID > 0
        End Function

        ''' <summary>Counts a visit of the vehicle, now.</summary>
        Public Function IncrementVisitCount(VehicleID As Long, Optional ConnectionString As String = "") As Boolean
            Dim cmd As New SqlCommand("UPDATE Vehicle SET VisitCount = coalesce(VisitCount, 0) + 1, LastVisitDateTime = getdate() WHERE VehicleID = @VehicleID")
            cmd.Parameters.AddWithValue("@VehicleID", VehicleID)
            Return GetValueNonQueryFromCommand(cmd, ConnectionString) <> "0"
        End Function

        ''' <summary>The cars requested and not yet retrieved (open tickets), the longest waiting first, with their wait in minutes.</summary>
        Public Function PendingVehicleRequests(Optional ConnectionString As String = "") As List(Of CVPS_Objects.PendingVehicleRequests)
            Dim cmd As New SqlCommand("SELECT t.TicketNumber, t.RequestDateTime, t.RequestLocationID, t.RequestLocationDesc AS RequestLocation, t.ParkedSpace, t.AreaID AS ParkedAreaID, " &
                "t.AreaDesc AS ParkedArea FROM TicketInformation t WHERE t.RequestDateTime IS NOT NULL AND t.RetrievalDateTime IS NULL AND " & TicketsDAL.IsOpen & " AND " & TicketsDAL.Latest &
                " ORDER BY t.RequestDateTime")
            Dim serverTime As Date = New SystemHandler.ApplicationsDAL().GetServerDateTime(Nothing, ConnectionString)
            Dim pending As List(Of CVPS_Objects.PendingVehicleRequests) = GetListFromCommand(Of CVPS_Objects.PendingVehicleRequests)(cmd, ConnectionString)
            For Each p In pending
                p.WaitMinutes = CInt(Math.Floor((serverTime - p.RequestDateTime).TotalMinutes))
            Next
            Return pending
        End Function

    End Class

End Namespace

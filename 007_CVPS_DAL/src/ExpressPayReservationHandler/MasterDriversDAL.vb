Namespace ExpressPayReservationHandler

    ''' <summary>
    ''' The central (master) copy of the lots' drivers (MasterDriver), with the lot each belongs to (LotID) and whether
    ''' the lot has confirmed it (Sync).
    ''' </summary>
    Public Class MasterDriversDAL
        Inherits GenericDALv2(Of Driver)

        ''' <summary>
        ''' The lot's master drivers, vehicles and vehicle-driver links that it has not confirmed yet, as three tables.
        ''' </summary>
        Public Function RetrieveVehiclesAndDrivers(LotID As String, Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As DataSet
            Dim cmd As New SqlCommand("SELECT d.* FROM MasterDriver d WHERE d.LotID = @LotID AND d.Sync = @Sync ORDER BY d.MasterDriverID; " &
                                      "SELECT v.* FROM MasterVehicle v WHERE v.LotID = @LotID AND v.Sync = @Sync ORDER BY v.MasterVehicleID; " &
                                      "SELECT vd.* FROM MasterVehicleDriver vd WHERE vd.LotID = @LotID AND vd.Sync = @Sync") With {.Connection = conn}
            cmd.Parameters.AddWithValue("@LotID", LotID)
            cmd.Parameters.AddWithValue("@Sync", False)
            Dim ds As DataSet = GetDataSetFromCommand(cmd, ConnectionString)
            If ds.Tables.Count = 3 Then
                ds.Tables(0).TableName = "MasterDriver"
                ds.Tables(1).TableName = "MasterVehicle"
                ds.Tables(2).TableName = "MasterVehicleDriver"
            End If
            Return ds
        End Function

        ''' <summary>
        ''' Marks as confirmed by the lot the given master driver, vehicle, vehicle-driver link and frequent-parker
        ''' activity (-1 or an empty id: none); returns whether any was marked.
        ''' </summary>
        Public Function UpdateVehiclesDriversWithSync(LotID As String, MasterDriverID As Long, MasterVehicleID As Long, MasterVehicleDriverID As String, MasterFrequentParkerActivityID As Long, Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As Boolean
            Dim cmd As New SqlCommand("UPDATE MasterDriver SET Sync = @Sync WHERE MasterDriverID = @MasterDriverID AND LotID = @LotID; " &
                                      "UPDATE MasterVehicle SET Sync = @Sync WHERE MasterVehicleID = @MasterVehicleID AND LotID = @LotID; " &
                                      "UPDATE MasterVehicleDriver SET Sync = @Sync WHERE MasterVehicleDriverID = @MasterVehicleDriverID AND LotID = @LotID; " &
                                      "UPDATE MasterFrequentParkerActivity SET Sync = @Sync WHERE MasterFrequentParkerActivityID = @MasterFrequentParkerActivityID AND LotId = @LotID") With {.Connection = conn}
            cmd.Parameters.AddWithValue("@Sync", True)
            cmd.Parameters.AddWithValue("@LotID", LotID)
            cmd.Parameters.AddWithValue("@MasterDriverID", MasterDriverID)
            cmd.Parameters.AddWithValue("@MasterVehicleID", MasterVehicleID)
            cmd.Parameters.AddWithValue("@MasterVehicleDriverID", If(MasterVehicleDriverID, ""))
            cmd.Parameters.AddWithValue("@MasterFrequentParkerActivityID", MasterFrequentParkerActivityID)
            Return GetValueNonQueryFromCommand(cmd, ConnectionString) <> "0"
        End Function

        ''' <summary>
        ''' Adds (setting MasterDriverID), updates or deletes the lot's driver at the master, without its credit card
        ''' (CreditCard, CCExpiration and CCName stay empty).
        ''' </summary>
        Public Function AddUpdateOrDeleteDriverWithoutCC(Driver As Driver, Action As Enums.Actions, UserName As String, ErrorCode As Integer, conn As SqlConnection, ConnectionString As String, LotID As String) As Boolean
            Dim cmd As SqlCommand = ObjectRows.SaveCommand(Driver, "MasterDriver", "MasterDriverID", Action, New Dictionary(Of String, Object) From {{"LotID", LotID}}, conn, {"CreditCard", "CCExpiration", "CCName"})
            If Action <> Enums.Actions.Insert Then Return GetValueNonQueryFromCommand(cmd, ConnectionString) <> "0"
            ObjectRows.SetId(Driver, "MasterDriverID", GetValueFromCommand(cmd, ConnectionString))
            Return True
        End Function

    End Class

End Namespace

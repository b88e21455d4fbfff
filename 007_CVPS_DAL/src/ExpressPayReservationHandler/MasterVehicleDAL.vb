Namespace ExpressPayReservationHandler

    ''' <summary>
    ''' The central (master) copy of the lots' vehicles (MasterVehicle) and of their vehicle-driver links
    ''' (MasterVehicleDriver), with the lot each belongs to (LotID) and whether the lot has confirmed it (Sync).
    ''' </summary>
    Public Class MasterVehicleDAL
        Inherits GenericDALv2(Of Vehicle)

        ''' <summary>
        ''' Adds (setting MasterVehicleID), updates or deletes the lot's vehicle at the master.
        ''' </summary>
        Public Function AddUpdateOrDeleteVehicle(Vehicle As Vehicle, Action As Enums.Actions, UserName As String, ErrorCode As Integer, ErrorMessage As String, conn As SqlConnection, ConnectionString As String, LotID As String) As Boolean
            Dim cmd As SqlCommand = ObjectRows.SaveCommand(Vehicle, "MasterVehicle", "MasterVehicleID", Action, New Dictionary(Of String, Object) From {{"LotID", LotID}}, conn)
            If Action <> Enums.Actions.Insert Then Return GetValueNonQueryFromCommand(cmd, ConnectionString) <> "0"
            ObjectRows.SetId(Vehicle, "MasterVehicleID", GetValueFromCommand(cmd, ConnectionString))
            Return True
        End Function

        ''' <summary>
        ''' Adds a link between a master vehicle and a master driver (setting MasterVehicleDriverID to a new id), updates
        ''' it or deletes it by MasterVehicleDriverID; returns whether a row was written.
        ''' </summary>
        Public Function AddUpdateOrDeleteMasterVehicleDriver(MasterVehicleID As Long, MasterDriverID As Long, ByRef MasterVehicleDriverID As String, Action As Enums.Actions, UserName As String, ErrorCode As Integer, ErrorMessage As String, conn As SqlConnection, ConnectionString As String, LotID As String) As Boolean
            Dim sql As String
            Select Case Action
                Case Enums.Actions.Insert
                    MasterVehicleDriverID = Guid.NewGuid().ToString()
                    sql = "INSERT INTO MasterVehicleDriver (MasterVehicleDriverID, MasterVehicleID, MasterDriverID, LotID) VALUES (@MasterVehicleDriverID, @MasterVehicleID, @MasterDriverID, @LotID)"
                Case Enums.Actions.Delete
                    sql = "DELETE FROM MasterVehicleDriver WHERE MasterVehicleDriverID = @MasterVehicleDriverID"
                Case Else
                    sql = "UPDATE MasterVehicleDriver SET MasterVehicleID = @MasterVehicleID, MasterDriverID = @MasterDriverID, LotID = @LotID WHERE MasterVehicleDriverID = @MasterVehicleDriverID"
            End Select
            Dim cmd As New SqlCommand(sql) With {.Connection = conn}
            cmd.Parameters.AddWithValue("@MasterVehicleDriverID", MasterVehicleDriverID)
            cmd.Parameters.AddWithValue("@MasterVehicleID", MasterVehicleID)
            cmd.Parameters.AddWithValue("@MasterDriverID", MasterDriverID)
            cmd.Parameters.AddWithValue("@LotID", If(CObj(LotID), DBNull.Value))
            Return GetValueNonQueryFromCommand(cmd, ConnectionString) <> "0"
        End Function

    End Class

End Namespace

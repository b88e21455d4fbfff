Namespace ParkingHandler

    ''' <summary>
    ''' Access groups (table AccessGroup), their devices (AccessGroupDevice) and the contract parkers they admit
    ''' (ContractParkerAccessGroup).
    ''' </summary>
    Public Class AccessGroupDAL
        Inherits GenericDALv2(Of AccessGroup)

        ''' <summary>
        ''' The access group AccessGroupID, or all groups when AccessGroupID is 0 or less, each with its Devices.
        ''' </summary>
        Public Function RetrieveAccessGroups(AccessGroupID As Integer, ConnectionString As String, conn As SqlConnection) As List(Of AccessGroup)
            Dim groups As List(Of AccessGroup) = GetListFromCommand(ParkingSql.Command("SELECT t.* FROM AccessGroup t WHERE @AccessGroupID <= 0 OR t.AccessGroupID = @AccessGroupID ORDER BY t.AccessGroupID", conn,
                                                                                      "@AccessGroupID", AccessGroupID), ConnectionString)
            For Each g As AccessGroup In groups
                g.Devices = GetListFromCommand(Of Device)(ParkingSql.Command("SELECT d.* FROM Device d JOIN AccessGroupDevice l ON l.DeviceID = d.DeviceID WHERE l.AccessGroupID = @AccessGroupID ORDER BY d.DeviceID", conn,
                                                                             "@AccessGroupID", g.AccessGroupID), ConnectionString)
            Next
            Return groups
        End Function

        ''' <summary>
        ''' Insert adds the group (setting AccessGroupID, CreatedBy and CreateDate), Update writes it by
        ''' AccessGroupID; both record UserName as LastUpdateBy and make Devices the group's devices. Delete removes
        ''' the group with its links. Returns whether the group's row was written.
        ''' </summary>
        Public Function AddUpdateOrDeleteAccessGroup(AccessGroup As AccessGroup, Action As Enums.Actions, UserName As String) As Boolean
            If Action = Enums.Actions.Insert Then
                AccessGroup.CreatedBy = UserName
                AccessGroup.CreateDate = Now
            End If
            AccessGroup.LastUpdateBy = UserName
            AccessGroup.LastUpdateDate = Now
            Dim cmd As SqlCommand = ParkingSql.Save(AccessGroup, "AccessGroup", "AccessGroupID", Action, Nothing)
            If cmd Is Nothing Then Return False
            If Action = Enums.Actions.Delete Then
                cmd.CommandText = "DELETE FROM AccessGroupDevice WHERE AccessGroupID = @AccessGroupID; DELETE FROM ContractParkerAccessGroup WHERE AccessGroupID = @AccessGroupID; " & cmd.CommandText
                Return GetValueNonQueryFromCommand(cmd, "") <> "0"
            End If
            If Action = Enums.Actions.Insert Then
                ObjectRows.SetId(AccessGroup, "AccessGroupID", GetValueFromCommand(cmd, ""))
            ElseIf GetValueNonQueryFromCommand(cmd, "") = "0" Then
                Return False
            End If
            Dim links As SqlCommand = ParkingSql.Command("DELETE FROM AccessGroupDevice WHERE AccessGroupID = @AccessGroupID;", Nothing, "@AccessGroupID", AccessGroup.AccessGroupID)
            For i As Integer = 0 To If(AccessGroup.Devices Is Nothing, 0, AccessGroup.Devices.Count) - 1
                links.CommandText &= String.Format(" INSERT INTO AccessGroupDevice (AccessGroupID, DeviceID) VALUES (@AccessGroupID, @DeviceID{0});", i)
                links.Parameters.AddWithValue("@DeviceID" & i, AccessGroup.Devices(i).DeviceID)
            Next
            GetValueNonQueryFromCommand(links, "")
            Return True
        End Function

        ''' <summary>
        ''' Whether the device is in one of the access groups of the contract parker.
        ''' </summary>
        Public Function IsDeviceInContractParkerAccessGroups(ContractParkerID As Integer, DeviceID As Integer, ConnectionString As String) As Boolean
            Dim cmd As SqlCommand = ParkingSql.Command("SELECT COUNT(*) FROM ContractParkerAccessGroup c JOIN AccessGroupDevice d ON d.AccessGroupID = c.AccessGroupID " &
                                                       "WHERE c.ContractParkerID = @ContractParkerID AND d.DeviceID = @DeviceID", Nothing,
                                                       "@ContractParkerID", ContractParkerID, "@DeviceID", DeviceID)
            Return CInt(GetValueFromCommand(cmd, ConnectionString)) > 0
        End Function

    End Class

End Namespace

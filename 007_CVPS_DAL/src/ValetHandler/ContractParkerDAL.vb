Namespace ValetHandler

    ''' <summary>
    ''' Contract parkers (table ContractParker): a driver's parking contract, valid through ValidThroughDate while Active.
    ''' A deleted one is kept inactive.
    ''' </summary>
    Public Class ContractParkerDAL
        Inherits GenericDALv2(Of ContractParker)

        ''' <summary>
        ''' The contract parker ContractParkerID (0 or less: any) with the ticket number TicketNumber ("": any) whose driver
        ''' has the VIP number VIPNumber ("": any), the latest first; or Nothing.
        ''' </summary>
        Public Function RetrieveContractParker(ContractParkerID As Long, TicketNumber As String, VIPNumber As String, Optional ConnectionString As String = "", Optional conn As SqlConnection = Nothing) As ContractParker
            Dim cmd As New SqlCommand("SELECT c.* FROM ContractParker c WHERE (@ContractParkerID <= 0 OR c.ContractParkerID = @ContractParkerID) AND (@TicketNumber = '' OR c.TicketNumber = @TicketNumber) " &
                                      "AND (@VIPNumber = '' OR c.DriverID IN (SELECT d.DriverID FROM Driver d WHERE d.VIPNumber = @VIPNumber)) ORDER BY c.ContractParkerID DESC") With {.Connection = conn}
            cmd.Parameters.AddWithValue("@ContractParkerID", ContractParkerID)
            cmd.Parameters.AddWithValue("@TicketNumber", If(TicketNumber, ""))
            cmd.Parameters.AddWithValue("@VIPNumber", If(VIPNumber, ""))
            Return GetItemFromCommand(cmd, ConnectionString)
        End Function

        ''' <summary>
        ''' Insert adds the contract parker (ObjectID and its ContractParkerID get the new id), Update writes it by its
        ''' ContractParkerID, Delete makes it inactive. UserName and the further arguments (Unused) are not read. Returns
        ''' whether a row was written.
        ''' </summary>
        Public Function AddUpdateOrDeleteContractParker(ContractParker As ContractParker, Action As Enums.Actions, UserName As String, ByRef ObjectID As Integer, ParamArray Unused() As String) As Boolean
            If Action = Enums.Actions.Delete Then
                ContractParker.Active = False
                Action = Enums.Actions.Update
            End If
            Dim cmd As SqlCommand = SaveCommand(ContractParker, "ContractParker", "ContractParkerID", Action, New Dictionary(Of String, Object), Nothing)
            If Action = Enums.Actions.Insert Then
                SetId(ContractParker, "ContractParkerID", GetValueFromCommand(cmd, ""))
                ObjectID = CInt(ContractParker.ContractParkerID)
                Return ContractParker.ContractParkerID > 0
            End If
            ObjectID = CInt(ContractParker.ContractParkerID)
            Return GetValueNonQueryFromCommand(cmd, "") <> "0"
        End Function

    End Class

End Namespace

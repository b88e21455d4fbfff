Namespace ParkingHandler

    ' The member of FrequentParkerDAL that the sync service calls (the class is declared in FrequentParkerDAL.vb).
    Partial Public Class FrequentParkerDAL

        ''' <summary>
        ''' Adds (setting MasterFrequentParkerActivityID), updates or deletes a lot's frequent-parker activity at the
        ''' master (MasterFrequentParkerActivity).
        ''' </summary>
        Public Function AddUpdateOrDeleteFrequentParkerActivityAtMaster(Activity As FrequentParkerActivity, Action As Enums.Actions, User As AuthenticatedUserInformation, Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As Boolean
            Dim cmd As SqlCommand = ObjectRows.SaveCommand(Activity, "MasterFrequentParkerActivity", "MasterFrequentParkerActivityID", Action, New Dictionary(Of String, Object), conn)
            If Action <> Enums.Actions.Insert Then Return GetValueNonQueryFromCommand(cmd, ConnectionString) <> "0"
            ObjectRows.SetId(Activity, "MasterFrequentParkerActivityID", GetValueFromCommand(cmd, ConnectionString))
            Return True
        End Function

    End Class

End Namespace

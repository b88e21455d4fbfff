Namespace ParkingHandler

    ''' <summary>
    ''' What the cash machines report (table CashMachineActivity).
    ''' </summary>
    Public Class CashMachineActivityDAL
        Inherits GenericDALv2(Of CashMachineActivity)

        ''' <summary>
        ''' Adds the activity (setting CashMachineActivityID). Returns whether it was added.
        ''' </summary>
        Public Function AddCashMachineActivity(CashMachineActivity As CashMachineActivity, conn As SqlConnection) As Boolean
            Dim cmd As SqlCommand = ParkingSql.Save(CashMachineActivity, "CashMachineActivity", "CashMachineActivityID", Enums.Actions.Insert, conn)
            ObjectRows.SetId(CashMachineActivity, "CashMachineActivityID", GetValueFromCommand(cmd, ""))
            Return CashMachineActivity.CashMachineActivityID > 0
        End Function

    End Class

End Namespace

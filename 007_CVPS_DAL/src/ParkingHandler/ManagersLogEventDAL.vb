Namespace ParkingHandler

    ''' <summary>
    ''' The managers' event log (table ManagersLogEvent).
    ''' </summary>
    Public Class ManagersLogEventDAL
        Inherits GenericDALv2(Of Object)

        ''' <summary>
        ''' The event types the system itself logs (as in CommonUtilities.Enums.ManagersLogEventType).
        ''' </summary>
        Public Enum SystemEventCatalog
            SMSOverdue = Enums.ManagersLogEventType.SMSOverdue
            TicketLessSent = Enums.ManagersLogEventType.TicketLessSent
        End Enum

        ''' <summary>
        ''' Logs an event of type EventTypeID by the employee on the ticket, now. Returns whether it was written.
        ''' </summary>
        Public Function AddManagersEventLog(EventTypeID As Integer, EmployeeID As Integer, TicketNumber As String, Notes As String, Optional conn As SqlConnection = Nothing) As Boolean
            Dim cmd As New SqlCommand("INSERT INTO ManagersLogEvent (EventTypeID, EmployeeID, TicketNumber, Notes) VALUES (@EventTypeID, @EmployeeID, @TicketNumber, @Notes)") With {.Connection = conn}
            cmd.Parameters.AddWithValue("@EventTypeID", EventTypeID)
            cmd.Parameters.AddWithValue("@EmployeeID", EmployeeID)
            cmd.Parameters.AddWithValue("@TicketNumber", DBHelper.CheckSqlString(TicketNumber))
            cmd.Parameters.AddWithValue("@Notes", DBHelper.CheckSqlString(Notes))
            Return GetValueNonQueryFromCommand(cmd, "") <> "0"
        End Function

    End Class

End Namespace

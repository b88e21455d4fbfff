Namespace MelbeLixHandler

    ''' <summary>
    ''' Data that a location running the third-party MelbeLix system uploads (the sync service's ...TP calls), kept
    ''' apart from the product's own in the melbelix tables, one per class, each row with its LocationNumber. Insert
    ''' sets the object's ...SyncID to the row's id; Update and Delete find the row by it.
    ''' </summary>
    Public Class MelbeLixDAL
        Inherits GenericDALv2(Of TicketInformation)

        ''' <summary>
        ''' Builds the command with LocationNumber as an extra column, so inserted and updated rows
        ''' carry the lot they came from, while Delete matches on IdColumn alone. IdColumn is used
        ''' both as the column and as the object's property name.
        ''' </summary>
        Private Function Save(Item As Object, Table As String, IdColumn As String, Action As Enums.Actions, LocationNumber As String, conn As SqlConnection, ConnectionString As String) As Boolean
            Dim cmd As SqlCommand = ObjectRows.SaveCommand(Item, Table, IdColumn, Action, New Dictionary(Of String, Object) From {{"LocationNumber", LocationNumber}}, conn)
            ' Update and Delete run as a non-query. The result is False only when the call returns
            ' "0", meaning no row had the object's sync id.
            If Action <> Enums.Actions.Insert Then Return GetValueNonQueryFromCommand(cmd, ConnectionString) <> "0"
            ' Insert runs INSERT plus SELECT SCOPE_IDENTITY() as a scalar. SetId converts that
            ' text to the property's type, so "42" becomes 42 for an Integer id. True is returned
            ' without checking the id.
            ObjectRows.SetId(Item, IdColumn, GetValueFromCommand(cmd, ConnectionString))
            Return True
        End Function

        ''' <summary>
        ''' Each wrapper only picks the melbelix table and the sync-id property for its class, then
        ''' hands everything to Save.
        ''' </summary>
        Public Function AddUpdateOrDeleteRate(Rate As Rate, Action As Enums.Actions, UserName As String, ErrorCode As Integer, conn As SqlConnection, ConnectionString As String, LocationNumber As String) As Boolean
            Return Save(Rate, "melbelix.Rate", "RateSyncID", Action, LocationNumber, conn, ConnectionString)
        End Function

        Public Function AddUpdateOrDeleteDriver(Driver As Driver, Action As Enums.Actions, UserName As String, ErrorCode As Integer, conn As SqlConnection, ConnectionString As String, LocationNumber As String) As Boolean
            Return Save(Driver, "melbelix.Driver", "DriverSyncID", Action, LocationNumber, conn, ConnectionString)
        End Function

        Public Function AddUpdateOrDeletePosting(Posting As Posting, Action As Enums.Actions, UserName As String, ErrorCode As Integer, conn As SqlConnection, ConnectionString As String, LocationNumber As String) As Boolean
            Return Save(Posting, "melbelix.Posting", "PostingSyncID", Action, LocationNumber, conn, ConnectionString)
        End Function

        ''' <summary>
        ''' Tickets go to melbelix.TicketInformation by ParkingSyncID. TicketInformation must have a
        ''' property with that exact name, or SaveCommand and SetId cannot read or set it.
        ''' </summary>
        Public Function AddUpdateOrDeleteParking(Ticket As TicketInformation, Action As Enums.Actions, UserName As String, ErrorCode As Integer, conn As SqlConnection, ConnectionString As String, LocationNumber As String) As Boolean
            Return Save(Ticket, "melbelix.TicketInformation", "ParkingSyncID", Action, LocationNumber, conn, ConnectionString)
        End Function

        Public Function AddUpdateOrDeleteVehicle(Vehicle As Vehicle, Action As Enums.Actions, UserName As String, ErrorCode As Integer, conn As SqlConnection, ConnectionString As String, LocationNumber As String) As Boolean
            Return Save(Vehicle, "melbelix.Vehicle", "VehicleSyncID", Action, LocationNumber, conn, ConnectionString)
        End Function

        Public Function AddUpdateOrDeleteGuestType(GuestType As GuestType, Action As Enums.Actions, UserName As String, ErrorCode As Integer, conn As SqlConnection, ConnectionString As String, LocationNumber As String) As Boolean
            Return Save(GuestType, "melbelix.GuestType", "GuestTypeSyncID", Action, LocationNumber, conn, ConnectionString)
        End Function

        ''' <summary>
        ''' As with every wrapper here, only Rating's writable properties of simple or enum types
        ''' become columns. The sync id itself is left out of the written values.
        ''' </summary>
        Public Function AddUpdateOrDeleteRatings(Rating As Rating, Action As Enums.Actions, UserName As String, ErrorCode As Integer, conn As SqlConnection, ConnectionString As String, LocationNumber As String) As Boolean
            Return Save(Rating, "melbelix.Rating", "RatingSyncID", Action, LocationNumber, conn, ConnectionString)
        End Function

    End Class

End Namespace

Namespace ValetHandler

    ''' <summary>
    ''' The pagers handed to guests (table ParkingPager), one row per pager number and parking transaction.
    ''' </summary>
    Public Class ParkingPagerDAL
        Inherits GenericDALv2(Of ParkingPager)

        ''' <summary>The pagers with the number PagerNumber (0: any) on the transaction ParkingTransID (0 or less: any).</summary>
        Public Function RetrieveParkingPager(PagerNumber As Integer, ParkingTransID As Long, Optional ConnectionString As String = "") As List(Of ParkingPager)
            Dim cmd As New SqlCommand("SELECT p.* FROM ParkingPager p WHERE (@PagerNumber = '0' OR p.PagerNumber = @PagerNumber) AND (@ParkingTransID <= 0 OR p.ParkingTransID = @ParkingTransID) " &
                                      "ORDER BY p.ParkingTransID, p.PagerNumber")
            cmd.Parameters.AddWithValue("@PagerNumber", CStr(PagerNumber))
            cmd.Parameters.AddWithValue("@ParkingTransID", ParkingTransID)
            Return GetListFromCommand(cmd, ConnectionString)
        End Function

        ''' <summary>
        ''' Insert adds the pager, Update writes its times and ticket number, Delete removes it (by ParkingTransID and
        ''' PagerNumber). ResultError is 0, or -1 when no row was written. Returns whether a row was written.
        ''' </summary>
        Public Function AddUpdateOrDeleteParkingPager(ParkingPager As ParkingPager, Action As Enums.Actions, ByRef ResultError As Integer, Optional ConnectionString As String = "") As Boolean
            Dim cmd As New SqlCommand()
            Select Case Action
                Case Enums.Actions.Insert
                    cmd.CommandText = "INSERT INTO ParkingPager (ParkingTransID, TicketNumber, RequestDateTime, DeliveryDateTime, PageDateTime, PagerNumber) " &
                                      "VALUES (@ParkingTransID, @TicketNumber, @RequestDateTime, @DeliveryDateTime, @PageDateTime, @PagerNumber)"
                Case Enums.Actions.Delete, Enums.Actions.PermanentDelete
                    cmd.CommandText = "DELETE FROM ParkingPager WHERE ParkingTransID = @ParkingTransID AND PagerNumber = @PagerNumber"
                Case Else
                    cmd.CommandText = "UPDATE ParkingPager SET TicketNumber = @TicketNumber, RequestDateTime = @RequestDateTime, DeliveryDateTime = @DeliveryDateTime, PageDateTime = @PageDateTime " &
                                      "WHERE ParkingTransID = @ParkingTransID AND PagerNumber = @PagerNumber"
            End Select
            cmd.Parameters.AddWithValue("@ParkingTransID", ParkingPager.ParkingTransID)
            cmd.Parameters.AddWithValue("@PagerNumber", If(ParkingPager.PagerNumber, ""))
            cmd.Parameters.AddWithValue("@TicketNumber", If(ParkingPager.TicketNumber, ""))
            For Each name As String In {"RequestDateTime", "DeliveryDateTime", "PageDateTime"}
                Dim value As Date = CDate(ParkingPager.GetType().GetProperty(name).GetValue(ParkingPager))
                cmd.Parameters.AddWithValue("@" & name, If(DBHelper.IsValidSqlDateTime(value), CObj(value), DBNull.Value))
            Next
            ResultError = If(GetValueNonQueryFromCommand(cmd, ConnectionString) = "0", -1, 0)
            Return ResultError = 0
        End Function

    End Class

End Namespace

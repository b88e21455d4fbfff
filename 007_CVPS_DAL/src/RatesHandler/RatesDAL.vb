Namespace RatesHandler

    ''' <summary>
    ''' Rates (table Rate, with their taxes through RateTax), rate schedules (RateSchedule), their timeframes
    ''' (RateScheduleTimeframe) and hotel groups (HotelGroup).
    ''' </summary>
    Public Class RatesDAL
        Inherits GenericDALv2(Of Rate)

        ''' <summary>
        ''' The rows as T, with the Byte properties filled too (the mapping helpers leave them out).
        ''' </summary>
        Private Function ReadWithBytes(Of T As Class)(cmd As SqlCommand, ConnectionString As String) As List(Of T)
            Dim ds As DataSet = GetDataSetFromCommand(cmd, ConnectionString)
            Dim items As List(Of T) = ConvertObjectsToT(Of T)(New ConnectionHelperV2().DataSetToList(ds, GetType(T)))
            For Each p In GetType(T).GetProperties().Where(Function(x) x.PropertyType Is GetType(Byte) AndAlso x.CanWrite AndAlso ds.Tables(0).Columns.Contains(x.Name))
                For i As Integer = 0 To items.Count - 1
                    If Not IsDBNull(ds.Tables(0).Rows(i)(p.Name)) Then p.SetValue(items(i), CByte(ds.Tables(0).Rows(i)(p.Name)), Nothing)
                Next
            Next
            Return items
        End Function

        ''' <summary>
        ''' The rate RateID, or, when RateID is not above 0, every rate of EventType ("NORMAL": not event rates,
        ''' "EVENT": event rates, else all). Each comes with its Taxes (in ApplyOrder), and the RateSchedules and
        ''' RateScheduleTimeframes of the schedules its days and time-from-park use.
        ''' </summary>
        Public Function RetrieveRates(Optional RateID As Integer = Integer.MinValue, Optional ConnectionString As String = "", Optional EventType As String = "NORMAL", Optional conn As SqlConnection = Nothing) As List(Of Rate)
            Dim kind As String = UCase(EventType)
            Dim cmd As New SqlCommand("SELECT r.* FROM Rate r") With {.Connection = conn}
            If RateID > 0 Then
                cmd.CommandText &= " WHERE r.RateID = @RateID"
                cmd.Parameters.AddWithValue("@RateID", RateID)
            ElseIf kind = "NORMAL" OrElse kind = "EVENT" Then
                cmd.CommandText &= " WHERE r.IsEventRate = @IsEventRate"
                cmd.Parameters.AddWithValue("@IsEventRate", kind = "EVENT")
            End If
            cmd.CommandText &= " ORDER BY r.RateID"
            Dim rates As List(Of Rate) = ReadWithBytes(Of Rate)(cmd, ConnectionString)
            If rates.Count = 0 Then Return rates
            Dim schedules As List(Of RateSchedule) = RetrieveRateSchedules(Integer.MinValue, ConnectionString, conn)
            Dim timeframes As List(Of RateScheduleTimeframe) = RetrieveRateScheduleTimeframes(Integer.MinValue, ConnectionString, conn)
            For Each r As Rate In rates
                Dim ids As Integer() = {r.MondayRateScheduleID, r.TuesdayRateScheduleID, r.WednesdayRateScheduleID, r.ThursdayRateScheduleID,
                                        r.FridayRateScheduleID, r.SaturdayRateScheduleID, r.SundayRateScheduleID, r.TimeFromParkRateScheduleID}
                r.RateSchedules = schedules.Where(Function(s) ids.Contains(s.RateScheduleID)).ToList()
                r.RateScheduleTimeframes = timeframes.Where(Function(f) ids.Contains(f.RateScheduleID)).ToList()
                Dim tcmd As New SqlCommand("SELECT t.* FROM Tax t JOIN RateTax rt ON rt.TaxID = t.TaxID WHERE rt.RateID = @RateID ORDER BY t.ApplyOrder, t.TaxID") With {.Connection = conn}
                tcmd.Parameters.AddWithValue("@RateID", r.RateID)
                r.Taxes = GetListFromCommand(Of Tax)(tcmd, ConnectionString)
            Next
            Return rates
        End Function

        ''' <summary>
        ''' The schedule RateScheduleID, or all of them when it is not above 0.
        ''' </summary>
        Public Function RetrieveRateSchedules(Optional RateScheduleID As Integer = Integer.MinValue, Optional ConnectionString As String = "", Optional conn As SqlConnection = Nothing) As List(Of RateSchedule)
            Dim cmd As New SqlCommand("SELECT s.* FROM RateSchedule s WHERE s.RateScheduleID = @RateScheduleID OR @RateScheduleID <= 0 ORDER BY s.RateScheduleID") With {.Connection = conn}
            cmd.Parameters.AddWithValue("@RateScheduleID", RateScheduleID)
            Return ReadWithBytes(Of RateSchedule)(cmd, ConnectionString)
        End Function

        ''' <summary>
        ''' The timeframes of the schedule RateScheduleID (all of them when it is not above 0), by schedule and in
        ''' SequenceNumber order, the order the fee is worked out in.
        ''' </summary>
        Public Function RetrieveRateScheduleTimeframes(Optional RateScheduleID As Integer = Integer.MinValue, Optional ConnectionString As String = "", Optional conn As SqlConnection = Nothing) As List(Of RateScheduleTimeframe)
            Dim cmd As New SqlCommand("SELECT f.* FROM RateScheduleTimeframe f WHERE f.RateScheduleID = @RateScheduleID OR @RateScheduleID <= 0 " &
                                      "ORDER BY f.RateScheduleID, f.SequenceNumber, f.RateScheduleTimeFrameID") With {.Connection = conn}
            cmd.Parameters.AddWithValue("@RateScheduleID", RateScheduleID)
            Return GetListFromCommand(Of RateScheduleTimeframe)(cmd, ConnectionString)
        End Function

        ''' <summary>
        ''' Saves a rate by Action (Insert sets Rate.RateID; Delete clears IsEnabled; PermanentDelete removes it);
        ''' on Insert and Update a Taxes list, when given, becomes the rate's taxes. ResultError is 0 when the rate
        ''' was written, else -1.
        ''' </summary>
        Public Function AddUpdateOrDeleteRates(Rate As Rate, Action As Enums.Actions, UserName As String, ByRef ResultError As Integer) As Boolean
            Dim ok As Boolean = RatesSql.Save(Rate, "Rate", "RateID", Action, UserName, Nothing, "", "IsEnabled")
            If ok AndAlso (Action = Enums.Actions.PermanentDelete OrElse ((Action = Enums.Actions.Insert OrElse Action = Enums.Actions.Update) AndAlso Rate.Taxes IsNot Nothing)) Then
                RatesSql.DeleteWhere("RateTax", "RateID", Rate.RateID, Nothing, "")
                If Action <> Enums.Actions.PermanentDelete Then
                    For Each t As Tax In Rate.Taxes
                        Dim cmd As New SqlCommand("INSERT INTO RateTax (RateID, TaxID) VALUES (@RateID, @TaxID)")
                        cmd.Parameters.AddWithValue("@RateID", Rate.RateID)
                        cmd.Parameters.AddWithValue("@TaxID", t.TaxID)
                        GetValueNonQueryFromCommand(cmd, "")
                    Next
                End If
            End If
            ResultError = If(ok, 0, -1)
            Return ok
        End Function

        ''' <summary>
        ''' Saves a schedule by Action (Insert sets RateScheduleID); deleting it removes its timeframes too.
        ''' </summary>
        Public Function AddUpdateOrDeleteRateSchedules(RateSchedule As RateSchedule, Action As Enums.Actions, UserName As String) As Boolean
            Dim ok As Boolean = RatesSql.Save(RateSchedule, "RateSchedule", "RateScheduleID", Action, UserName, Nothing, "")
            If ok AndAlso (Action = Enums.Actions.Delete OrElse Action = Enums.Actions.PermanentDelete) Then
                RatesSql.DeleteWhere("RateScheduleTimeframe", "RateScheduleID", RateSchedule.RateScheduleID, Nothing, "")
            End If
            Return ok
        End Function

        ''' <summary>
        ''' Saves a timeframe by Action (Insert sets RateScheduleTimeFrameID).
        ''' </summary>
        Public Function AddUpdateOrDeleteRateSchedulesTimeFrames(RateScheduleTimeframe As RateScheduleTimeframe, Action As Enums.Actions, UserName As String) As Boolean
            Return RatesSql.Save(RateScheduleTimeframe, "RateScheduleTimeframe", "RateScheduleTimeFrameID", Action, UserName, Nothing, "")
        End Function

        Private Const HotelGroupSql As String = "SELECT g.GroupID, g.GroupCode, g.RateID, r.RateDesc, g.CreatedBy, g.CreateDate, g.LastUpdateBy, g.LastUpdateDate " &
                                                "FROM HotelGroup g LEFT JOIN Rate r ON r.RateID = g.RateID"

        ''' <summary>
        ''' All hotel groups, each with the description of its rate.
        ''' </summary>
        Public Function RetrieveHotelGroups() As List(Of HotelGroup)
            Return GetListFromCommand(Of HotelGroup)(New SqlCommand(HotelGroupSql & " ORDER BY g.GroupCode"), "")
        End Function

        ''' <summary>
        ''' The hotel group GroupID, or, when GroupID is not above 0, the one whose GroupCode is GroupCode; Nothing
        ''' when there is none.
        ''' </summary>
        Public Function RetrieveHotelGroup(GroupID As Integer, Optional GroupCode As String = "") As HotelGroup
            Dim cmd As New SqlCommand(HotelGroupSql & " WHERE g.GroupID = @GroupID OR (@GroupID <= 0 AND g.GroupCode = @GroupCode)")
            cmd.Parameters.AddWithValue("@GroupID", GroupID)
            cmd.Parameters.AddWithValue("@GroupCode", If(GroupCode, ""))
            Return GetItemFromCommand(Of HotelGroup)(cmd, "")
        End Function

        ''' <summary>
        ''' Saves a hotel group by Action (Insert sets GroupID).
        ''' </summary>
        Public Function AddUpdateOrDeleteHotelGroups(HotelGroup As HotelGroup, Action As Enums.Actions, UserName As String) As Boolean
            Return RatesSql.Save(HotelGroup, "HotelGroup", "GroupID", Action, UserName, Nothing, "", Skip:={"RateDesc"})
        End Function

    End Class

End Namespace

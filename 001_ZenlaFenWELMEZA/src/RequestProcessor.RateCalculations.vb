Option Explicit On
Option Strict On
Imports ZenlaFen.CVPS_Objects
Imports ZenlaFen.CVPS_DAL
Imports ZenlaFen.CommonUtilities
Imports System.Net.Mail
Imports System.Net.Mime
Imports ZenlaFen.WELMEZA.Grackle

Partial Public Class RequestProcessor

#Region "Fee Calculations (Rates)"

#Region "Calculations Variables"

    Private _RateCalc_ParkEnd As Date
    Private _RateCalc_PaidUntilDate As Date
    Private _RateCalc_DailyFeeAmount As Decimal
    Private _RateCalc_MaxMinutes As Integer
    Private _RateCalc_UseRateDayStartTime As Boolean
    Private _RateCalc_RateDayStartTime As String


#End Region

#Region "Main Methods"

#End Region


#Region "CalculateFeeVariable Methods"

    Private Function CalculateFeeVariable(ByVal iScheduleIndex As Integer, ByVal oSchedule As RateSchedule,
                                          ByVal bGetBilledAmount As Boolean) As Decimal
        Dim liView As List(Of RateScheduleTimeframe)
        Dim curParkingFee As Decimal

        curParkingFee = 0D
        ' Where keeps list order, which the loop below relies on when it charges Variable
        ' timeframes in sequence.
        liView = (From s In _RateScheduleTimeframes
                 Where s.RateScheduleID = oSchedule.RateScheduleID).ToList()
        '------------------------------------------------------------------------------------
        ' Get park start/end mins depending on schedule index and number of schedules required
        '------------------------------------------------------------------------------------
        Dim dParkEndMins As Double
        Dim sParkStartTime As String
        Dim sParkEndTime As String

        ' RateType VRT (time from park)
        Dim dVariableParkTotalMins As Double
        If _RateCalc_Rate.IsTimeFromParkRate = True Then
            If _RateCalc_UseRateDayStartTime = False Then
                ' Each schedule but the last is a full 1440-minute day, and the last takes
                ' what is left. For example, 3000 minutes over 3 schedules gives 1440, 1440
                ' and 3000 - 2 * 1440 = 120.
                If iScheduleIndex < (_RateCalc_NumSchedules - 1) Then
                    dVariableParkTotalMins = 24 * 60
                Else
                    If iScheduleIndex = 0 Then
                        dVariableParkTotalMins = _RateCalc_ParkTime.TotalMinutes
                    Else
                        dVariableParkTotalMins = _RateCalc_ParkTime.TotalMinutes - (iScheduleIndex * 1440)
                    End If
                End If

                dParkEndMins = dVariableParkTotalMins
                sParkStartTime = _RateCalc_ParkStart.ToString("HH:mm")
            Else

                If _RateCalc_NumSchedules = 1 Then 'Occurs on "same day" /...<24 hours 
                    sParkStartTime = _RateCalc_ParkStart.ToString("HH:mm")
                    dVariableParkTotalMins = _RateCalc_ParkTime.TotalMinutes

                Else 'Occurs on day/date change / or when multiple "days" are involved for a park
                    If iScheduleIndex = 0 Then
                        sParkStartTime = _RateCalc_ParkStart.ToString("HH:mm")
                        Dim rateDayEndTime As Date
                        ' This finds the first rate day boundary after entry: the rate day
                        ' start on the entry date, moved a day on if it is not later than
                        ' entry. For example, entry at 22:00 with a rate day start of "06:00"
                        ' gives the next morning's 06:00 and 480 minutes.
                        rateDayEndTime = CType(_RateCalc_ParkStart.ToString("yyyy-MM-dd") & " " & _RateCalc_RateDayStartTime, Date)
                        If rateDayEndTime <= _RateCalc_ParkStart Then rateDayEndTime = rateDayEndTime.AddDays(1)

                        dVariableParkTotalMins = CInt(DateDiff(DateInterval.Second, _RateCalc_ParkStart, rateDayEndTime)) / 60

                    Else

                        If iScheduleIndex < (_RateCalc_NumSchedules - 1) Then
                            sParkStartTime = _RateCalc_RateDayStartTime
                            dVariableParkTotalMins = 24 * 60
                        Else
                            sParkStartTime = _RateCalc_RateDayStartTime
                            Dim rateDayStartTime As Date
                            ' This finds the last rate day boundary before exit. For example,
                            ' exit at 09:30 with a rate day start of "06:00" gives 210
                            ' minutes, and an exit at exactly 06:00 goes back to the previous
                            ' day's 06:00, giving 1440.
                            rateDayStartTime = CType(_RateCalc_ParkEnd.ToString("yyyy-MM-dd") & " " & _RateCalc_RateDayStartTime, Date)
                            If rateDayStartTime >= _RateCalc_ParkEnd Then rateDayStartTime = rateDayStartTime.AddDays(-1)
                            dVariableParkTotalMins = CInt(DateDiff(DateInterval.Second, rateDayStartTime, _RateCalc_ParkEnd)) / 60
                        End If
                    End If
                End If


                dParkEndMins = dVariableParkTotalMins
            End If
        Else
            If iScheduleIndex = 0 Then
                sParkStartTime = _RateCalc_ParkStart.ToString("HH:mm")
                If (_RateCalc_NumSchedules <= 1) Then
                    sParkEndTime = _RateCalc_ParkEnd.ToString("HH:mm")
                End If
            Else
                ' Later days start at 00:01
                Dim midnight As Date
                ' The date literal carries no time, so this is 00:00 and the next line makes
                ' "00:01".
                midnight = CDate("1/1/2010 ")

                midnight = midnight.AddMinutes(1)
                sParkStartTime = midnight.ToString("HH:mm")
                ' For a middle schedule sParkEndTime stays Nothing. VB compares Nothing as
                ' equal to String.Empty, so the Time* helpers return False for it.
                If (_RateCalc_NumSchedules = iScheduleIndex + 1) Then
                    sParkEndTime = _RateCalc_ParkEnd.ToString("HH:mm")
                End If
            End If
            dParkEndMins = GetTotalMinutes(sParkStartTime, sParkEndTime)
        End If

        Dim dTimeframeEndMins As Double
        Dim bCheckDaysTimeframe As Boolean
        Dim bFoundVariableTimeframe As Boolean

        dTimeframeEndMins = 0
        bCheckDaysTimeframe = False
        bFoundVariableTimeframe = False

        For Counter = 0 To liView.Count - 1
            If _RateCalc_Rate.IsTimeFromParkRate = True Then
                '-------------------- Variable Rate Timeframe
                If liView(Counter).RateScheduleTimeframeTypeID = CommonUtilities.Enums.RateScheduleTimeframeType.Variable Then
                    '------------------------------------------------------------------
                    ' The stay time ends on or before this timeframe's end time.
                    '------------------------------------------------------------------
                    If dVariableParkTotalMins <= (CDbl(liView(Counter).TimeframeStart) * 60) + CDbl(liView(Counter).TimeframeEnd) Then
                        '------------------------------------------------------------------------
                        ' Add this timeframe's charge to the park fee.
                        '------------------------------------------------------------------------
                        curParkingFee += EvaluateTimeframe(Counter,
                                                            liView.Count,
                                                            liView(Counter),
                                                            CStr(dTimeframeEndMins),
                                                            CStr(dVariableParkTotalMins), bGetBilledAmount)
                        ' The next matching timeframe is charged from this end, so each one
                        ' covers only the minutes beyond the previous one. The end is
                        ' TimeframeStart * 60 + TimeframeEnd, so "2" and "30" give 150
                        ' minutes.
                        dTimeframeEndMins = (CDbl(liView(Counter).TimeframeStart) * 60) + CDbl(liView(Counter).TimeframeEnd)
                    End If
                Else
                    '----------------------------------------------------------------
                    ' Mark that a timeframe other than a Variable Rate one was found
                    '----------------------------------------------------------------
                    bCheckDaysTimeframe = True
                    '------------------------------------------------------------
                    ' This timeframe applies when the park start time falls within
                    ' it and the park time is shorter than its recurrence minutes.
                    '------------------------------------------------------------
                    If TimeGreaterOrEqual(sParkStartTime, liView(Counter).TimeframeStart) And
                        TimeLessOrEqual(sParkStartTime, liView(Counter).TimeframeEnd) And
                        dParkEndMins < liView(Counter).TimeframeRecurrenceMinutes Then
                        '-------------------------------------------------------
                        ' Add the timeframe amount once.
                        '-------------------------------------------------------
                        If Not bGetBilledAmount Then
                            curParkingFee = curParkingFee + liView(Counter).Amount
                        Else
                            curParkingFee = curParkingFee + liView(Counter).BilledAmount
                        End If
                        bFoundVariableTimeframe = True
                        ' This stops at the first matching non-Variable timeframe, so list
                        ' order decides which flat amount applies.
                        Exit For
                    End If
                End If
            Else
                ' A timeframe on a clock-time schedule is charged only when it lies wholly
                ' between the schedule's start and end times, from its own start.
                If TimeLessOrEqual(sParkStartTime, liView(Counter).TimeframeStart) And
                    TimeGreaterOrEqual(sParkEndTime, liView(Counter).TimeframeEnd) Then
                    curParkingFee += EvaluateTimeframe(Counter, liView.Count, liView(Counter), liView(Counter).TimeframeStart, sParkEndTime, bGetBilledAmount)
                End If
            End If
        Next

        If Not liView Is Nothing Then
            If liView.Count > 0 Then
                If Not bCheckDaysTimeframe Then
                    ' When only Variable timeframes exist and the stay outruns the last one in
                    ' list order, the schedule maximum replaces the sum and
                    ' _RateCalc_MaxMinutes records where the timeframes end. Clock-time
                    ' timeframes have no such end in minutes.
                    If _RateCalc_Rate.IsTimeFromParkRate AndAlso dParkEndMins > ((CDbl(liView.Last.TimeframeStart) * 60) + CDbl(liView.Last.TimeframeEnd)) Then
                        If Not bGetBilledAmount Then
                            curParkingFee = oSchedule.MaxAmount
                        Else
                            curParkingFee = oSchedule.MaxBilledAmount
                        End If
                        '---------------------------------------------------------------
                        ' Save the time up to which we are charging the maximum amount.
                        '---------------------------------------------------------------
                        _RateCalc_MaxMinutes = CInt(((CDbl(liView.Last.TimeframeStart) * 60) +
                                                  CDbl(liView.Last.TimeframeEnd)))
                    Else
                        _RateCalc_MaxMinutes = 0
                    End If
                ElseIf Not bFoundVariableTimeframe Then
                    ' A non-Variable timeframe was seen but none matched the start time, so
                    ' the maximum applies.
                    If Not bGetBilledAmount Then
                        curParkingFee = oSchedule.MaxAmount
                    Else
                        curParkingFee = oSchedule.MaxBilledAmount
                    End If
                End If
            Else
                ' A schedule with no timeframes is charged its maximum.
                If Not bGetBilledAmount Then
                    curParkingFee = oSchedule.MaxAmount
                Else
                    curParkingFee = oSchedule.MaxBilledAmount
                End If
            End If
        Else
            If Not bGetBilledAmount Then
                curParkingFee = oSchedule.MaxAmount
            Else
                curParkingFee = oSchedule.MaxBilledAmount
            End If
        End If

        '----------------------------------------------------------------------------------------------
        ' If park time exceeds Max Total Hours for the rate, charge the maximum amount for the rate
        '----------------------------------------------------------------------------------------------
        Dim dMaxMins As Double
        ' This is one minute under the limit. A MaxTotalHrs of 24 gives 1439, so a schedule of
        ' 1439 minutes or more is charged MaxAmount, or MaxBilledAmount on the billed pass.
        dMaxMins = (oSchedule.MaxTotalHrs * 60) - 1
        If dParkEndMins >= dMaxMins Then
            If Not bGetBilledAmount Then
                curParkingFee = oSchedule.MaxAmount
            Else
                curParkingFee = oSchedule.MaxBilledAmount
            End If
        Else
            '---------------------------------------------------------------------------------------
            ' The amounts to charge for the schedule is fine but if the rate has ChargeMaximumOverMidnight
            ' set to True we need to add a max amount in the following cases:
            ' 1) If this is a full day schedule (i.e. not the last schedule) add the max amount
            ' 2) If this the last schedule but the time at Schedule Start plus conditions duration
            '     exceeds 1440 minutes i.e. the next day does not start until after midnight
            '---------------------------------------------------------------------------------------
            If oSchedule.ChargeMaximumOverMidnight = True Then
                ' Every schedule before the last spans a whole day, so with
                ' ChargeMaximumOverMidnight it always gets the maximum.
                If (iScheduleIndex < (_RateCalc_NumSchedules - 1)) Then
                    If Not bGetBilledAmount Then
                        curParkingFee = oSchedule.MaxAmount
                    Else
                        curParkingFee = oSchedule.MaxBilledAmount
                    End If
                Else
                    ' Minutes from midnight of the start time plus this schedule's minutes.
                    ' For example, start "22:30" is 1350, and 1350 + 120 = 1470 > 1440, so the
                    ' stay runs past midnight and the maximum is charged. Left and Right
                    ' assume a zero-padded "HH:mm" string.
                    If ((CInt(Left(sParkStartTime, 2)) * 60) + CInt(Right(sParkStartTime, 2))) + dParkEndMins > 1440 Then
                        If Not bGetBilledAmount Then
                            curParkingFee = oSchedule.MaxAmount
                        Else
                            curParkingFee = oSchedule.MaxBilledAmount
                        End If
                    End If
                End If
            End If
        End If

        ' Only the Amount pass counts paid days, so pricing the same schedule again for the
        ' billed amount does not count the day twice. Any fee equal to MaxAmount counts,
        ' whether it came from a cap or from the timeframe sum.
        If Not bGetBilledAmount Then
            If curParkingFee = oSchedule.MaxAmount Then
                _RateCalc_PaidDays += 1
            End If
        End If
        Return curParkingFee
    End Function

    ''' <summary>
    ''' This charges FlatAmount when entry and exit are on the same date and both fall in their
    ''' windows. Otherwise the stay is priced by the schedule's drop-out rate, and
    ''' bParkingFeeEnd is always set to True.
    ''' </summary>
    Private Function CalculateFeeEarlyBird(ByVal iScheduleIndex As Integer, ByVal oSchedule As RateSchedule,
                                           ByRef bParkingFeeEnd As Boolean) As Decimal

        Dim bEarlyBird As Boolean = False
        Dim bStartInWindow As Boolean = False
        Dim bEndInWindow As Boolean = False

        Dim sStartTime As String = _RateCalc_ParkStart.ToString("HH:mm")
        Dim sEndTime As String = _RateCalc_ParkEnd.ToString("HH:mm")

        '------------------------------------------------------------------
        ' If the park starts and ends on the same day then see if the entry
        ' time and the exit time may qualify for Early Bird Rate.
        '------------------------------------------------------------------
        If _RateCalc_ParkStart.ToString("MM/dd/yyyy") = _RateCalc_ParkEnd.ToString("MM/dd/yyyy") Then
            '-------------------------------------------------------------------------
            ' No Early Bird Entry Start: entry qualifies when it is on or after
            ' Early Bird Entry End.
            '-------------------------------------------------------------------------
            If oSchedule.EarlyBirdEntryStart = String.Empty Then
                ' The Time helpers return False on an empty time, so a schedule with both
                ' entry fields empty never qualifies.
                If TimeGreaterOrEqual(sStartTime, oSchedule.EarlyBirdEntryEnd) Then
                    bStartInWindow = True
                End If
            Else
                '-------------------------------------------------------------------------
                ' No Early Bird Entry End: entry qualifies when it is on or before
                ' Early Bird Entry Start.
                '-------------------------------------------------------------------------
                If oSchedule.EarlyBirdEntryEnd = String.Empty Then
                    If TimeLessOrEqual(sStartTime, oSchedule.EarlyBirdEntryStart) Then
                        bStartInWindow = True
                    End If
                Else
                    '------------------------------------------------------
                    ' If entry is between Early Bird Start and End time
                    ' then the start may qualify for early bird.
                    '------------------------------------------------------
                    If TimeGreaterOrEqual(sStartTime, oSchedule.EarlyBirdEntryStart) And
                       TimeLessOrEqual(sStartTime, oSchedule.EarlyBirdEntryEnd) Then
                        bStartInWindow = True
                    End If
                End If
            End If
            '-------------------------------------------------------------------------------------------
            ' No Early Bird Exit End: exit qualifies when it is on or before Early Bird Exit Start.
            '-------------------------------------------------------------------------------------------
            If oSchedule.EarlyBirdExitEnd = String.Empty Then
                If TimeLessOrEqual(sEndTime, oSchedule.EarlyBirdExitStart) Then
                    bEndInWindow = True
                End If
            Else
                '-------------------------------------------------------------------------------------------
                ' No Early Bird Exit Start: exit qualifies when it is on or after Early Bird Exit End.
                '-------------------------------------------------------------------------------------------
                If oSchedule.EarlyBirdExitStart = String.Empty Then
                    If TimeGreaterOrEqual(sEndTime, oSchedule.EarlyBirdExitEnd) Then
                        bEndInWindow = True
                    End If
                Else
                    '------------------------------------------------------
                    ' If exit is between Early Bird Start and End time
                    ' then exit may qualify for early bird.
                    '------------------------------------------------------
                    If TimeGreaterOrEqual(sEndTime, oSchedule.EarlyBirdExitStart) And
                        TimeLessOrEqual(sEndTime, oSchedule.EarlyBirdExitEnd) Then
                        bEndInWindow = True
                    End If
                End If
            End If
            '--------------------------------------------------------------------
            ' If both the entry time and the exit time qualify for early bird 
            ' then Early Bird may be applied to charge the flat amount for the 
            ' early bird.
            '----------------------------------------------------------------------
            If bStartInWindow And bEndInWindow Then
                bEarlyBird = True
            End If
        End If

        '-----------------------------------------------------------------------------------
        ' Calculate the amount to charge based on whether Early Bird applies or not. If it
        ' applies then the Flat Amount is the fee for the period and no other rate applies.
        ' If Early Bird does not apply then DropOut Rate is applied.
        '-----------------------------------------------------------------------------------
        Dim curParkingFee As Decimal = 0
        If bEarlyBird Then
            curParkingFee = oSchedule.FlatAmount
        Else
            ' This replaces _RateCalc_Rate for the rest of the calculation. Indexing with (0)
            ' throws if no rate comes back for DropOutRateID.
            _RateCalc_Rate = _RateCalc_DAL.RetrieveRates(oSchedule.DropOutRateID, "", "NORMAL", Nothing)(0)
            curParkingFee = CalculateFeeFromRate(False, "", Nothing)
        End If

        bParkingFeeEnd = True
        Return curParkingFee
    End Function

    ''' <summary>
    ''' This charges FlatAmount per night and tracks paid days and the paid-until time. Times
    ''' are "HH:mm" strings compared as text, so their order matches clock order only when both
    ''' sides are zero-padded 24-hour times.
    ''' </summary>
    Private Function CalculateFeeOvernight(ByVal iScheduleIndex As Integer, ByVal oSchedule As RateSchedule,
                                           ByRef bParkingFeeEnd As Boolean) As Decimal
        Dim dcParkingFee As Decimal
        Dim dtDay As Date
        Dim dtDayEnd As Date

        dcParkingFee = 0
        Dim sParkStart, sParkEnd As String
        If _RateCalc_NumSchedules = 1 Then
            _RateCalc_DailyFeeAmount = oSchedule.FlatAmount
            dcParkingFee = dcParkingFee + oSchedule.FlatAmount
            _RateCalc_PaidDays += 1
            sParkStart = _RateCalc_ParkStart.ToString("HH:mm")
            sParkEnd = _RateCalc_ParkEnd.ToString("HH:mm")

            _RateCalc_PaidUntilDate = _RateCalc_ParkEnd.Date
            ' The stay is paid until OvernightExitBefore on the exit date; for example,
            ' "07:30" adds 7 hours and 30 minutes.
            _RateCalc_PaidUntilDate = _RateCalc_PaidUntilDate.AddHours(CInt(Mid(oSchedule.OvernightExitBefore, 1, 2)))
            _RateCalc_PaidUntilDate = _RateCalc_PaidUntilDate.AddMinutes(CInt(Mid(oSchedule.OvernightExitBefore, 4, 2)))
            '---------------------------------------------------------------------------------------
            ' If rate period is more than a day
            '---------------------------------------------------------------------------------------
            If _RateCalc_ParkStart.Date <> _RateCalc_ParkEnd.Date Then
                '-----------------------------------------------------------------------------------------------------
                ' If first day start time before Overnight Entry After time then charge for an additional day
                '-----------------------------------------------------------------------------------------------------
                If sParkStart < oSchedule.OvernightEntryAfter Then
                    dcParkingFee += oSchedule.FlatAmount
                    _RateCalc_PaidDays += 1
                End If
                '-----------------------------------------------------------------------------------------------------
                ' If last day end time after Overnight Exit Before time then charge for an additional day
                '-----------------------------------------------------------------------------------------------------

                If sParkEnd > oSchedule.OvernightExitBefore Then
                    dcParkingFee += oSchedule.FlatAmount
                    _RateCalc_PaidUntilDate = _RateCalc_PaidUntilDate.AddDays(1)
                    _RateCalc_PaidDays += 1
                End If
            Else
                ' A same-day entry at or after OvernightEntryAfter is paid until the following
                ' morning's exit time.
                If sParkStart >= oSchedule.OvernightEntryAfter Then
                    _RateCalc_PaidUntilDate = _RateCalc_PaidUntilDate.AddDays(1)
                End If
                '------------------------------------------------------------------------------------------------
                ' Same day parking: if start time was before Overnight Entry After time and end time after
                ' Overnight Exit Before then charge for an additional day
                '------------------------------------------------------------------------------------------------
                If sParkStart < oSchedule.OvernightEntryAfter And sParkEnd > oSchedule.OvernightExitBefore Then
                    dcParkingFee += oSchedule.FlatAmount
                    _RateCalc_PaidUntilDate = _RateCalc_PaidUntilDate.AddDays(1)
                    _RateCalc_PaidDays += 1
                End If
            End If
        Else
            ' Each schedule is a 24-hour slice starting at the entry clock time, and the last
            ' slice ends at exit.
            dtDay = _RateCalc_ParkStart.AddDays(iScheduleIndex)

            If iScheduleIndex <> _RateCalc_NumSchedules - 1 Then
                dtDayEnd = dtDay.AddDays(1)
            Else
                dtDayEnd = _RateCalc_ParkEnd
            End If
            sParkStart = dtDay.ToString("HH:mm")
            sParkEnd = dtDayEnd.ToString("HH:mm")
            ' The paid-until time and the daily fee are set only on schedule 0, so that
            ' schedule must run before later ones adjust paid-until.
            If iScheduleIndex = 0 Then
                _RateCalc_PaidUntilDate = _RateCalc_ParkEnd.Date
                _RateCalc_PaidUntilDate = _RateCalc_PaidUntilDate.AddHours(CInt(Mid(oSchedule.OvernightExitBefore, 1, 2)))
                _RateCalc_PaidUntilDate = _RateCalc_PaidUntilDate.AddMinutes(CInt(Mid(oSchedule.OvernightExitBefore, 4, 2)))
                _RateCalc_DailyFeeAmount = oSchedule.FlatAmount
            End If
            '--------------------------------------------------------------------
            ' If a change of day is involved, charge a day for this schedule
            '--------------------------------------------------------------------
            If dtDay.Date <> dtDayEnd.Date Then
                ' Every slice but the last crosses a date and is charged here. The last slice
                ' is charged only when exit falls on a later date than the slice start.
                dcParkingFee += oSchedule.FlatAmount
                _RateCalc_PaidDays += 1
                '---------------------------------------------------------------------------------------------------
                ' If first schedule (start is the first night) and start time before overnight entry time
                ' then charge for an additional day
                '--------------------------------------------------------------------------------------------------
                If iScheduleIndex = 0 AndAlso sParkStart < oSchedule.OvernightEntryAfter Then
                    dcParkingFee += oSchedule.FlatAmount
                    _RateCalc_PaidDays += 1
                End If
                '--------------------------------------------------------------------------------------------------
                ' If last day then check end time to see if an additional day should be charged.
                '--------------------------------------------------------------------------------------------------
                If iScheduleIndex = _RateCalc_NumSchedules - 1 Then
                    If sParkEnd > oSchedule.OvernightExitBefore Then
                        dcParkingFee += oSchedule.FlatAmount
                        _RateCalc_PaidUntilDate = _RateCalc_PaidUntilDate.AddDays(1)
                        _RateCalc_PaidDays += 1
                    End If
                End If
            Else
                If iScheduleIndex = _RateCalc_NumSchedules - 1 Then
                    If sParkEnd > oSchedule.OvernightExitBefore Then
                        dcParkingFee += oSchedule.FlatAmount
                        _RateCalc_PaidUntilDate = _RateCalc_PaidUntilDate.AddDays(1)
                        _RateCalc_PaidDays += 1
                    End If
                End If
            End If
        End If

        Return dcParkingFee

    End Function

    Private Function CalculateFeeSetStartOfDay(ByVal iScheduleIndex As Integer, ByVal oSchedule As RateSchedule,
                                               ByRef bParkingFeeEnd As Boolean) As Decimal

        Return (0)
    End Function

    ''' <summary>
    ''' This walks day numbers from 2 up to _RateCalc_NumSchedules, charging Amount for each
    ''' timeframe whose TimeframeStart to TimeframeEnd range holds the day and stepping by its
    ''' TimeframeRecurrenceMinutes. For example, 4 schedules and one timeframe "2" to "10"
    ''' stepping 1 charges days 2, 3 and 4, then moves paid-until on by 4 days. Only Amount is
    ''' used, never BilledAmount.
    ''' </summary>
    Private Function CalculateFeeAfterFirstDayFromSchedule(ByVal iScheduleID As Integer,
                                                           ByVal RateSchedules As List(Of RateSchedule)) As Decimal
        Dim oCurrentSchedule As RateSchedule
        Dim liView As List(Of RateScheduleTimeframe)
        Dim iDay, CurTimeframe As Integer
        Dim curParkingFee As Decimal

        curParkingFee = 0D
        ' First throws InvalidOperationException when no schedule has iScheduleID.
        oCurrentSchedule = (From rs In RateSchedules
                            Select rs
                            Where rs.RateScheduleID = iScheduleID).First

        liView = (From s In _RateScheduleTimeframes
                 Where s.RateScheduleID = oCurrentSchedule.RateScheduleID).ToList()

        iDay = 0
        CurTimeframe = 2

        ' The loop stops once the day runs past the schedule count or every timeframe has been
        ' passed.
        While ((CurTimeframe <= _RateCalc_NumSchedules) And (iDay < liView.Count))

            If CurTimeframe >= CDbl(liView(iDay).TimeframeStart) And
                CurTimeframe <= CDbl(liView(iDay).TimeframeEnd) Then

                curParkingFee += liView(iDay).Amount
                If liView(iDay).TimeframeRecurrenceMinutes <> 0 Then
                    CurTimeframe += liView(iDay).TimeframeRecurrenceMinutes
                Else
                    iDay += 1
                End If
            Else
                iDay += 1
            End If
        End While

        Dim DP_DaysCurrent As Integer
        DP_DaysCurrent = CurTimeframe - 1

        _RateCalc_PaidUntilDate = _RateCalc_PaidUntilDate.AddDays(DP_DaysCurrent)

        Return curParkingFee

    End Function

    ''' <summary>
    ''' Initial and HourEnd timeframes always give 0 here. Other timeframes count only when the
    ''' start is before the end and the end is no later than the timeframe's end minutes.
    ''' </summary>
    Private Function EvaluateTimeframe(ByVal iTimeframeIndex As Integer,
                                       ByVal iTimeframeCount As Integer,
                                       ByVal oTimeframe As RateScheduleTimeframe,
                                       ByVal sStartTimeInTimeframe As String,
                                       ByVal sEndTimeInSchedule As String,
                                       ByVal bGetBilledAmount As Boolean) As Decimal

        Dim decTimeframeAmount As Decimal
        decTimeframeAmount = 0
        Dim dblTimeframeEndMins As String = String.Empty
        Dim dblMins As Double = 0
        Dim bTimeframeIsValid As Boolean = False

        If Not _RateCalc_Rate.IsTimeFromParkRate Then
            ' A clock-time timeframe, which the caller charges only when it lies within the
            ' stay; its end is a clock time, as the start is.
            dblTimeframeEndMins = oTimeframe.TimeframeEnd
            bTimeframeIsValid = True
        ElseIf Not (oTimeframe.RateScheduleTimeframeTypeID = CommonUtilities.Enums.RateScheduleTimeframeType.Initial _
                Or oTimeframe.RateScheduleTimeframeTypeID = CommonUtilities.Enums.RateScheduleTimeframeType.HourEnd) Then
            dblTimeframeEndMins = CStr((CDbl(oTimeframe.TimeframeStart) * 60) + CDbl(oTimeframe.TimeframeEnd))
            If (CDbl(sStartTimeInTimeframe) < CDbl(sEndTimeInSchedule) And
               CDbl(sEndTimeInSchedule) <= CDbl(dblTimeframeEndMins)) Then
                bTimeframeIsValid = True
                dblMins = CDbl(sEndTimeInSchedule) - CDbl(sStartTimeInTimeframe)
            End If
        End If
        '------------------------------------------------------------------------------
        ' Timeframe for charge is valid so see if it needs to charged for the period.
        ' Calculate the timeframe for full parking amount using conditions duration
        ' Calculate the timeframe charge based on amount range if rate type is by range
        ' Calculate the timeframe charge based on recurrence minutes
        '------------------------------------------------------------------------------
        If Not bTimeframeIsValid Then
            Return decTimeframeAmount
        End If
        ' A flat-fee timeframe takes its Amount whole, with no proration.
        If oTimeframe.RateScheduleTimeframeTypeID = CommonUtilities.Enums.RateScheduleTimeframeType.FlatFee Then
            If Not bGetBilledAmount Then
                decTimeframeAmount = oTimeframe.Amount
            Else
                decTimeframeAmount = oTimeframe.BilledAmount
            End If
        Else
            If oTimeframe.TimeframeRecurrenceMinutes > 0 Then
                Dim dMinutesNeeded As Double
                If oTimeframe.RateScheduleTimeframeTypeID = CommonUtilities.Enums.RateScheduleTimeframeType.Variable Then
                    dMinutesNeeded = dblMins
                Else
                    dMinutesNeeded = GetTotalMinutes(sStartTimeInTimeframe, dblTimeframeEndMins)
                End If
                ' For example, 90 minutes with a 60-minute recurrence and an amount of 2.00
                ' gives 1.5 * 2.00 = 3.00 when partial intervals are charged, and 2 * 2.00 =
                ' 4.00 when they are rounded up.
                If oTimeframe.ChargePartialInterval Then
                    If Not bGetBilledAmount Then
                        decTimeframeAmount = CDec((dMinutesNeeded / oTimeframe.TimeframeRecurrenceMinutes) * oTimeframe.Amount)
                    Else
                        decTimeframeAmount = CDec((dMinutesNeeded / oTimeframe.TimeframeRecurrenceMinutes) * oTimeframe.BilledAmount)
                    End If
                Else
                    Dim dNum As Double
                    If oTimeframe.RoundPartialInterval Then
                        dNum = dMinutesNeeded / oTimeframe.TimeframeRecurrenceMinutes
                        If Not bGetBilledAmount Then
                            decTimeframeAmount = CInt(Math.Ceiling(dNum)) * oTimeframe.Amount
                        Else
                            decTimeframeAmount = CInt(Math.Ceiling(dNum)) * oTimeframe.BilledAmount
                        End If
                    Else
                        ' CLng rounds the minutes to a whole number, with halves going to
                        ' even, before prorating; for example, 90.4 minutes counts as 90.
                        dNum = CLng(dMinutesNeeded) / oTimeframe.TimeframeRecurrenceMinutes
                        If Not bGetBilledAmount Then
                            decTimeframeAmount = CDec(dNum * oTimeframe.Amount)
                        Else
                            decTimeframeAmount = CDec(dNum * oTimeframe.BilledAmount)
                        End If
                    End If
                End If
            Else
                ' With no recurrence minutes the amount is charged once.
                If Not bGetBilledAmount Then
                    decTimeframeAmount = oTimeframe.Amount
                Else
                    decTimeframeAmount = oTimeframe.BilledAmount
                End If
            End If
        End If

        Return decTimeframeAmount
    End Function

#End Region

#Region "Time Methods"

    ''' <summary>
    ''' This returns Nothing when no reservation is found, and the first one when several come
    ''' back.
    ''' </summary>
    Private Function RetrieveTicketReservation(ByVal Ticket As TicketInformation,
            Optional ByVal ConnectionString As String = "", Optional ByVal conn As Data.SqlClient.SqlConnection = Nothing) As Reservation
        Dim softDAL As New ValetHandler.ReservationsDAL
        Dim Reservations As List(Of Reservation)
        Dim oReservation As Reservation = Nothing

        Reservations = softDAL.RetrieveReservations(Ticket.ReservationID, "", conn, ConnectionString, "")
        If Reservations IsNot Nothing Then
            If Reservations.Count > 0 Then
                oReservation = Reservations(0)
            End If
        End If

        Return oReservation
    End Function

#Region "Date and Time Utility Methods"

    ''' <summary>
    ''' This assumes a zero-padded "HH:mm" string, with minutes in the last two characters.
    ''' </summary>
    Private Function GetHours(ByVal sTime As String) As Integer
        Return CInt(Left(sTime, 2))
    End Function

    Private Function GetMinutes(ByVal sTime As String) As Integer
        Return CInt(Right(sTime, 2))
    End Function

    ''' <summary>
    ''' The fixed anchor date means only the time of day is compared, so 23:00 is greater than
    ''' 01:00 with no wrap past midnight. An empty time makes all four compare helpers return
    ''' False, so TimeLess and TimeGreaterOrEqual are not opposites.
    ''' </summary>
    Private Function TimeGreater(ByVal sTime1 As String, ByVal sTime2 As String) As Boolean
        If sTime1 = String.Empty Or sTime2 = String.Empty Then
            Return False
        Else
            Return CDate("1/1/2010 " & sTime1) > CDate("1/1/2010 " & sTime2)
        End If
    End Function

    Private Function TimeGreaterOrEqual(ByVal sTime1 As String, ByVal sTime2 As String) As Boolean
        If sTime1 = String.Empty Or sTime2 = String.Empty Then
            Return False
        Else
            Return CDate("1/1/2010 " & sTime1) >= CDate("1/1/2010 " & sTime2)
        End If
    End Function

    Private Function TimeLess(ByVal sTime1 As String, ByVal sTime2 As String) As Boolean
        If sTime1 = String.Empty Or sTime2 = String.Empty Then
            Return False
        Else
            Return CDate("1/1/2010 " & sTime1) < CDate("1/1/2010 " & sTime2)
        End If
    End Function

    Private Function TimeLessOrEqual(ByVal sTime1 As String, ByVal sTime2 As String) As Boolean
        If sTime1 = String.Empty Or sTime2 = String.Empty Then
            Return False
        Else
            Return CDate("1/1/2010 " & sTime1) <= CDate("1/1/2010 " & sTime2)
        End If
    End Function

    ''' <summary>
    ''' The result wraps past midnight; for example, "23:30" plus 45 gives "00:15".
    ''' </summary>
    Private Function AddMinutes(ByVal sTime As String, ByVal iMinutes As Integer) As String
        Dim d As Date

        d = CDate("1/1/2010 " & sTime)
        d = d.AddMinutes(iMinutes)
        Return d.ToString("HH:mm")
    End Function

    ''' <summary>
    ''' An end earlier than the start is taken as the next day, so "22:00" to "02:00" gives 4.0.
    ''' Equal times give 0, and so does an empty input.
    ''' </summary>
    Private Function GetTotalHours(ByVal sStartTime As String, ByVal sEndTime As String) As Double
        Dim ParkStart, ParkStop As DateTime
        Dim sh, eh, sm, em As Integer
        If sStartTime = String.Empty Or sEndTime = String.Empty Then
            Return 0.0
        End If

        sh = GetHours(sStartTime)
        eh = GetHours(sEndTime)
        sm = GetMinutes(sStartTime)
        em = GetMinutes(sEndTime)

        If eh < sh Then
            ParkStart = CDate("1/1/2010 " & sStartTime)
            ParkStop = CDate("1/2/2010 " & sEndTime)
        Else
            If eh = sh Then
                If em < sm Then
                    ParkStart = CDate("1/1/2010 " & sStartTime)
                    ParkStop = CDate("1/2/2010 " & sEndTime)
                Else
                    ParkStart = CDate("1/1/2010 " & sStartTime)
                    ParkStop = CDate("1/1/2010 " & sEndTime)

                End If
            Else
                ParkStart = CDate("1/1/2010 " & sStartTime)
                ParkStop = CDate("1/1/2010 " & sEndTime)
            End If
        End If

        Dim elapsed As TimeSpan = ParkStop.Subtract(ParkStart)

        Return elapsed.TotalHours
    End Function

#End Region

#End Region

#End Region

End Class

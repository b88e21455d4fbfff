' Serializable scheduled-task definition built on Base. It holds daily, weekly or monthly
' recurrence flags with their intervals, weekday flags, a day of the month, start, next-run,
' last-run and period times, and the command text. The class only stores these values; nothing
' here works out NextDateTimeToRun or checks that just one recurrence flag is set.
Imports CommonUtilities

Namespace CVPS_Objects

<Serializable()> _
Public Class ServiceConfiguration
    Inherits Base 'Namespace CommonUtilities
    Public Property TaskID As String
    Public Property TaskIDDesc As String
    Public Property TaskDesc As String
    Public Property StartDateTime As DateTime
    Public Property IsEnabled As Boolean
    Public Property IsDaily As Boolean
    ''' <summary>
    ''' The Byte interval fields hold 0 to 255, and converting a larger number to Byte throws
    ''' OverflowException.
    ''' </summary>
    Public Property EveryXMinutes As Byte
    Public Property EveryXDays As Byte
    Public Property IsWeekly As Boolean
    Public Property EveryXWeeks As Byte
    Public Property OnSunday As Boolean
    Public Property OnMonday As Boolean
    Public Property OnTuesday As Boolean
    Public Property OnWednesday As Boolean
    Public Property OnThursday As Boolean
    Public Property OnFriday As Boolean
    Public Property OnSaturday As Boolean
    Public Property IsMonthly As Boolean
    Public Property EveryXMonths As Byte
    Public Property MonthDay As Byte
    Public Property NextDateTimeToRun As DateTime
    Public Property LastDateTimeRun As DateTime
    Public Property StartPeriodDateTime As DateTime
    Public Property EndPeriodDateTime As DateTime
    Public Property CommandText As String
End Class
End Namespace

' Holds a serializable access time zone: ID, name, start and end times kept as strings, and its
' list of ranges.
Namespace CVPS_Objects
<Serializable()>
Public Class AccessTimeZone

    Public Property AccessTimeZoneID() As Integer = -1
    Public Property AccessTimeZoneName() As String = String.Empty
    Public Property TimeStart() As String = String.Empty
    Public Property TimeEnd() As String = String.Empty
    Public Property TimeEndNextDay() As Boolean = False

    ''' <summary>
    ''' Starts as an empty list, not Nothing.
    ''' </summary>
    Public Property AccessTimeZoneRanges() As List(Of AccessTimeZoneRange) = New List(Of AccessTimeZoneRange)

End Class
End Namespace

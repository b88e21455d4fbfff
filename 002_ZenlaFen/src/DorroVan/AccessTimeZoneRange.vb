' Holds one time window of an access time zone as a serializable record. The window has a start
' day and time, an end day and time, and an ordering number, and AccessTimeZoneID ties it to its
' zone. Every property is a plain get/set over its own field with no checks. The day and time
' values therefore stay strings exactly as the caller supplies them, and they are never parsed or
' compared here.
Namespace CVPS_Objects
<Serializable()> Public Class AccessTimeZoneRange


#Region " Class Member Declarations "

    Private _AccessTimeZoneRangeID As Integer
    Private _AccessTimeZoneID As Integer
    ''' <summary>
    ''' The day and time fields start as Nothing until set. No format is enforced, so anything
    ''' comparing them with a clock must parse them first.
    ''' </summary>
    Private _StartDayOfWeek As String
    Private _StartTimeOfDay As String
    Private _EndDayOfWeek As String
    Private _EndTimeOfDay As String
    ''' <summary>
    ''' The ordering value is 0 until set. Nothing here keeps it unique across the ranges of one
    ''' zone.
    ''' </summary>
    Private _SequenceNumber As Integer


#End Region

#Region " Class Property Declarations "

    Public Property AccessTimeZoneRangeID() As Integer
        Get
            Return _AccessTimeZoneRangeID
        End Get
        Set(ByVal value As Integer)
            _AccessTimeZoneRangeID = value
        End Set
    End Property

    Public Property AccessTimeZoneID() As Integer
        Get
            Return _AccessTimeZoneID
        End Get
        Set(ByVal value As Integer)
            _AccessTimeZoneID = value
        End Set
    End Property

    Public Property StartDayOfWeek() As String
        Get
            Return _StartDayOfWeek
        End Get
        Set(ByVal value As String)
            _StartDayOfWeek = value
        End Set
    End Property


    Public Property StartTimeOfDay() As String
        Get
            Return _StartTimeOfDay
        End Get
        Set(ByVal value As String)
            _StartTimeOfDay = value
        End Set
    End Property


    Public Property EndDayOfWeek() As String
        Get
            Return _EndDayOfWeek
        End Get
        Set(ByVal value As String)
            _EndDayOfWeek = value
        End Set
    End Property


    Public Property EndTimeOfDay() As String
        Get
            Return _EndTimeOfDay
        End Get
        Set(ByVal value As String)
            _EndTimeOfDay = value
        End Set
    End Property

    Public Property SequenceNumber() As Integer
        Get
            Return _SequenceNumber
        End Get
        Set(ByVal value As Integer)
            _SequenceNumber = value
        End Set
    End Property

#End Region

End Class
End Namespace

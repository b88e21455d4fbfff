' Serializable record of a saved snapshot choice tied to a user. It holds a data stream and a
' location by both name and ID, a start and end date-time, a day of week with its name, and start
' and end times as text. There is no constructor, so integers start at 0, strings at Nothing and
' the DateTime fields at DateTime.MinValue. Every property stores its value as given, so no member
' keeps the paired fields consistent.
Namespace CVPS_Objects
<Serializable()> _
Public Class SnapshotChoice
    'SnapshotChoiceID
    'Name
    'UserID
    'DatastreamName
    'DatastreamID
    'LocationName
    'LocationID
    'StartDateTime
    'EndDateTime
    'DayOfWeek

    Private _SnapshotChoiceID As Integer
    Private _Name As String
    Private _UserID As Integer
    ''' <summary>
    ''' The name is stored next to DatastreamID, and LocationName next to LocationID. Neither is
    ''' looked up from the other, so callers set both.
    ''' </summary>
    Private _DatastreamName As String
    Private _DatastreamID As Integer
    Private _LocationName As String
    Private _LocationID As Integer
    ''' <summary>
    ''' StartDateTime and EndDateTime are DateTime values, while StartTime and EndTime below are
    ''' separate strings. Setting one pair does not update the other.
    ''' </summary>
    Private _StartDateTime As DateTime
    Private _EndDateTime As DateTime
    ''' <summary>
    ''' An Integer with a separate DayOfWeekName. Nothing here maps, for example, 1 to a name, so
    ''' the two can disagree.
    ''' </summary>
    Private _DayOfWeek As Integer
    Private _DayOfWeekName As String
    Private _StartTime As String
    Private _EndTime As String

    Public Property SnapshotChoiceID() As Integer
        Get
            Return Me._SnapshotChoiceID
        End Get
        Set(ByVal value As Integer)
            Me._SnapshotChoiceID = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return Me._Name
        End Get
        Set(ByVal value As String)
            Me._Name = value
        End Set
    End Property

    Public Property UserID() As Integer
        Get
            Return Me._UserID
        End Get
        Set(ByVal value As Integer)
            Me._UserID = value
        End Set
    End Property

    Public Property DatastreamName() As String
        Get
            Return Me._DatastreamName
        End Get
        Set(ByVal value As String)
            Me._DatastreamName = value
        End Set
    End Property

    Public Property DatastreamID() As Integer
        Get
            Return Me._DatastreamID
        End Get
        Set(ByVal value As Integer)
            Me._DatastreamID = value
        End Set
    End Property

    Public Property LocationName() As String
        Get
            Return Me._LocationName
        End Get
        Set(ByVal value As String)
            Me._LocationName = value
        End Set
    End Property

    Public Property LocationID() As Integer
        Get
            Return Me._LocationID
        End Get
        Set(ByVal value As Integer)
            Me._LocationID = value
        End Set
    End Property

    Public Property StartDateTime() As DateTime
        Get
            Return Me._StartDateTime
        End Get
        Set(ByVal value As DateTime)
            Me._StartDateTime = value
        End Set
    End Property

    Public Property EndDateTime() As DateTime
        Get
            Return Me._EndDateTime
        End Get
        Set(ByVal value As DateTime)
            Me._EndDateTime = value
        End Set
    End Property

    Public Property DayOfWeek() As Integer
        Get
            Return Me._DayOfWeek
        End Get
        Set(ByVal value As Integer)
            Me._DayOfWeek = value
        End Set
    End Property

    Public Property DayOfWeekName() As String
        Get
            Return Me._DayOfWeekName
        End Get
        Set(ByVal value As String)
            Me._DayOfWeekName = value
        End Set
    End Property

    Public Property StartTime() As String
        Get
            Return Me._StartTime
        End Get
        Set(ByVal value As String)
            Me._StartTime = value
        End Set
    End Property

    Public Property EndTime() As String
        Get
            Return Me._EndTime
        End Get
        Set(ByVal value As String)
            Me._EndTime = value
        End Set
    End Property

End Class
End Namespace

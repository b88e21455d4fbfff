' Holds one user's weekly availability for alerts as plain strings: a start and an end for each of
' the seven days, plus its own ID and the owning user's ID. Nothing here parses, validates or
' compares the times. The format of a time, and what an empty or unset day means, depend on
' whatever code fills and reads these objects.
Namespace CVPS_Objects
''' <summary>
''' Serializable lets field-based serializers copy every private backing field. Renaming a field
''' changes the serialized shape even if the property name stays the same.
''' </summary>
<System.Serializable()> Public Class AlertAvailability

    ''' <summary>
    ''' Integer key that defaults to 0 until assigned, so a new object looks the same as a row whose
    ''' ID is 0.
    ''' </summary>
    Private _AlertAvailabilityID As Integer
    Public Property AlertAvailabilityID() As Integer
        Get
            Return Me._AlertAvailabilityID
        End Get
        Set(ByVal value As Integer)
            Me._AlertAvailabilityID = value
        End Set
    End Property

    ''' <summary>
    ''' Integer here, while CaseAcknowledgement and CaseNote keep UserID as Int64. Moving an ID from
    ''' those classes into this one needs a narrowing conversion, which throws when the value is out
    ''' of Integer range.
    ''' </summary>
    Private _UserID As Integer
    Public Property UserID() As Integer
        Get
            Return Me._UserID
        End Get
        Set(ByVal value As Integer)
            Me._UserID = value
        End Set
    End Property

    ''' <summary>
    ''' Each day's start and end are stored exactly as given and default to Nothing. No check makes
    ''' an end later than its start, or requires both halves of a day to be set together.
    ''' </summary>
    Private _SundayStart As String
    Public Property SundayStart() As String
        Get
            Return Me._SundayStart
        End Get
        Set(ByVal value As String)
            Me._SundayStart = value
        End Set
    End Property

    Private _SundayEnd As String
    Public Property SundayEnd() As String
        Get
            Return Me._SundayEnd
        End Get
        Set(ByVal value As String)
            Me._SundayEnd = value
        End Set
    End Property

    Private _MondayStart As String
    Public Property MondayStart() As String
        Get
            Return Me._MondayStart
        End Get
        Set(ByVal value As String)
            Me._MondayStart = value
        End Set
    End Property

    Private _MondayEnd As String
    Public Property MondayEnd() As String
        Get
            Return Me._MondayEnd
        End Get
        Set(ByVal value As String)
            Me._MondayEnd = value
        End Set
    End Property


    Private _TuesdayStart As String
    Public Property TuesdayStart() As String
        Get
            Return Me._TuesdayStart
        End Get
        Set(ByVal value As String)
            Me._TuesdayStart = value
        End Set
    End Property

    Private _TuesdayEnd As String
    Public Property TuesdayEnd() As String
        Get
            Return Me._TuesdayEnd
        End Get
        Set(ByVal value As String)
            Me._TuesdayEnd = value
        End Set
    End Property

    Private _WednesdayStart As String
    Public Property WednesdayStart() As String
        Get
            Return Me._WednesdayStart
        End Get
        Set(ByVal value As String)
            Me._WednesdayStart = value
        End Set
    End Property

    Private _WednesdayEnd As String
    Public Property WednesdayEnd() As String
        Get
            Return Me._WednesdayEnd
        End Get
        Set(ByVal value As String)
            Me._WednesdayEnd = value
        End Set
    End Property

    Private _ThursdayStart As String
    Public Property ThursdayStart() As String
        Get
            Return Me._ThursdayStart
        End Get
        Set(ByVal value As String)
            Me._ThursdayStart = value
        End Set
    End Property

    Private _ThursdayEnd As String
    Public Property ThursdayEnd() As String
        Get
            Return Me._ThursdayEnd
        End Get
        Set(ByVal value As String)
            Me._ThursdayEnd = value
        End Set
    End Property

    Private _FridayStart As String
    Public Property FridayStart() As String
        Get
            Return Me._FridayStart
        End Get
        Set(ByVal value As String)
            Me._FridayStart = value
        End Set
    End Property

    Private _FridayEnd As String
    Public Property FridayEnd() As String
        Get
            Return Me._FridayEnd
        End Get
        Set(ByVal value As String)
            Me._FridayEnd = value
        End Set
    End Property

    Private _SaturdayStart As String
    Public Property SaturdayStart() As String
        Get
            Return Me._SaturdayStart
        End Get
        Set(ByVal value As String)
            Me._SaturdayStart = value
        End Set
    End Property

    Private _SaturdayEnd As String
    Public Property SaturdayEnd() As String
        Get
            Return Me._SaturdayEnd
        End Get
        Set(ByVal value As String)
            Me._SaturdayEnd = value
        End Set
    End Property

End Class
End Namespace

' Tracks one file-send job: an id, the names of a summary file and a detail file, start and end
' times, status text, notes, a resend flag and an error message. Every member is a private field
' behind a plain property with no checks, and the class is Serializable.
Namespace CVPS_Objects
<Serializable()>
Public Class NBCFilesSendControl
    Private _FileID As Long
    Public Property FileID() As Long
        Get
            Return _FileID
        End Get
        Set(ByVal Value As Long)
            _FileID = Value
        End Set
    End Property

    Private _FileNameSummary As String
    Public Property FileNameSummary() As String
        Get
            Return _FileNameSummary
        End Get
        Set(ByVal Value As String)
            _FileNameSummary = Value
        End Set
    End Property

    ''' <summary>
    ''' The summary and detail file names are independent strings; nothing requires both to be set.
    ''' </summary>
    Private _FileNameDetail As String
    Public Property FileNameDetail() As String
        Get
            Return _FileNameDetail
        End Get
        Set(ByVal Value As String)
            _FileNameDetail = Value
        End Set
    End Property

    Private _SendDatetime As Date

    ''' <summary>
    ''' Start and end times are held as strings, so their format is whatever the caller writes.
    ''' Comparing them as text orders them by time only if that format happens to sort that way.
    ''' </summary>
    Private _StartDatetime As String
    Public Property StartDatetime() As String
        Get
            Return _StartDatetime
        End Get
        Set(ByVal Value As String)
            _StartDatetime = Value
        End Set
    End Property

    Private _EndDatetime As String
    Public Property EndDatetime() As String
        Get
            Return _EndDatetime
        End Get
        Set(ByVal Value As String)
            _EndDatetime = Value
        End Set
    End Property

    Private _Status As String
    Public Property Status() As String
        Get
            Return _Status
        End Get
        Set(ByVal Value As String)
            _Status = Value
        End Set
    End Property

    Private _Notes As String
    Public Property Notes() As String
        Get
            Return _Notes
        End Get
        Set(ByVal value As String)
            _Notes = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to False, so a job is not marked for resend until a caller sets it.
    ''' </summary>
    Private _Resend As Boolean
    Public Property Resend() As Boolean
        Get
            Return _Resend
        End Get
        Set(ByVal Value As Boolean)
            _Resend = Value
        End Set
    End Property

    Private _ErrorMessage As String
    Public Property ErrorMessage() As String
        Get
            Return _ErrorMessage
        End Get
        Set(ByVal value As String)
            _ErrorMessage = value
        End Set
    End Property
End Class
End Namespace

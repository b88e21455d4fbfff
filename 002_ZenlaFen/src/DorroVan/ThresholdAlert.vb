' Serializable alert record linked to a threshold by ThresholdID. It holds a description, separate
' SMS and email flags, each with its own recipient list string, and a message. There is no
' constructor, so the ID numbers start at 0, the flags at False and the strings at Nothing.
Namespace CVPS_Objects
<Serializable()> _
Public Class ThresholdAlert
    'ThresholdAlertID BIGINT
    'ThresholdAlertDesc VARCHAR(1000)
    'ThresholdID INT
    'IsBySMS BIT
    'SMSList VARCHAR(MAX)
    'IsByEmail BIT
    'EmailList VARCHAR(MAX)
    'Message VARCHAR(MAX)

    Private _ThresholdAlertID As Long
    Private _ThresholdAlertDesc As String
    ''' <summary>
    ''' Holds the ID of a Threshold. Nothing here checks that such a Threshold exists.
    ''' </summary>
    Private _ThresholdID As Integer
    ''' <summary>
    ''' The flags and lists are independent, so IsBySMS can be True while SMSList is Nothing or
    ''' empty. The same holds for IsByEmail and EmailList.
    ''' </summary>
    Private _IsBySMS As Boolean
    ''' <summary>
    ''' The whole recipient list is one string. This class does not split or check it.
    ''' </summary>
    Private _SMSList As String
    Private _IsByEmail As Boolean
    Private _EmailList As String
    Private _Message As String

    Public Property ThresholdAlertID() As Long
        Get
            Return Me._ThresholdAlertID
        End Get
        Set(ByVal value As Long)
            Me._ThresholdAlertID = value
        End Set
    End Property

    Public Property ThresholdAlertDesc() As String
        Get
            Return Me._ThresholdAlertDesc
        End Get
        Set(ByVal value As String)
            Me._ThresholdAlertDesc = value
        End Set
    End Property

    Public Property ThresholdID() As Integer
        Get
            Return Me._ThresholdID
        End Get
        Set(ByVal value As Integer)
            Me._ThresholdID = value
        End Set
    End Property

    Public Property IsBySMS() As Boolean
        Get
            Return Me._IsBySMS
        End Get
        Set(ByVal value As Boolean)
            Me._IsBySMS = value
        End Set
    End Property

    Public Property SMSList() As String
        Get
            Return Me._SMSList
        End Get
        Set(ByVal value As String)
            Me._SMSList = value
        End Set
    End Property

    Public Property IsByEmail() As Boolean
        Get
            Return Me._IsByEmail
        End Get
        Set(ByVal value As Boolean)
            Me._IsByEmail = value
        End Set
    End Property

    Public Property EmailList() As String
        Get
            Return Me._EmailList
        End Get
        Set(ByVal value As String)
            Me._EmailList = value
        End Set
    End Property

    Public Property Message() As String
        Get
            Return Me._Message
        End Get
        Set(ByVal value As String)
            Me._Message = value
        End Set
    End Property

End Class
End Namespace

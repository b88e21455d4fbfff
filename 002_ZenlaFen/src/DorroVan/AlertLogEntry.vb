' Holds one log record of an alert send: which alert fired, when, the text sent, who received it
' and through which channels, plus an active flag and a Decimal value. The class has no behaviour.
' Every member is a field with a pass-through property, and the class is marked Serializable so
' whole instances can go through the runtime serializers.
Namespace CVPS_Objects
<Serializable()>
Public Class AlertLogEntry
    ''' <summary>
    ''' None of these fields is initialised here. The value-type fields start at their defaults (0,
    ''' False, Date.MinValue) and the String fields start as Nothing.
    ''' </summary>
    Dim _AlertLogId As Long
    Dim _AlertId As Integer
    Dim _SendDateTime As DateTime
    Dim _SendText As String
    Dim _RecipientList As String
    Dim _ByEmail As Boolean
    Dim _BySMS As Boolean
    Dim _ByOnScreen As Boolean
    Dim _IsActive As Boolean
    Dim _RegisteredValue As Decimal

    Public Property AlertLogId As Long
        Get
            Return _AlertLogId
        End Get
        Set(value As Long)
            _AlertLogId = value
        End Set
    End Property

    Public Property AlertId As Integer
        Get
            Return _AlertId
        End Get
        Set(value As Integer)
            _AlertId = value
        End Set
    End Property

    Public Property SendDateTime As DateTime
        Get
            Return _SendDateTime
        End Get
        Set(value As DateTime)
            _SendDateTime = value
        End Set
    End Property

    Public Property SendText As String
        Get
            Return _SendText
        End Get
        Set(value As String)
            _SendText = value
        End Set
    End Property

    ''' <summary>
    ''' All recipients share one string. No splitting or format rule is applied here, so whatever
    ''' separator a caller uses is stored unchanged.
    ''' </summary>
    Public Property RecipientList As String
        Get
            Return _RecipientList
        End Get
        Set(value As String)
            _RecipientList = value
        End Set
    End Property

    ''' <summary>
    ''' ByEmail, BySMS and ByOnScreen are independent flags, so any combination can be recorded,
    ''' including none of them.
    ''' </summary>
    Public Property ByEmail As Boolean
        Get
            Return _ByEmail
        End Get
        Set(value As Boolean)
            _ByEmail = value
        End Set
    End Property

    Public Property BySMS As Boolean
        Get
            Return _BySMS
        End Get
        Set(value As Boolean)
            _BySMS = value
        End Set
    End Property

    Public Property ByOnScreen As Boolean
        Get
            Return _ByOnScreen
        End Get
        Set(value As Boolean)
            _ByOnScreen = value
        End Set
    End Property

    Public Property IsActive As Boolean
        Get
            Return _IsActive
        End Get
        Set(value As Boolean)
            _IsActive = value
        End Set
    End Property

    Public Property RegisteredValue As Decimal
        Get
            Return _RegisteredValue
        End Get
        Set(value As Decimal)
            _RegisteredValue = value
        End Set
    End Property

End Class
End Namespace

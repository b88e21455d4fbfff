' Carries one alert definition and its live state as a serializable record. It holds the threshold
' (ValueToCompare with an Operator string), the latest CurrentValue, switches for email, SMS and
' on-screen delivery, raw message templates, recipient lists and send timing. Most properties are
' plain field access. TemplateEmail and TemplateSMS are the exception: each read fills three
' placeholders from AlertDescription, ValueToCompare and CurrentValue. Set the template, the
' description and both numbers before reading a template, because the text reflects whatever
' values the object holds at that moment.
Namespace CVPS_Objects
<Serializable()> Public Class Alert

#Region " Class Member Declarations "
    Private _AlertID As Integer
    Private _AlertName As String
    Private _AlertDescription As String
    Private _ValueToCompare As Decimal
    ''' <summary>
    ''' The comparison operator is kept as text. Nothing in this class evaluates it against
    ''' CurrentValue and ValueToCompare.
    ''' </summary>
    Private _Operator As String
    Private _CurrentValue As Decimal
    Private _IsByEmail As Boolean
    Private _IsBySMS As Boolean
    Private _IsOnScreen As Boolean
    Private _IsActive As Boolean
    Private _TemplateEmail As String
    Private _EmailSubject As String
    Private _TemplateSMS As String
    ''' <summary>
    ''' Recipients are held twice: as strings here and as Recipient objects in _Recipients. No code
    ''' in this class keeps the two in step.
    ''' </summary>
    Private _EmailRecipientList As String
    Private _SMSRecipientList As String
    ''' <summary>
    ''' Both send times default to DateTime.MinValue. MinutesToNextAlert is stored on its own and is
    ''' not used here to compute NextSendDatetime.
    ''' </summary>
    Private _LastSendDatetime As DateTime
    Private _NextSendDatetime As DateTime
    Private _MinutesToNextAlert As Integer
    Private _ModuleId As String
    Private _ApplicationID As Integer
    ''' <summary>
    ''' The list is created at construction, so Recipients returns an empty list rather than Nothing
    ''' until the setter replaces it. The setter also accepts Nothing.
    ''' </summary>
    Private _Recipients As New List(Of Recipient)
    Private _TemplateID As Integer
    Private _AlertTypeID As Integer
    Private _HoursToCheck As Integer
    Private _HoursOrDays As String
    Private _Tickets As String
#End Region

#Region " Class Property Declarations "

    Public Property AlertID() As Integer
        Get
            Return _AlertID
        End Get
        Set(ByVal value As Integer)
            _AlertID = value
        End Set
    End Property


    Public Property AlertName() As String
        Get
            Return _AlertName
        End Get
        Set(ByVal value As String)
            _AlertName = value
        End Set
    End Property


    Public Property AlertDescription() As String
        Get
            Return _AlertDescription
        End Get
        Set(ByVal value As String)
            _AlertDescription = value
        End Set
    End Property


    Public Property ValueToCompare() As Decimal
        Get
            Return _ValueToCompare
        End Get
        Set(ByVal value As Decimal)
            _ValueToCompare = value
        End Set
    End Property


    ''' <summary>
    ''' The brackets escape the VB keyword Operator so it can serve as a property name.
    ''' </summary>
    Public Property [Operator]() As String
        Get
            Return _Operator
        End Get
        Set(ByVal value As String)
            _Operator = value
        End Set
    End Property


    Public Property CurrentValue() As Decimal
        Get
            Return _CurrentValue
        End Get
        Set(ByVal value As Decimal)
            _CurrentValue = value
        End Set
    End Property


    Public Property IsByEmail() As Boolean
        Get
            Return _IsByEmail
        End Get
        Set(ByVal value As Boolean)
            _IsByEmail = value
        End Set
    End Property


    Public Property IsBySMS() As Boolean
        Get
            Return _IsBySMS
        End Get
        Set(ByVal value As Boolean)
            _IsBySMS = value
        End Set
    End Property


    Public Property IsOnScreen() As Boolean
        Get
            Return _IsOnScreen
        End Get
        Set(ByVal value As Boolean)
            _IsOnScreen = value
        End Set
    End Property


    ''' <summary>
    ''' Substitution happens on read only, and the field keeps its placeholders. Reading again after
    ''' CurrentValue changes therefore yields new text. Reading the value and assigning it back to
    ''' this property bakes the current numbers in and drops the placeholders.
    ''' </summary>
    Public Property TemplateEmail() As String
        Get
            ' Throws NullReferenceException while the stored template is Nothing. The Decimal
            ' values are converted to strings using the current culture. For example, with
            ' CurrentValue 120 and ValueToCompare 100, "[#CURRENT-VALUE#] over
            ' [#VALUE-TO-COMPARE#]" becomes "120 over 100". A Nothing AlertDescription simply
            ' removes the [#ALERT#] tag.
            Return _TemplateEmail.Replace("[#ALERT#]", AlertDescription) _
                .Replace("[#VALUE-TO-COMPARE#]", ValueToCompare) _
                .Replace("[#CURRENT-VALUE#]", CurrentValue)
        End Get
        Set(ByVal value As String)
            _TemplateEmail = value
        End Set
    End Property


    Public Property TemplateSMS() As String
        Get
            ' Applies the same substitution and the same Nothing rule as TemplateEmail, here to
            ' the SMS text. EmailSubject gets no substitution.
            Return _TemplateSMS.Replace("[#ALERT#]", AlertDescription) _
                .Replace("[#VALUE-TO-COMPARE#]", ValueToCompare) _
                .Replace("[#CURRENT-VALUE#]", CurrentValue)
        End Get
        Set(ByVal value As String)
            _TemplateSMS = value
        End Set
    End Property

    Public Property EmailSubject() As String
        Get
            Return _EmailSubject
        End Get
        Set(ByVal value As String)
            _EmailSubject = value
        End Set
    End Property

    Public Property EmailRecipientList() As String
        Get
            Return _EmailRecipientList
        End Get
        Set(ByVal value As String)
            _EmailRecipientList = value
        End Set
    End Property


    Public Property SMSRecipientList() As String
        Get
            Return _SMSRecipientList
        End Get
        Set(ByVal value As String)
            _SMSRecipientList = value
        End Set
    End Property


    Public Property LastSendDatetime() As DateTime
        Get
            Return _LastSendDatetime
        End Get
        Set(ByVal value As DateTime)
            _LastSendDatetime = value
        End Set
    End Property

    Public Property NextSendDatetime() As DateTime
        Get
            Return _NextSendDatetime
        End Get
        Set(ByVal value As DateTime)
            _NextSendDatetime = value
        End Set
    End Property

    Public Property MinutesToNextAlert() As Integer
        Get
            Return _MinutesToNextAlert
        End Get
        Set(ByVal value As Integer)
            _MinutesToNextAlert = value
        End Set
    End Property

    Public Property ModuleId() As String
        Get
            Return _ModuleId
        End Get
        Set(ByVal value As String)
            _ModuleId = value
        End Set
    End Property

    Public Property ApplicationID() As Integer
        Get
            Return _ApplicationID
        End Get
        Set(ByVal value As Integer)
            _ApplicationID = value
        End Set
    End Property


    ''' <summary>
    ''' Returns the live list, so callers that add to it change this alert directly.
    ''' </summary>
    Public Property Recipients() As List(Of Recipient)
        Get
            Return _Recipients
        End Get
        Set(ByVal value As List(Of Recipient))
            _Recipients = value
        End Set
    End Property

    Public Property IsActive() As Boolean
        Get
            Return _IsActive
        End Get
        Set(ByVal value As Boolean)
            _IsActive = value
        End Set
    End Property

    Public Property TemplateID() As Integer
        Get
            Return _TemplateID
        End Get
        Set(ByVal value As Integer)
            _TemplateID = value
        End Set
    End Property

    Public Property AlertTypeID() As Integer
        Get
            Return _AlertTypeID
        End Get
        Set(ByVal value As Integer)
            _AlertTypeID = value
        End Set
    End Property

    Public Property HoursToCheck() As Integer
        Get
            Return _HoursToCheck
        End Get
        Set(ByVal value As Integer)
            _HoursToCheck = value
        End Set
    End Property

    ''' <summary>
    ''' Free text that is not checked against any set of values. HoursToCheck is stored beside it
    ''' without any conversion between them.
    ''' </summary>
    Public Property HoursOrDays() As String
        Get
            Return _HoursOrDays
        End Get
        Set(ByVal value As String)
            _HoursOrDays = value
        End Set
    End Property

    Public Property Tickets() As String
        Get
            Return _Tickets
        End Get
        Set(ByVal value As String)
            _Tickets = value
        End Set
    End Property

#End Region

End Class
End Namespace

' Stores a reusable alert message template as a serializable record. It holds a description, the
' email and SMS bodies, an email subject, and who created and last changed the template and when.
' Unlike Alert, its TemplateEmail and TemplateSMS return the stored text unchanged. Any
' placeholders therefore survive until the text is copied into an Alert, whose getters fill them.
Namespace CVPS_Objects
<Serializable>
Public Class AlertTemplate

    ''' <summary>
    ''' Holds the same kind of value as Alert.TemplateID. Nothing in this class enforces that link.
    ''' </summary>
    Private _templateID As Integer
    Public Property TemplateID() As Integer
        Get
            Return _templateID
        End Get
        Set
            _templateID = Value
        End Set
    End Property

    Private _templateDesc As String
    Public Property TemplateDesc() As String
        Get
            Return _templateDesc
        End Get
        Set
            _templateDesc = Value
        End Set
    End Property

    Private _templateEmail As String
    Public Property TemplateEmail() As String
        Get
            Return _templateEmail
        End Get
        Set
            _templateEmail = Value
        End Set
    End Property

    Private _templateSMS As String
    Public Property TemplateSMS() As String
        Get
            Return _templateSMS
        End Get
        Set
            _templateSMS = Value
        End Set
    End Property

    Private _emailSubject As String

    Public Property EmailSubject() As String
        Get
            Return _emailSubject
        End Get
        Set
            _emailSubject = Value
        End Set
    End Property

    Private _createdBy As String
    Public Property CreatedBy() As String
        Get
            Return _createdBy
        End Get
        Set
            _createdBy = Value
        End Set
    End Property

    ''' <summary>
    ''' The audit dates default to DateTime.MinValue and change only when a caller sets them. The
    ''' setters do not stamp the current time.
    ''' </summary>
    Private _createDate As DateTime
    Public Property CreateDate() As DateTime
        Get
            Return _createDate
        End Get
        Set
            _createDate = Value
        End Set
    End Property

    Private _lastUpdateBy As String
    Public Property LastUpdateBy() As String
        Get
            Return _lastUpdateBy
        End Get
        Set
            _lastUpdateBy = Value
        End Set
    End Property

    Private _lastUpdateDate As DateTime
    Public Property LastUpdateDate() As DateTime
        Get
            Return _lastUpdateDate
        End Get
        Set
            _lastUpdateDate = Value
        End Set
    End Property

End Class
End Namespace

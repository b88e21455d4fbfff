' Carries the data of one card and its holder: identifiers, name, access code, expiry date,
' status, facility and area strings, and alert settings. The class derives from Base and adds only
' stored properties. Its one conversion is the status id, which is kept as a Byte but exposed as
' Integer. Four DataTable properties let a caller attach recipient, template, alert-group and
' individual-recipient tables to the same object.
Imports CommonUtilities

Namespace CVPS_Objects
<Serializable()>
Public Class Card
    Inherits Base
    ''' <summary>
    ''' CardNumberID and CardNumber are separate strings. Nothing here ties one to the other, so
    ''' callers must keep them consistent.
    ''' </summary>
    Dim _CardNumberID As String
    Public Property CardNumberID() As String
        Get
            Return _CardNumberID
        End Get
        Set(value As String)
            _CardNumberID = value
        End Set
    End Property

    Dim _CardNumber As String
    Public Property CardNumber() As String
        Get
            Return _CardNumber
        End Get
        Set(value As String)
            _CardNumber = value
        End Set
    End Property

    Dim _LastName As String
    Public Property LastName() As String
        Get
            Return _LastName
        End Get
        Set(value As String)
            _LastName = value
        End Set
    End Property

    Dim _FirstName As String
    Public Property FirstName() As String
        Get
            Return _FirstName
        End Get
        Set(value As String)
            _FirstName = value
        End Set
    End Property

    Dim _AccessCode As String
    Public Property AccessCode() As String
        Get
            Return _AccessCode
        End Get
        Set(value As String)
            _AccessCode = value
        End Set
    End Property

    ''' <summary>
    ''' A Date field reads as Date.MinValue when it was never set, not as Nothing, so an unset
    ''' expiry has to be detected by comparing against that value.
    ''' </summary>
    Dim _ValidThroughDate As Date
    Public Property ValidThroughDate() As Date
        Get
            Return _ValidThroughDate
        End Get
        Set(value As Date)
            _ValidThroughDate = value
        End Set
    End Property

    Dim _CardStatusID As Byte
    ''' <summary>
    ''' The status id is exposed as Integer but stored in a Byte. The getter widens without loss,
    ''' while the setter narrows with CType. With default overflow checking, 3 round-trips as 3, but
    ''' 256 or -1 raises OverflowException and leaves the field unchanged.
    ''' </summary>
    Public Property CardStatusID() As Integer
        Get
            Return _CardStatusID
        End Get
        Set(value As Integer)
            _CardStatusID = CType(value, Byte)
        End Set
    End Property

    Dim _Comments As String
    Public Property Comments() As String
        Get
            Return _Comments
        End Get
        Set(value As String)
            _Comments = value
        End Set
    End Property

    Dim _FacilityCode As String
    Public Property FacilityCode() As String
        Get
            Return _FacilityCode
        End Get
        Set(value As String)
            _FacilityCode = value
        End Set
    End Property

    ''' <summary>
    ''' Areas is held as one string; any list structure inside it is left to callers.
    ''' </summary>
    Dim _Areas As String
    Public Property Areas() As String
        Get
            Return _Areas
        End Get
        Set(value As String)
            _Areas = value
        End Set
    End Property

    Dim _PlayerCardNumber As String
    Public Property PlayerCardNumber() As String
        Get
            Return _PlayerCardNumber
        End Get
        Set(value As String)
            _PlayerCardNumber = value
        End Set
    End Property

    Dim _AlertGroupID As Integer
    Public Property AlertGroupID() As Integer
        Get
            Return _AlertGroupID
        End Get
        Set(value As Integer)
            _AlertGroupID = value
        End Set
    End Property

    ''' <summary>
    ''' SendByEmail and SendBySMS are separate flags that both default to False.
    ''' </summary>
    Dim _SendByEmail As Boolean
    Public Property SendByEmail() As Boolean
        Get
            Return _SendByEmail
        End Get
        Set(ByVal value As Boolean)
            _SendByEmail = value
        End Set
    End Property

    Dim _SendBySMS As Boolean
    Public Property SendBySMS() As Boolean
        Get
            Return _SendBySMS
        End Get
        Set(ByVal value As Boolean)
            _SendBySMS = value
        End Set
    End Property

    Dim _Recipients As DataTable
    ''' <summary>
    ''' Each of these setters stores the caller's DataTable reference, not a copy, so later edits to
    ''' that table are seen through both references. All four tables start as Nothing.
    ''' </summary>
    Public Property Recipients() As DataTable
        Get
            Return _Recipients
        End Get
        Set(ByVal Value As DataTable)
            _Recipients = Value
        End Set
    End Property

    Dim _Template As DataTable
    Public Property Template() As DataTable
        Get
            Return _Template
        End Get
        Set(ByVal Value As DataTable)
            _Template = Value
        End Set
    End Property


    Dim _AlertGroups As DataTable
    Public Property AlertGroups() As DataTable
        Get
            Return _AlertGroups
        End Get
        Set(ByVal Value As DataTable)
            _AlertGroups = Value
        End Set
    End Property

    Dim _IndividualRecipients As DataTable
    Public Property IndividualRecipients() As DataTable
        Get
            Return _IndividualRecipients
        End Get
        Set(ByVal Value As DataTable)
            _IndividualRecipients = Value
        End Set
    End Property

End Class
End Namespace

' Holds one user account: identity and login fields, names, profile, session key, audit stamps,
' contact details, status, password-expiry settings, logon attempt count, permission list and
' property id. Almost every member is a private field behind a pass-through property. The two
' computed members are FullName, which joins the last and first names, and IsAdministrator, which
' tests the profile id. Option Strict On applies here, so assignments into these properties need
' explicit conversions.
Option Strict On
Imports CommonUtilities

Namespace CVPS_Objects
<Serializable()>
Public Class User

    Private _iUserID As Integer
    Public Property UserID() As Integer
        Get
            Return _iUserID
        End Get
        Set(ByVal value As Integer)
            _iUserID = value
        End Set
    End Property

    Private _sUsername As String
    Public Property Username() As String
        Get
            Return _sUsername
        End Get
        Set(ByVal value As String)
            _sUsername = value
        End Set
    End Property

    ''' <summary>
    ''' Password and PWD are two separate string fields. Password starts as Nothing and PWD as
    ''' String.Empty, and setting one does not change the other.
    ''' </summary>
    Private _sPassword As String
    Public Property Password() As String
        Get
            Return _sPassword
        End Get
        Set(ByVal value As String)
            _sPassword = value
        End Set
    End Property

    Private _sFirstName As String
    Public Property FirstName() As String
        Get
            Return _sFirstName
        End Get
        Set(ByVal value As String)
            _sFirstName = value
        End Set
    End Property

    Private _sLastName As String
    Public Property LastName() As String
        Get
            Return _sLastName
        End Get
        Set(ByVal value As String)
            _sLastName = value
        End Set
    End Property

    ReadOnly Property FullName() As String
        Get
            ' Puts the last name first with one space between, so LastName "X" and FirstName "Y"
            ' give "X Y". String.Format renders Nothing as empty, so an unset user gives a single
            ' space.
            Return String.Format("{0} {1}", Me._sLastName, Me._sFirstName)
        End Get
    End Property

    Private _iUserProfileID As Integer
    Public Property UserProfileID() As Integer
        Get
            Return _iUserProfileID
        End Get
        Set(ByVal value As Integer)
            _iUserProfileID = value
        End Set
    End Property

    Private _UserProfileDesc As String
    Public Property UserProfileDesc() As String
        Get
            Return _UserProfileDesc
        End Get
        Set(ByVal Value As String)
            _UserProfileDesc = Value
        End Set
    End Property

    ''' <summary>
    ''' Stores the session key text only; nothing here checks it against a SessionKey record.
    ''' </summary>
    Private _sSessionKey As String
    Public Property SessionKey() As String
        Get
            Return _sSessionKey
        End Get
        Set(ByVal value As String)
            _sSessionKey = value
        End Set
    End Property

    Private _sCreatedBy As String
    Public Property CreatedBy() As String
        Get
            Return _sCreatedBy
        End Get
        Set(ByVal value As String)
            _sCreatedBy = value
        End Set
    End Property

    ''' <summary>
    ''' Unset audit dates read as Date.MinValue rather than Nothing, so callers testing whether a
    ''' date was ever set must compare against that value.
    ''' </summary>
    Private _dCreatedDate As Date
    Public Property CreatedDate() As Date
        Get
            Return _dCreatedDate
        End Get
        Set(ByVal value As Date)
            _dCreatedDate = value
        End Set
    End Property

    Private _sLastUpdateBy As String
    Public Property LastUpdateBy() As String
        Get
            Return _sLastUpdateBy
        End Get
        Set(ByVal value As String)
            _sLastUpdateBy = value
        End Set
    End Property

    Private _dLastUpdateDate As Date
    Public Property LastUpdateDate() As Date
        Get
            Return _dLastUpdateDate
        End Get
        Set(ByVal value As Date)
            _dLastUpdateDate = value
        End Set
    End Property

    ''' <summary>
    ''' Contact and address fields are plain strings with no format checks, and each starts as
    ''' Nothing.
    ''' </summary>
    Private _sEmailAddress As String
    Public Property EmailAddress() As String
        Get
            Return _sEmailAddress
        End Get
        Set(ByVal value As String)
            _sEmailAddress = value
        End Set
    End Property

    Private _sPhoneNumber As String
    Public Property PhoneNumber() As String
        Get
            Return _sPhoneNumber
        End Get
        Set(ByVal value As String)
            _sPhoneNumber = value
        End Set
    End Property


    Private _sAddress1 As String
    Public Property Address1() As String
        Get
            Return _sAddress1
        End Get
        Set(ByVal value As String)
            _sAddress1 = value
        End Set
    End Property

    Private _sAddress2 As String
    Public Property Address2() As String
        Get
            Return _sAddress2
        End Get
        Set(ByVal value As String)
            _sAddress2 = value
        End Set
    End Property

    Private _sAddress3 As String
    Public Property Address3() As String
        Get
            Return _sAddress3
        End Get
        Set(ByVal value As String)
            _sAddress3 = value
        End Set
    End Property

    Private _sStatus As String
    Public Property Status() As String
        Get
            Return _sStatus
        End Get
        Set(ByVal value As String)
            _sStatus = value
        End Set
    End Property

    ''' <summary>
    ''' This is a value-type Date that no member here updates; callers must set it themselves when
    ''' activity occurs.
    ''' </summary>
    Private _dLastActvityDateTime As Date
    Public Property LastActvityDateTime() As Date
        Get
            Return _dLastActvityDateTime
        End Get
        Set(ByVal value As Date)
            _dLastActvityDateTime = value
        End Set
    End Property

    ''' <summary>
    ''' PasswordExpirationDays and NextPasswordExpirationDate are stored separately. No member adds
    ''' the days to any date, so changing one leaves the other as it was.
    ''' </summary>
    Private _iPasswordExpirationDays As Integer
    Public Property PasswordExpirationDays() As Integer
        Get
            Return _iPasswordExpirationDays
        End Get
        Set(ByVal value As Integer)
            _iPasswordExpirationDays = value
        End Set
    End Property

    Private _EmployeeID As Integer
    Public Property EmployeeID() As Integer
        Get
            Return _EmployeeID
        End Get
        Set(ByVal Value As Integer)
            _EmployeeID = Value
        End Set
    End Property

    ReadOnly Property IsAdministrator() As Boolean
        Get
            ' True only when the profile id is exactly 1; any other value, including the default 0
            ' on a new object, gives False.
            If _iUserProfileID.Equals(1) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' A plain counter; nothing here increments it, resets it or compares it with a limit.
    ''' </summary>
    Private _LogonAttempts As Integer
    Public Property LogonAttempts() As Integer
        Get
            Return _LogonAttempts
        End Get
        Set(ByVal value As Integer)
            _LogonAttempts = value
        End Set
    End Property

    Dim _pwd As String = String.Empty
    Public Property PWD() As String
        Get
            Return _pwd
        End Get
        Set(ByVal value As String)
            _pwd = value
        End Set
    End Property


    ''' <summary>
    ''' Starts as Nothing, and the setter keeps the caller's list reference, so callers must assign
    ''' a list before adding permissions.
    ''' </summary>
    Dim _RENVIRELPermissions As List(Of RENVIRELPermission)
    Public Property RENVIRELPermissions() As List(Of RENVIRELPermission)
        Get
            Return _RENVIRELPermissions
        End Get
        Set(ByVal value As List(Of RENVIRELPermission))
            _RENVIRELPermissions = value
        End Set
    End Property

    ''' <summary>
    ''' DomainAccount has no initialiser and reads as Nothing until set.
    ''' </summary>
    Dim _DomainAccount As String
    Public Property DomainAccount() As String
        Get
            Return _DomainAccount
        End Get
        Set(ByVal Value As String)
            _DomainAccount = Value
        End Set
    End Property


    Dim _pwdsha512 As String = String.Empty

    ''' <summary>
    ''' Defaults to 1, not 0, so a user object that is never given a property id still reports
    ''' property 1.
    ''' </summary>
    Dim _PropertyID As Integer = 1
    Public Property PropertyID() As Integer
        Get
            Return _PropertyID
        End Get
        Set(ByVal Value As Integer)
            _PropertyID = Value
        End Set
    End Property
    ''' <summary>
    ''' An auto-implemented property with no explicit field; like the other dates, it reads as
    ''' Date.MinValue until set.
    ''' </summary>
    Public Property NextPasswordExpirationDate() As Date


End Class
End Namespace

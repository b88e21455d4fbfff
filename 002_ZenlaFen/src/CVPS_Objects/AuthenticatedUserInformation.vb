' Holds the outcome of a login attempt together with the signed-in user's identity, profile,
' session and password-related values, as a serializable set of properties. Every property except
' IsAdministrator simply passes through to its backing field with no validation. The code that
' fills the object therefore decides which values are meaningful. IsAdministrator is worked out
' from UserProfileID alone.
Namespace CVPS_Objects
''' <summary>
''' Serializable lets runtime serialization copy every private field, including fields that have no
''' property, so renaming, adding or removing a field changes the serialized shape that any stored
''' or transmitted copy must match.
''' </summary>
<Serializable()> Public Class AuthenticatedUserInformation

    ''' <summary>
    ''' Fields without an initializer start at their type default: the enum at its zero value,
    ''' strings as Nothing, integers as 0 and dates as Date.MinValue.
    ''' </summary>
    Private _iAuthenticationResult As CommonUtilities.Enums.Authentication
    Private _sAuthenticationResultErrorMsg As String
    Private _iUserID As Integer
    Private _sUsername As String
    Private _sPassword As String
    Private _sFirstName As String
    Private _sLastName As String
    Private _sEmailAddress As String
    Private _iUserProfileID As Integer
    Private _sSessionKey As String
    Private _dLogInDateTime As Date
    Private _dLastUpdateDate As Date
    Private _iPasswordExpirationDays As Integer
    Private _iEmployeeID As Integer
    Private _LogonAttempts As Integer
    ''' <summary>
    ''' _pwd and PWD are kept apart from _sPassword and Password, so setting one pair never changes
    ''' the other.
    ''' </summary>
    Private _pwd As String = String.Empty
    Private _Status As String
    Private _pwdsha512 As String = String.Empty
    ''' <summary>
    ''' This field starts as String.Empty, so UserProfileDesc reads as empty rather than Nothing
    ''' until it is set, unlike FirstName, LastName and the other uninitialised strings.
    ''' </summary>
    Private _sUserProfileDesc As String = String.Empty

    Public Property AuthenticationResult As CommonUtilities.Enums.Authentication
        Get
            Return _iAuthenticationResult
        End Get
        Set(value As CommonUtilities.Enums.Authentication)
            _iAuthenticationResult = value
        End Set
    End Property

    Public Property AuthenticationResultErrorMsg As String
        Get
            Return _sAuthenticationResultErrorMsg
        End Get
        Set(value As String)
            _sAuthenticationResultErrorMsg = value
        End Set
    End Property

    Public Property UserID As Integer
        Get
            Return _iUserID
        End Get
        Set(value As Integer)
            _iUserID = value
        End Set
    End Property

    Public Property EmployeeID As Integer
        Get
            Return _iEmployeeID
        End Get
        Set(value As Integer)
            _iEmployeeID = value
        End Set
    End Property

    Public Property Username As String
        Get
            Return _sUsername
        End Get
        Set(value As String)
            _sUsername = value
        End Set
    End Property

    Public Property Password As String
        Get
            Return _sPassword
        End Get
        Set(value As String)
            _sPassword = value
        End Set
    End Property

    Public Property FirstName As String
        Get
            Return _sFirstName
        End Get
        Set(value As String)
            _sFirstName = value
        End Set
    End Property

    Public Property LastName As String
        Get
            Return _sLastName
        End Get
        Set(value As String)
            _sLastName = value
        End Set
    End Property

    Public Property EmailAddress As String
        Get
            Return _sEmailAddress
        End Get
        Set(value As String)
            _sEmailAddress = value
        End Set
    End Property

    ''' <summary>
    ''' UserProfileID is the only input to IsAdministrator, so a change here changes that result at
    ''' once.
    ''' </summary>
    Public Property UserProfileID As Integer
        Get
            Return _iUserProfileID
        End Get
        Set(value As Integer)
            _iUserProfileID = value
        End Set
    End Property

    Public Property UserProfileDesc As String
        Get
            Return _sUserProfileDesc
        End Get
        Set(value As String)
            _sUserProfileDesc = value
        End Set
    End Property

    Public Property SessionKey As String
        Get
            Return _sSessionKey
        End Get
        Set(value As String)
            _sSessionKey = value
        End Set
    End Property

    Public Property LogInDateTime As Date
        Get
            Return _dLogInDateTime
        End Get
        Set(value As Date)
            _dLogInDateTime = value
        End Set
    End Property

    Public Property LastUpdateDate As Date
        Get
            Return _dLastUpdateDate
        End Get
        Set(value As Date)
            _dLastUpdateDate = value
        End Set
    End Property

    Public Property PasswordExpirationDays As Integer
        Get
            Return _iPasswordExpirationDays
        End Get
        Set(value As Integer)
            _iPasswordExpirationDays = value
        End Set
    End Property

    ''' <summary>
    ''' Returns True only when UserProfileID is exactly 1, 23 or 24. For example, 23 gives True,
    ''' while 2 or the default 0 gives False. Using Or instead of OrElse runs all three comparisons,
    ''' which does not change the result.
    ''' </summary>
    Public ReadOnly Property IsAdministrator As Boolean
        Get
            If _iUserProfileID.Equals(1) = True Or _iUserProfileID.Equals(23) = True Or _iUserProfileID.Equals(24) = True Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' The count is stored as given; nothing in this class increments it, resets it or limits it.
    ''' </summary>
    Public Property LogonAttempts As Integer
        Get
            Return _LogonAttempts
        End Get
        Set(value As Integer)
            _LogonAttempts = value
        End Set
    End Property

    Public Property PWD As String
        Get
            Return _pwd
        End Get
        Set(value As String)
            _pwd = value
        End Set
    End Property

    ''' <summary>
    ''' Status is free text, and this class enforces no set of allowed values.
    ''' </summary>
    Public Property Status As String
        Get
            Return _Status
        End Get
        Set(value As String)
            _Status = value
        End Set
    End Property

End Class


End Namespace

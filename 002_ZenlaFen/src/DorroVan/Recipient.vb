' Describes one person who can receive an alert: a name, an email address, a phone number, a
' device ID and name, and selection state. Alert keeps a list of these in its Recipients property.
Namespace CVPS_Objects
<Serializable()> Public Class Recipient

#Region " Class Member Declarations "
    Private _RecipientID As Long
    Private _FullName As String
    ''' <summary>
    ''' The email address and phone number are Nothing until set, and no format check is applied.
    ''' </summary>
    Private _EmailAddress As String
    Private _PhoneNumber As String
    ''' <summary>
    ''' DeviceID is Integer while RecipientID is Long. Both start at 0.
    ''' </summary>
    Private _DeviceID As Integer
    ''' <summary>
    ''' Selection is held twice: as the Boolean IsSelected and as the String Selected. The two
    ''' properties are independent, so setting one leaves the other unchanged.
    ''' </summary>
    Private _IsSelected As Boolean
    Private _DeviceName As String
    Private _Selected As String
#End Region

#Region " Class Property Declarations "

    Public Property RecipientID() As Long
        Get
            Return _RecipientID
        End Get
        Set(ByVal value As Long)
            _RecipientID = value
        End Set
    End Property


    Public Property FullName() As String
        Get
            Return _FullName
        End Get
        Set(ByVal value As String)
            _FullName = value
        End Set
    End Property


    Public Property EmailAddress() As String
        Get
            Return _EmailAddress
        End Get
        Set(ByVal value As String)
            _EmailAddress = value
        End Set
    End Property


    Public Property PhoneNumber() As String
        Get
            Return _PhoneNumber
        End Get
        Set(ByVal value As String)
            _PhoneNumber = value
        End Set
    End Property


    Public Property DeviceID() As Integer
        Get
            Return _DeviceID
        End Get
        Set(ByVal value As Integer)
            _DeviceID = value
        End Set
    End Property


    Public Property IsSelected() As Boolean
        Get
            Return _IsSelected
        End Get
        Set(ByVal value As Boolean)
            _IsSelected = value
        End Set
    End Property


    Public Property DeviceName() As String
        Get
            Return _DeviceName
        End Get
        Set(ByVal value As String)
            _DeviceName = value
        End Set
    End Property


    Public Property Selected() As String
        Get
            Return _Selected
        End Get
        Set(ByVal value As String)
            _Selected = value
        End Set
    End Property


#End Region

End Class
End Namespace

Namespace CVPS_Objects
    ''' <summary>
    ''' Serializable company record. No field has an initializer, so every string is Nothing,
    ''' IsPayAtActivation False and CreationDateTime DateTime.MinValue until set.
    ''' </summary>
    <Serializable()> _
    Public Class DiscountCompany
        ''' <summary>
        ''' Reads 0 until assigned. Nothing in the class generates or checks this key, so two
        ''' instances can carry the same ID, and 0 looks the same as an unset record.
        ''' </summary>
        Private _DiscountCompanyID As Integer
        Private _CompanyName As String
        ''' <summary>
        ''' DateTime.MinValue, 1 January 0001, means not yet set; nothing here fills in the creation
        ''' time.
        ''' </summary>
        Private _CreationDateTime As DateTime
        Private _AddressLine1 As String
        Private _AddressLine2 As String
        Private _City As String
        ''' <summary>
        ''' Free text; nothing here checks it against the StateAbbrev values of State records.
        ''' </summary>
        Private _StateAbbrev As String
        ''' <summary>
        ''' A string, so a code starting with 0 keeps that digit.
        ''' </summary>
        Private _PostalCode As String
        ''' <summary>
        ''' Setters store any text; no phone or email format is checked.
        ''' </summary>
        Private _PrimaryPhone As String
        Private _SecondaryPhone As String
        Private _Email As String
        Private _IsPayAtActivation As Boolean
        Private _POCName As String

        ''' <summary>
        ''' A plain pass-through property. Because the type is Serializable, field-based formatters
        ''' such as BinaryFormatter store the private underscore fields by name, so renaming any of
        ''' them stops older serialized data from mapping back onto this class.
        ''' </summary>
        Public Property DiscountCompanyID() As Integer
            Get
                Return _DiscountCompanyID
            End Get
            Set(ByVal Value As Integer)
                _DiscountCompanyID = Value
            End Set
        End Property

        ''' <summary>
        ''' The setter stores the value as given, including Nothing or an empty string, with no
        ''' trimming or length limit. Code that displays or compares the name must allow for
        ''' Nothing.
        ''' </summary>
        Public Property CompanyName() As String
            Get
                Return _CompanyName
            End Get
            Set(ByVal Value As String)
                _CompanyName = Value
            End Set
        End Property

        ''' <summary>
        ''' Stores the DateTime unchanged, including its Kind. A local and a UTC value for the same
        ''' instant are kept as different values, because no conversion happens here.
        ''' </summary>
        Public Property CreationDateTime() As DateTime
            Get
                Return _CreationDateTime
            End Get
            Set(ByVal Value As DateTime)
                _CreationDateTime = Value
            End Set
        End Property

        Public Property AddressLine1() As String
            Get
                Return _AddressLine1
            End Get
            Set(ByVal Value As String)
                _AddressLine1 = Value
            End Set
        End Property

        Public Property AddressLine2() As String
            Get
                Return _AddressLine2
            End Get
            Set(ByVal Value As String)
                _AddressLine2 = Value
            End Set
        End Property

        Public Property City() As String
            Get
                Return _City
            End Get
            Set(ByVal Value As String)
                _City = Value
            End Set
        End Property

        Public Property StateAbbrev() As String
            Get
                Return _StateAbbrev
            End Get
            Set(ByVal Value As String)
                _StateAbbrev = Value
            End Set
        End Property

        ''' <summary>
        ''' Stored exactly as passed, so both a five-character code and a longer hyphenated form are
        ''' accepted with no length or pattern check.
        ''' </summary>
        Public Property PostalCode() As String
            Get
                Return _PostalCode
            End Get
            Set(ByVal Value As String)
                _PostalCode = Value
            End Set
        End Property

        Public Property PrimaryPhone() As String
            Get
                Return _PrimaryPhone
            End Get
            Set(ByVal Value As String)
                _PrimaryPhone = Value
            End Set
        End Property

        ''' <summary>
        ''' SecondaryPhone can be set while PrimaryPhone is still Nothing, because neither setter
        ''' depends on the other.
        ''' </summary>
        Public Property SecondaryPhone() As String
            Get
                Return _SecondaryPhone
            End Get
            Set(ByVal Value As String)
                _SecondaryPhone = Value
            End Set
        End Property

        Public Property Email() As String
            Get
                Return _Email
            End Get
            Set(ByVal Value As String)
                _Email = Value
            End Set
        End Property

        ''' <summary>
        ''' Reads False until set. A Boolean has no unknown state, so a record that never had this
        ''' assigned is indistinguishable from one explicitly set to False.
        ''' </summary>
        Public Property IsPayAtActivation() As Boolean
            Get
                Return _IsPayAtActivation
            End Get
            Set(ByVal Value As Boolean)
                _IsPayAtActivation = Value
            End Set
        End Property

        ''' <summary>
        ''' A single free-text string, stored as given. It has no link to Email or the phone fields.
        ''' </summary>
        Public Property POCName() As String
            Get
                Return _POCName
            End Get
            Set(ByVal Value As String)
                _POCName = Value
            End Set
        End Property
    End Class
End Namespace

' Carries contact details, an FPP_Number and rate, discount and balance values for a frequent
' parker as a serializable data object. The constructor sets every string field to String.Empty
' and every number to 0, so a fresh instance can be read and compared without null checks. The
' properties then store assigned values unchecked, so setting Nothing brings null back.
Namespace CVPS_Objects
<Serializable()> _
Public Class FrequentParkerInformation
    Dim _Email As String
    Dim _FirstName As String
    Dim _LastName As String
    Dim _CellPhone As String
    Dim _WorkPhone As String
    Dim _HomePhone As String
    Dim _FPP_Number As String
    ''' <summary>
    ''' RateID and DiscountID are plain Integers with no lookup or range check here, so the 0 set by
    ''' the constructor cannot be told apart from an ID of 0 assigned later.
    ''' </summary>
    Dim _RateID As Integer
    Dim _DiscountID As Integer
    ''' <summary>
    ''' Balance is an Integer, so it holds whole numbers only, unlike the Decimal amounts in
    ''' ContractParkerPayments.
    ''' </summary>
    Dim _Balance As Integer

    Public Property Email() As String
        Get
            Return _Email
        End Get
        Set(ByVal value As String)
            _Email = value
        End Set
    End Property

    Public Property FirstName() As String
        Get
            Return _FirstName
        End Get
        Set(ByVal value As String)
            _FirstName = value
        End Set
    End Property

    Public Property LastName() As String
        Get
            Return _LastName
        End Get
        Set(ByVal value As String)
            _LastName = value
        End Set
    End Property
    Public Property CellPhone() As String
        Get
            Return _CellPhone
        End Get
        Set(ByVal value As String)
            _CellPhone = value
        End Set
    End Property
    Public Property WorkPhone() As String
        Get
            Return _WorkPhone
        End Get
        Set(ByVal value As String)
            _WorkPhone = value
        End Set
    End Property

    Public Property HomePhone() As String
        Get
            Return _HomePhone
        End Get
        Set(ByVal value As String)
            _HomePhone = value
        End Set
    End Property

    Public Property FPP_Number() As String
        Get
            Return _FPP_Number
        End Get
        Set(ByVal value As String)
            _FPP_Number = value
        End Set
    End Property

    Public Property RateID() As Integer
        Get
            Return _RateID
        End Get
        Set(ByVal value As Integer)
            _RateID = value
        End Set
    End Property

    Public Property DiscountID() As Integer
        Get
            Return _DiscountID
        End Get
        Set(ByVal value As Integer)
            _DiscountID = value
        End Set
    End Property

    Public Property Balance() As Integer
        Get
            Return _Balance
        End Get
        Set(ByVal value As Integer)
            _Balance = value
        End Set
    End Property


    ''' <summary>
    ''' Sets each field explicitly. The numeric assignments repeat the Integer default of 0, while
    ''' the String.Empty assignments change the strings from their default of Nothing.
    ''' </summary>
    Public Sub New()
        _Email = String.Empty
        _FirstName = String.Empty
        _LastName = String.Empty
        _CellPhone = String.Empty
        _WorkPhone = String.Empty
        _HomePhone = String.Empty
        _FPP_Number = String.Empty
        _RateID = 0
        _DiscountID = 0
        _Balance = 0

    End Sub

End Class
End Namespace

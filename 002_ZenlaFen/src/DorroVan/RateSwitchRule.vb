' Stores the settings of one rate-switch rule as private fields behind read/write properties:
' source and target rate IDs, a type and an operator, two values, a time window and day flags.
' None of the members evaluates the rule. They keep whatever is assigned, with strings starting as
' String.Empty, integers at 0, flags at False and dates at DateTime.MinValue. The class derives
' from Base and is marked Serializable, and runtime serialization then requires Base to be
' serializable too.
Imports CommonUtilities

Namespace CVPS_Objects
    <Serializable()>
    Public Class RateSwitchRule
        Inherits Base
        Private _RateSwitchID As Integer = 0
        Private _RateSwitchName As String = String.Empty
        Private _RateSwitchDescription As String = String.Empty
        Private _IsActive As Boolean = False
        Private _RateIDFrom As Integer = 0
        ''' <summary>
        ''' RateIDFrom and RateIDTo are set independently; nothing here prevents them from being
        ''' equal or both 0.
        ''' </summary>
        Private _RateIDTo As Integer = 0
        Private _RateSwitchType As String = String.Empty
        ''' <summary>
        ''' Kept as free text, so any operator symbol or word is accepted without a check.
        ''' </summary>
        Private _Operator As String = String.Empty
        ''' <summary>
        ''' RateSwitchValue1 and RateSwitchValue2 are strings even when they hold numbers or times,
        ''' so comparing them as text orders "10" before "9"; parse them before any numeric use.
        ''' </summary>
        Private _RateSwitchValue1 As String = String.Empty
        Private _RateSwitchValue2 As String = String.Empty
        ''' <summary>
        ''' Begin and end both start at DateTime.MinValue, and nothing checks that EndDateTime falls
        ''' after BeginDateTime.
        ''' </summary>
        Private _BeginDateTime As Date = Nothing
        Private _EndDateTime As Date = Nothing
        Private _DaysOrHours As String = String.Empty
        ''' <summary>
        ''' RateSwitchValueDisplay is stored apart from the two values, so changing those does not
        ''' refresh it.
        ''' </summary>
        Private _RateSwitchValueDisplay As String = String.Empty
        ''' <summary>
        ''' NextDay and LastDay are separate flags, and nothing here stops both from being True.
        ''' </summary>
        Private _NextDay As Boolean = False
        Private _IsValid As Boolean = False
        ''' <summary>
        ''' A single string that is neither parsed nor format-checked here.
        ''' </summary>
        Private _ValidDays As String = String.Empty
        Private _LastDay As Boolean = False
        Private _UseCheckoutDate As Boolean = False

        Public Property RateSwitchID() As Integer
            Get
                Return _RateSwitchID
            End Get
            Set(ByVal value As Integer)
                _RateSwitchID = value
            End Set
        End Property

        Public Property RateSwitchName() As String
            Get
                Return _RateSwitchName
            End Get
            Set(ByVal value As String)
                _RateSwitchName = value
            End Set
        End Property

        Public Property RateSwitchDescription() As String
            Get
                Return _RateSwitchDescription
            End Get
            Set(ByVal value As String)
                _RateSwitchDescription = value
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

        Public Property RateIDFrom() As Integer
            Get
                Return _RateIDFrom
            End Get
            Set(ByVal value As Integer)
                _RateIDFrom = value
            End Set
        End Property

        Public Property RateIDTo() As Integer
            Get
                Return _RateIDTo
            End Get
            Set(ByVal value As Integer)
                _RateIDTo = value
            End Set
        End Property

        Public Property RateSwitchType() As String
            Get
                Return _RateSwitchType
            End Get
            Set(ByVal value As String)
                _RateSwitchType = value
            End Set
        End Property

        ''' <summary>
        ''' The brackets escape Operator, a VB keyword, so that it can serve as a property name;
        ''' callers write rule.Operator without brackets after the dot.
        ''' </summary>
        Public Property [Operator]() As String
            Get
                Return _Operator
            End Get
            Set(ByVal value As String)
                _Operator = value
            End Set
        End Property

        Public Property RateSwitchValue1() As String
            Get
                Return _RateSwitchValue1
            End Get
            Set(ByVal value As String)
                _RateSwitchValue1 = value
            End Set
        End Property

        Public Property RateSwitchValue2() As String
            Get
                Return _RateSwitchValue2
            End Get
            Set(ByVal value As String)
                _RateSwitchValue2 = value
            End Set
        End Property

        Public Property RateSwitchValueDisplay() As String
            Get
                Return _RateSwitchValueDisplay
            End Get
            Set(ByVal value As String)
                _RateSwitchValueDisplay = value
            End Set
        End Property

        Public Property BeginDateTime() As Date
            Get
                Return _BeginDateTime
            End Get
            Set(ByVal value As Date)
                _BeginDateTime = value
            End Set
        End Property

        Public Property EndDateTime() As Date
            Get
                Return _EndDateTime
            End Get
            Set(ByVal value As Date)
                _EndDateTime = value
            End Set
        End Property

        Public Property DaysOrHours() As String
            Get
                Return _DaysOrHours
            End Get
            Set(ByVal value As String)
                _DaysOrHours = value
            End Set
        End Property

        Public Property NextDay() As Boolean
            Get
                Return _NextDay
            End Get
            Set(ByVal value As Boolean)
                _NextDay = value
            End Set
        End Property

        ''' <summary>
        ''' Spelled isValid while its field is _IsValid. VB treats both casings as one name, but
        ''' case-sensitive reflection lookups and serializers see the lowercase spelling.
        ''' </summary>
        Public Property isValid() As Boolean
            Get
                Return _IsValid
            End Get
            Set(ByVal value As Boolean)
                _IsValid = value
            End Set
        End Property

        Public Property ValidDays() As String
            Get
                Return _ValidDays
            End Get
            Set(ByVal value As String)
                _ValidDays = value
            End Set
        End Property

        Public Property LastDay() As Boolean
            Get
                Return _LastDay
            End Get
            Set(ByVal value As Boolean)
                _LastDay = value
            End Set
        End Property

        ''' <summary>
        ''' The setter omits ByVal, which VB assumes by default, so it behaves like the other
        ''' setters.
        ''' </summary>
        Public Property UseCheckoutDate() As Boolean
            Get
                Return _UseCheckoutDate
            End Get
            Set(value As Boolean)
                _UseCheckoutDate = value
            End Set
        End Property
    End Class
End Namespace

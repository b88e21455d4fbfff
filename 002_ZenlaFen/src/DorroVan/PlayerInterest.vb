Namespace CVPS_Objects
    ''' <summary>
    ''' Serializable record pairing an interest with TransientRateID and OvernightRateID; both read
    ''' 0 until set.
    ''' </summary>
    <Serializable()> _
    Public Class PlayerInterest
        ''' <summary>
        ''' Reads 0 until assigned. Nothing here generates or checks it, so 0 also stands for a
        ''' record that never received an ID.
        ''' </summary>
        Private _PlayerInterestID As Integer
        ''' <summary>
        ''' A string, so "007" and "7" are different interest numbers.
        ''' </summary>
        Private _InterestNumber As String
        Private _PlayerInterestDesc As String
        Private _TransientRateID As Integer
        Private _OvernightRateID As Integer

        Public Property PlayerInterestID() As Integer
            Get
                Return _PlayerInterestID
            End Get
            Set(ByVal Value As Integer)
                _PlayerInterestID = Value
            End Set
        End Property

        ''' <summary>
        ''' The setter stores the text untouched, with no trimming, so " 7" and "7" also count as
        ''' different numbers. Nothing is accepted.
        ''' </summary>
        Public Property InterestNumber() As String
            Get
                Return _InterestNumber
            End Get
            Set(ByVal Value As String)
                _InterestNumber = Value
            End Set
        End Property

        Public Property PlayerInterestDesc() As String
            Get
                Return _PlayerInterestDesc
            End Get
            Set(ByVal Value As String)
                _PlayerInterestDesc = Value
            End Set
        End Property

        ''' <summary>
        ''' Only the integer is kept. Nothing checks that a rate with this ID exists, and
        ''' TransientRateID and OvernightRateID may hold the same value.
        ''' </summary>
        Public Property TransientRateID() As Integer
            Get
                Return _TransientRateID
            End Get
            Set(ByVal Value As Integer)
                _TransientRateID = Value
            End Set
        End Property

        ''' <summary>
        ''' As with TransientRateID, 0 is both the default and a value that can be stored. An
        ''' overnight rate that was never set cannot be told apart from one set to 0.
        ''' </summary>
        Public Property OvernightRateID() As Integer
            Get
                Return _OvernightRateID
            End Get
            Set(ByVal Value As Integer)
                _OvernightRateID = Value
            End Set
        End Property
    End Class
End Namespace

' Carries one service ordered against a parking ticket as a serializable record: the service and
' its group, configured and actual amounts, override details, ordered, completed and canceled
' times with their users, paid-by transaction IDs and status. Most properties only store and
' return their values. The exception is CompletedDateTime, whose setter also recomputes the
' read-only IsCompleted flag with IsEmptyDotNetDateTime from CommonUtilities.DBHelper, so
' completion follows the completed time and not ServiceStatusID or CanceledDateTime. The
' constructor creates a ParkingServiceCustom and clears IsPrebooked; every other field starts at
' its type default.
Imports CommonUtilities.DBHelper

Namespace CVPS_Objects

    <Serializable()>
    Public Class TicketServiceInformation

#Region " Class Member Declarations "
        ''' <summary>
        ''' ParkingServiceID is Long, while ServiceID and ServiceGroupID are Integer; unset IDs read
        ''' 0.
        ''' </summary>
        Private _ParkingServiceID As Long
        Private _ServiceID As Integer
        Private _ServiceDesc As String
        Private _ServiceGroupID As Integer
        Private _ServiceGroupDesc As String
        ''' <summary>
        ''' ConfigFlatFee, ConfigPercentage and ConfigAmount hold the service as configured.
        ''' _ActualAmount and _FixAmount are separate fields, and no code here derives them from the
        ''' configured values.
        ''' </summary>
        Private _ConfigFlatFee As Decimal
        Private _ConfigPercentage As Decimal
        Private _ConfigAmount As Decimal
        Private _ActualAmount As Decimal
        ''' <summary>
        ''' Override flag, user and reason are set independently; IsOverride True requires neither
        ''' Override_UserID nor Override_Reason.
        ''' </summary>
        Private _IsOverride As Boolean
        Private _Override_UserID As Integer
        Private _Override_Reason As String
        Private _Notes As String
        Private _ScanNumber As String
        ''' <summary>
        ''' Ordered, completed and canceled times each default to DateTime.MinValue and are paired
        ''' with the user ID for that step. Only the completed time drives another field.
        ''' </summary>
        Private _OrderedDateTime As DateTime
        Private _OrderedUserID As Integer
        Private _CompletedDateTime As DateTime
        Private _CompletedUserID As Integer
        Private _CanceledDateTime As DateTime
        Private _CanceledUserID As Integer
        ''' <summary>
        ''' Written only by the CompletedDateTime setter, so it stays False until that setter runs
        ''' with a date that IsEmptyDotNetDateTime does not report as empty.
        ''' </summary>
        Private _IsCompleted As Boolean
        Private _FixAmount As Decimal
        Private _IsPrebooked As Boolean
        Private _ParkingServiceCustom As ParkingServiceCustom
        'Paid By
        '-> Paid By Cash'
        Private _Cash_TransactionID As Integer
        '-> Paid by Credit Card'
        Private _CreditCard_TransactionID As Integer
        '-> Paid by MobilePayment '
        Private _MobilePayment_TransactionID As Integer
        '-> Paid by Player Card'
        Private _PlayerCard_TransactionID As Integer
        '-> Paid by Posting'
        Private _Posting_TransactionID As Long
        '-> Paid By EFTPOS'
        Private _Eftpos_TransactionID As Integer
        '-> Paid By Comp'
        Private _Comp_TransactionID As Integer
        ''' <summary>
        ''' Status ID and description are independent of IsCompleted; changing the status does not
        ''' mark the service completed or canceled.
        ''' </summary>
        Private _ServiceStatusID As Integer
        Private _ServiceStatusDesc As String
        Private _UseInCalculation As Boolean
        Private _CurrentlyPaid As Boolean
#End Region

#Region " Class Constructor "
        ''' <summary>
        ''' Gives each object its own new ParkingServiceCustom, so two instances share one only if a
        ''' caller assigns the same instance to both.
        ''' </summary>
        Public Sub New()
            _IsPrebooked = False
            _ParkingServiceCustom = New ParkingServiceCustom()
        End Sub
#End Region

        Public Property ParkingServiceID() As Long
            Get
                Return _ParkingServiceID
            End Get

            Set(ByVal Value As Long)
                _ParkingServiceID = Value
            End Set
        End Property

        Public Property ServiceID() As Integer
            Get
                Return _ServiceID
            End Get

            Set(ByVal Value As Integer)
                _ServiceID = Value
            End Set
        End Property

        Public Property ServiceDesc() As String
            Get
                Return _ServiceDesc
            End Get

            Set(ByVal Value As String)
                _ServiceDesc = Value
            End Set
        End Property

        Public Property ServiceGroupID() As Integer
            Get
                Return _ServiceGroupID
            End Get

            Set(ByVal Value As Integer)
                _ServiceGroupID = Value
            End Set
        End Property

        Public Property ServiceGroupDesc() As String
            Get
                Return _ServiceGroupDesc
            End Get

            Set(ByVal Value As String)
                _ServiceGroupDesc = Value
            End Set
        End Property

        Public Property ConfigFlatFee() As Decimal
            Get
                Return _ConfigFlatFee
            End Get

            Set(ByVal Value As Decimal)
                _ConfigFlatFee = Value
            End Set
        End Property

        Public Property ConfigPercentage() As Decimal
            Get
                Return _ConfigPercentage
            End Get

            Set(ByVal Value As Decimal)
                _ConfigPercentage = Value
            End Set
        End Property
        Public Property ConfigAmount() As Decimal
            Get
                Return _ConfigAmount
            End Get

            Set(ByVal Value As Decimal)
                _ConfigAmount = Value
            End Set
        End Property

        Public Property ActualAmount() As Decimal
            Get
                Return _ActualAmount
            End Get

            Set(ByVal Value As Decimal)
                ' Returns the last value assigned; it is not recomputed when the Config amounts or
                ' FixAmount change.
                _ActualAmount = Value
            End Set
        End Property

        Public Property IsOverride() As Boolean
            Get
                Return _IsOverride
            End Get

            Set(ByVal Value As Boolean)
                _IsOverride = Value
            End Set
        End Property

        Public Property Override_UserID() As Integer
            Get
                Return _Override_UserID
            End Get

            Set(ByVal Value As Integer)
                _Override_UserID = Value
            End Set
        End Property

        Public Property Override_Reason() As String
            Get
                Return _Override_Reason
            End Get

            Set(ByVal Value As String)
                _Override_Reason = Value
            End Set
        End Property

        Public Property Notes() As String
            Get
                Return _Notes
            End Get

            Set(ByVal Value As String)
                _Notes = Value
            End Set
        End Property

        Public Property ScanNumber() As String
            Get
                Return _ScanNumber
            End Get

            Set(ByVal Value As String)
                _ScanNumber = Value
            End Set
        End Property
        Public Property OrderedDateTime() As Date
            Get
                ' Stored as given; it is not compared with the completed or canceled time, so the
                ' order of those times is not enforced.
                Return _OrderedDateTime
            End Get

            Set(ByVal Value As Date)
                _OrderedDateTime = Value
            End Set
        End Property
        Public Property OrderedUserID() As Integer
            Get
                Return _OrderedUserID
            End Get

            Set(ByVal Value As Integer)
                _OrderedUserID = Value
            End Set
        End Property
        Public Property CompletedDateTime() As Date
            Get
                Return _CompletedDateTime
            End Get

            Set(ByVal Value As Date)
                ' The field is updated before the check because the check below reads the field,
                ' not Value. Reversing the two steps would test the previous date.
                _CompletedDateTime = Value
                ' When IsEmptyDotNetDateTime reports the date as empty, IsCompleted becomes False;
                ' any other date makes it True. Assigning an empty date after a real one therefore
                ' reverts the service to not completed.
                If IsEmptyDotNetDateTime(_CompletedDateTime) Then
                    _IsCompleted = False
                Else
                    _IsCompleted = True
                End If
            End Set
        End Property
        Public Property CompletedUserID() As Integer
            Get
                Return _CompletedUserID
            End Get

            Set(ByVal Value As Integer)
                ' Setting the completing user does not affect IsCompleted; only CompletedDateTime
                ' does.
                _CompletedUserID = Value
            End Set
        End Property
        Public Property CanceledDateTime() As Date
            Get
                Return _CanceledDateTime
            End Get

            Set(ByVal Value As Date)
                ' Unlike CompletedDateTime, setting the canceled time changes no other field. A
                ' service can therefore report IsCompleted True while also having a canceled time.
                _CanceledDateTime = Value
            End Set
        End Property
        Public Property CanceledUserID() As Integer
            Get
                Return _CanceledUserID
            End Get

            Set(ByVal Value As Integer)
                _CanceledUserID = Value
            End Set
        End Property

        Public ReadOnly Property IsCompleted() As Boolean
            Get
                ' Read-only view of the flag maintained by the CompletedDateTime setter; to change
                ' it, assign CompletedDateTime.
                Return _IsCompleted
            End Get
        End Property

        Public Property ParkingServiceCustom() As ParkingServiceCustom
            Get
                Return _ParkingServiceCustom
            End Get

            Set(ByVal Value As ParkingServiceCustom)
                ' Accepts Nothing, after which the getter returns Nothing instead of the instance
                ' created by the constructor.
                _ParkingServiceCustom = Value
            End Set
        End Property
        Public Property FixAmount() As Decimal
            Get
                Return _FixAmount
            End Get

            Set(ByVal Value As Decimal)
                _FixAmount = Value
            End Set
        End Property
        Public Property IsPrebooked() As Boolean
            Get
                Return _IsPrebooked
            End Get

            Set(ByVal Value As Boolean)
                ' False from the constructor until a caller sets it.
                _IsPrebooked = Value
            End Set
        End Property

        'Paid By
        '-> Paid By Cash'
        Public Property Cash_TransactionID() As Integer
            Get
                ' Each paid-by property holds a transaction ID for its payment type and changes no
                ' other field. Posting is Long and the rest are Integer, so a posting ID above
                ' Int32.MaxValue cannot be copied into the others.
                Return _Cash_TransactionID
            End Get

            Set(ByVal Value As Integer)
                _Cash_TransactionID = Value
            End Set
        End Property

        '-> Paid by Credit Card'
        Public Property CreditCard_TransactionID() As Integer
            Get
                Return _CreditCard_TransactionID
            End Get

            Set(ByVal Value As Integer)
                _CreditCard_TransactionID = Value
            End Set
        End Property

        '-> Paid by MobilePayment '
        Public Property MobilePayment_TransactionID() As Integer
            Get
                Return _MobilePayment_TransactionID
            End Get

            Set(ByVal Value As Integer)
                _MobilePayment_TransactionID = Value
            End Set
        End Property

        '-> Paid by Player Card'
        Public Property PlayerCard_TransactionID() As Integer
            Get
                Return _PlayerCard_TransactionID
            End Get

            Set(ByVal Value As Integer)
                _PlayerCard_TransactionID = Value
            End Set
        End Property

        '-> Paid by Posting'
        Public Property Posting_TransactionID() As Long
            Get
                Return _Posting_TransactionID
            End Get

            Set(ByVal Value As Long)
                _Posting_TransactionID = Value
            End Set
        End Property

        '-> Paid By EFTPOS'
        Public Property Eftpos_TransactionID() As Integer
            Get
                Return _Eftpos_TransactionID
            End Get

            Set(ByVal Value As Integer)
                _Eftpos_TransactionID = Value
            End Set
        End Property

        '-> Paid By Comp'
        Public Property Comp_TransactionID() As Integer
            Get
                Return _Comp_TransactionID
            End Get

            Set(ByVal Value As Integer)
                _Comp_TransactionID = Value
            End Set
        End Property

        Public Property ServiceStatusID() As Integer
            Get
                Return _ServiceStatusID
            End Get

            Set(ByVal Value As Integer)
                _ServiceStatusID = Value
            End Set
        End Property

        Public Property ServiceStatusDesc() As String
            Get
                Return _ServiceStatusDesc
            End Get

            Set(ByVal Value As String)
                _ServiceStatusDesc = Value
            End Set
        End Property

        Public Property UseInCalculation() As Boolean
            Get
                Return _UseInCalculation
            End Get

            Set(ByVal Value As Boolean)
                ' UseInCalculation and CurrentlyPaid are plain flags that default to False. They
                ' are not derived from the transaction IDs or the status.
                _UseInCalculation = Value
            End Set
        End Property

        Public Property CurrentlyPaid() As Boolean
            Get
                Return _CurrentlyPaid
            End Get

            Set(ByVal Value As Boolean)
                _CurrentlyPaid = Value
            End Set
        End Property

    End Class
End Namespace

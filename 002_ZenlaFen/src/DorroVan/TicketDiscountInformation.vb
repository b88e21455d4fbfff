' Carries one discount applied to a ticket as a serializable data record: the configured terms,
' the amount actually applied, override details, the paid-by transaction IDs and who recorded it.
' Each property only stores and returns its value, with no validation, and no setter changes
' another field, so any consistency between related fields is left to the code that fills the
' object. The class declares no constructor, so every field starts at its type default: 0 for
' numbers, False for flags, Nothing for strings and DateTime.MinValue for the recorded time.
Namespace CVPS_Objects

	<Serializable()>
	Public Class TicketDiscountInformation

#Region " Class Member Declarations "
		''' <summary>
		''' Discount and discount group IDs with their descriptions. Unlike the classes here that
		''' start IDs at Int32.MinValue, an unset ID in this class reads 0.
		''' </summary>
		Private _DiscountID As Integer
		Private _DiscountGroupID As Integer
		Private _DiscountDesc As String
		Private _DiscountGroupDesc As String

		'ConfiguredAmount
		Private _ConfigFlatFee As Decimal
		''' <summary>
		''' This and the neighbouring Config fields hold the discount as configured, separate from
		''' _ActualAmount. The two can hold different values, and nothing in this class computes one
		''' from the other.
		''' </summary>
		Private _ConfigPercentage As Decimal
		Private _ConfigRateID As Integer
		''' <summary>
		''' Complimentary hours is Decimal, so fractional hours such as 1.5 fit, while
		''' _ConfigValidHours below is a whole-number Integer.
		''' </summary>
		Private _ConfigComplimentaryHours As Decimal
		Private _ConfigValidHours As Integer
		Private _ConfigAmount As Decimal

		'ActualAmount
		Private _ActualAmount As Decimal
		''' <summary>
		''' The override flag, user and reason are independent fields. Setting IsOverride to True
		''' neither requires nor fills in OverrideUserID or OverrideReason.
		''' </summary>
		Private _IsOverride As Boolean
		Private _OverrideUserID As Integer
		Private _OverrideReason As String
		Private _DiscountNumber As String
		Private _Notes As String
		Private _ScanNumber As String
		Private _DiscountIssueID As Integer
		Private _IsFromOnlineValidations As Boolean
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
        ''' Cost center code and description, customer MRN, discount reason, and the user and time
        ''' that recorded the discount. The recorded time stays DateTime.MinValue until it is set.
        ''' </summary>
        Private _CostCenter As String
		Private _CostCenterDescription As String
		Private _CustomerMRN As String
		Private _DiscountReasonID As Integer
		Private _RecordedUserID As Integer
		Private _RecordedDateTime As DateTime
		'Used For PAS
		Private _SelfParkingCode As String
        'Used For Movement
        Private _UseInCalculation As Boolean
        'Used For Movement
        Private _CurrentlyPaid As Boolean
        Private _DiscountReasonFreeText As String
		''' <summary>
		''' PendingUsages is a plain count and ShowPendingUsages a separate display flag; neither is
		''' derived from the other.
		''' </summary>
		Private _PendingUsages As Integer
		Private _ShowPendingUsages As Boolean
		''' <summary>
		''' DiscountSoldPrintedID is Long, wider than the Integer discount IDs above.
		''' </summary>
		Private _DiscountSoldPrintedID As Long
		''' <summary>
		''' Held as a String rather than a number, so the identifier is kept exactly as assigned,
		''' including any leading zeros or letters.
		''' </summary>
		Private _ParcsValidationID As String
#End Region


		''' <summary>
		''' Gets or sets the DiscountID for this Ticket Discount 
		''' </summary>
		''' <value>Integer value</value>
		''' <returns>Integer value</returns>
		''' <remarks></remarks>
		Public Property DiscountID() As Integer
			Get
				Return _DiscountID
			End Get

			Set(ByVal Value As Integer)
				_DiscountID = Value
			End Set
		End Property

		Public Property DiscountGroupID() As Integer
			Get
				Return _DiscountGroupID
			End Get

			Set(ByVal Value As Integer)
				_DiscountGroupID = Value
			End Set
		End Property

		Public Property DiscountDesc() As String
			Get
				Return _DiscountDesc
			End Get

			Set(ByVal Value As String)
				_DiscountDesc = Value
			End Set
		End Property

		Public Property DiscountGroupDesc() As String
			Get
				Return _DiscountGroupDesc
			End Get

			Set(ByVal Value As String)
				_DiscountGroupDesc = Value
			End Set
		End Property

		'ConfiguredAmount
		Public Property ConfigFlatFee() As Decimal
			Get
				' Flat fee and percentage are separate values; nothing here stops both from being
				' non-zero at the same time.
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

		Public Property ConfigRateID() As Integer
			Get
				' Integer rate reference for the configured discount; it reads 0 when never
				' assigned.
				Return _ConfigRateID
			End Get

			Set(ByVal Value As Integer)
				_ConfigRateID = Value
			End Set
		End Property

		Public Property ConfigComplimentaryHours() As Decimal
			Get
				Return _ConfigComplimentaryHours
			End Get

			Set(ByVal Value As Decimal)
				_ConfigComplimentaryHours = Value
			End Set
		End Property

		Public Property ConfigValidHours() As Integer
			Get
				Return _ConfigValidHours
			End Get

			Set(ByVal Value As Integer)
				_ConfigValidHours = Value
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

		'ActualAmount
		Public Property ActualAmount() As Decimal
			Get
				' Returns the last value assigned. It is not recalculated when any Config value
				' changes.
				Return _ActualAmount
			End Get

			Set(ByVal Value As Decimal)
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

		Public Property OverrideUserID() As Integer
			Get
				Return _OverrideUserID
			End Get

			Set(ByVal Value As Integer)
				_OverrideUserID = Value
			End Set
		End Property

		Public Property OverrideReason() As String
			Get
				Return _OverrideReason
			End Get

			Set(ByVal Value As String)
				_OverrideReason = Value
			End Set
		End Property

		Public Property DiscountNumber() As String
			Get
				Return _DiscountNumber
			End Get

			Set(ByVal Value As String)
				_DiscountNumber = Value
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

		Public Property DiscountIssueID() As Integer
			Get
				Return _DiscountIssueID
			End Get

            Set(ByVal Value As Integer)
                _DiscountIssueID = Value
            End Set
        End Property
		Public Property IsFromOnlineValidations() As Boolean
			Get
				' Defaults to False; only an explicit assignment marks the discount as coming from
				' online validations.
				Return _IsFromOnlineValidations
			End Get

			Set(ByVal Value As Boolean)
				_IsFromOnlineValidations = Value
			End Set
		End Property
        'Paid By
        '-> Paid By Cash'
        Public Property Cash_TransactionID() As Integer
            Get
                ' Each paid-by property holds the transaction ID for its payment type and changes
                ' no other field, so several can be non-zero at once.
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
                ' The posting transaction ID is Long, while the cash, card, mobile, player card,
                ' EFTPOS and comp IDs are Integer. A posting ID above Int32.MaxValue therefore
                ' fits only here.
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

        Public Property CostCenter() As String
			Get
				Return _CostCenter
			End Get

			Set(ByVal Value As String)
				_CostCenter = Value
			End Set
		End Property

		Public Property CostCenterDescription() As String
			Get
				Return _CostCenterDescription
			End Get

			Set(ByVal Value As String)
				_CostCenterDescription = Value
			End Set
		End Property

		Public Property CustomerMRN() As String
			Get
				Return _CustomerMRN
			End Get

			Set(ByVal Value As String)
				_CustomerMRN = Value
			End Set
		End Property

		Public Property DiscountReasonID() As Integer
			Get
				Return _DiscountReasonID
			End Get

			Set(ByVal Value As Integer)
				_DiscountReasonID = Value
			End Set
		End Property

		Public Property RecordedUserID() As Integer
			Get
				Return _RecordedUserID
			End Get

			Set(ByVal Value As Integer)
				_RecordedUserID = Value
			End Set
		End Property

		Public Property RecordedDatetime() As Date
			Get
				' VB resolves names without regard to case, so RecordedDatetime and
				' RecordedDateTime name the same member in VB code. Reflection or serializers that
				' match exact text see the spelling RecordedDatetime.
				Return _RecordedDateTime
			End Get

			Set(ByVal Value As Date)
				_RecordedDateTime = Value
			End Set
		End Property

		Public Property SelfParkingCode() As String
			Get
				Return _SelfParkingCode
			End Get

			Set(ByVal Value As String)
				_SelfParkingCode = Value
			End Set
		End Property

        Public Property UseInCalculation() As Boolean
            Get
                ' UseInCalculation and CurrentlyPaid are plain flags that default to False.
                ' Nothing in this class sets them from the transaction IDs.
                Return _UseInCalculation
            End Get

            Set(ByVal Value As Boolean)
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

        Public Property DiscountReasonFreeText() As String 'This is a free text value based on Discount Reason
            Get
                Return _DiscountReasonFreeText
            End Get
            Set(ByVal Value As String)
                _DiscountReasonFreeText = Value
            End Set
        End Property

        Public Property PendingUsages() As Integer
            Get
                Return _PendingUsages
            End Get
            Set(ByVal Value As Integer)
                _PendingUsages = Value
            End Set
        End Property

        Public Property ShowPendingUsages() As Boolean
            Get
                Return _ShowPendingUsages
            End Get
            Set(ByVal Value As Boolean)
                _ShowPendingUsages = Value
            End Set
        End Property

		Public Property DiscountSoldPrintedID() As Long
			Get
				Return _DiscountSoldPrintedID
			End Get
			Set(ByVal Value As Long)
				_DiscountSoldPrintedID = Value
			End Set
		End Property
		Public Property ParcsValidationID() As String
			Get
				Return _ParcsValidationID
			End Get

			Set(ByVal value As String)
				_ParcsValidationID = value
			End Set
        End Property
		''' <summary>
		''' Declared without an accessor body, so the language supplies its storage and a plain get
		''' and set. Like the other IDs, it starts at 0.
		''' </summary>
		Public Property TicketDiscountInformationID() As Integer

    End Class

End Namespace

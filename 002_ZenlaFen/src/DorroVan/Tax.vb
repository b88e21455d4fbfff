Namespace CVPS_Objects

	''' <summary>
	''' One tax. Numeric fields start at their MinValue as an unset mark. Check for it before using
	''' TaxRate, since Decimal.MinValue taken as a rate or a fee would swamp any amount.
	''' </summary>
	<Serializable()> _
	Public Class Tax
		Inherits ZenlaFen.CVPS_Objects.Base

#Region "Declare region of private member variables."

		Private _TaxID As Integer
		Private _TaxDesc As String
		''' <summary>
		''' The same number means a percentage or a flat fee depending on IsPercentage, so set the
		''' two together.
		''' </summary>
		Private _TaxRate As Decimal
		Private _IsPercentage As Boolean
		Private _TaxAppliedAfterDiscount As Boolean
		''' <summary>
		''' TaxIncludedInFee and TaxIncludedInServiceFees are separate switches, so each kind of
		''' charge is flagged on its own.
		''' </summary>
		Private _TaxIncludedInFee As Boolean
		Private _TaxIncludedInServiceFees As Boolean
		Private _ApplyTaxOnlyWithPaymentMethod As Boolean
		''' <summary>
		''' Starts at 0, not at Int32.MinValue like the other IDs, and is paired with
		''' ApplyTaxOnlyWithPaymentMethod.
		''' </summary>
		Private _ApplyTaxPaymentMethodID As Integer
		Private _IncludeOtherTaxesInTaxCalculation As Boolean
		Private _TaxPerDay As Boolean
		Private _ApplyTaxWhenFree As Boolean
		''' <summary>
		''' An unset ApplyOrder is Int32.MinValue, which is lower than any set value, so an
		''' ascending sort puts unset taxes first.
		''' </summary>
		Private _ApplyOrder As Integer

#End Region

#Region "Class Constructor"
		Public Sub New()
			_TaxID = Int32.MinValue
			_TaxDesc = String.Empty
			_TaxRate = Decimal.MinValue
			' All switches start False. They have no separate unset state, so a new Tax has every
			' option off.
			_IsPercentage = False
			_TaxAppliedAfterDiscount = False
			_TaxIncludedInFee = False
			_TaxIncludedInServiceFees = False
			_ApplyTaxOnlyWithPaymentMethod = False
			_ApplyTaxPaymentMethodID = 0
			_IncludeOtherTaxesInTaxCalculation = False
			_TaxPerDay = False
			' Assigned out of declaration order. Each line sets only its own field, so the order
			' has no effect.
			_ApplyOrder = Int32.MinValue
			_ApplyTaxWhenFree = False
		End Sub
#End Region

#Region "Properties region providing access to member variables."

        ''' <summary>
        ''' Gets or sets the ID of Tax 
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property TaxID() As Integer
			Get
				Return _TaxID 
			End Get

			Set(ByVal Value As Integer)
				 _TaxID  = Value
			End Set
        End Property

        ''' <summary>
        ''' Gets or set the description of the tax
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property TaxDesc() As String
			Get
				Return _TaxDesc 
			End Get

			Set(ByVal Value As String)
				 _TaxDesc  = Value
			End Set
        End Property

        ''' <summary>
        ''' Gets or sets the Tax Rate
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property TaxRate() As Decimal
			Get
				Return _TaxRate 
			End Get

			Set(ByVal Value As Decimal)
				 _TaxRate  = Value
			End Set
        End Property

        ''' <summary>
        ''' Gets or sets a value indicating whether tax is a percentage or flat fee
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property IsPercentage() As Boolean
			Get
				Return _IsPercentage 
			End Get

			Set(ByVal Value As Boolean)
				 _IsPercentage  = Value
			End Set
        End Property

        ''' <summary>
        ''' Gets or sets a value indicating whether tax should be applied after applying discount
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property TaxAppliedAfterDiscount() As Boolean
			Get
				Return _TaxAppliedAfterDiscount 
			End Get

			Set(ByVal Value As Boolean)
				 _TaxAppliedAfterDiscount  = Value
			End Set
        End Property

        ''' <summary>
        ''' Get or sets a value indicating whether tax is included in Fee
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property TaxIncludedInFee() As Boolean
			Get
				Return _TaxIncludedInFee 
			End Get

			Set(ByVal Value As Boolean)
				 _TaxIncludedInFee  = Value
			End Set
        End Property

        ''' <summary>
        ''' Gets or set a value indicating whether tax is included in service fees
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property TaxIncludedInServiceFees() As Boolean
			Get
				Return _TaxIncludedInServiceFees 
			End Get

			Set(ByVal Value As Boolean)
				 _TaxIncludedInServiceFees  = Value
			End Set
        End Property

        ''' <summary>
        ''' Gets or sets a value indicating whether tax should be applied only with a specific payment method
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property ApplyTaxOnlyWithPaymentMethod() As Boolean
			Get
				Return _ApplyTaxOnlyWithPaymentMethod 
			End Get

			Set(ByVal Value As Boolean)
				 _ApplyTaxOnlyWithPaymentMethod  = Value
			End Set
        End Property

        ''' <summary>
        ''' Gets or sets the apply tax payment method ID
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property ApplyTaxPaymentMethodID() As Integer
			Get
				Return _ApplyTaxPaymentMethodID 
			End Get

			Set(ByVal Value As Integer)
				 _ApplyTaxPaymentMethodID  = Value
			End Set
        End Property

        ''' <summary>
        ''' Gets or set a value indicating whether other taxes should be included in tax calculation
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property IncludeOtherTaxesInTaxCalculation() As Boolean
			Get
				Return _IncludeOtherTaxesInTaxCalculation 
			End Get

			Set(ByVal Value As Boolean)
				 _IncludeOtherTaxesInTaxCalculation  = Value
			End Set
        End Property

        ''' <summary>
        ''' Gets or set a value indicating Tax is per day or not
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property TaxPerDay() As Boolean
			Get
				Return _TaxPerDay 
			End Get

			Set(ByVal Value As Boolean)
				 _TaxPerDay  = Value
			End Set
        End Property

        ''' <summary>
        ''' Gets or sets the tax free value
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property ApplyTaxWhenFree() As Boolean
            Get
                Return _ApplyTaxWhenFree
            End Get

            Set(ByVal value As Boolean)
                _ApplyTaxWhenFree = value
            End Set
        End Property

        ''' <summary>
        ''' Gets or set applying order of tax
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property ApplyOrder() As Integer
			Get
				Return _ApplyOrder 
			End Get

			Set(ByVal Value As Integer)
				 _ApplyOrder  = Value
			End Set
		End Property

#End Region

	End Class


End Namespace

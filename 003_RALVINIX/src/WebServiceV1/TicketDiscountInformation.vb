' Carries one ticket discount record as a plain data object that the web service layer exchanges
' as XML. Each private field is wrapped by a public read/write property with no logic, so values
' pass through unchanged in both directions. XmlSerializer writes and reads public read/write
' properties, so every property becomes an element named after it. On deserialization the object
' is built through its implicit parameterless constructor and then filled by calling the setters.
' No member calls another, so there is no required call order. Keeping related values consistent
' is left to the code that fills the object.
Namespace WebServiceV1
''' <summary>
''' The XmlType namespace places the serialized type under the given XML namespace, so the other
''' side of the exchange must use the same one. DebuggerStepThrough makes the debugger step over
''' these accessors, and Serializable also allows the fields to be serialized by the runtime's
''' binary formatters.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3221.0"),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>
Public Class TicketDiscountInformation

#Region "Declarations"

  ''' <summary>
  ''' Value-type fields start at zero, False or Date.MinValue, and string fields start at Nothing.
  ''' When XmlSerializer writes an object whose values were never set, numeric, Boolean and date
  ''' elements are still emitted with those defaults, while Nothing strings are left out.
  ''' </summary>
  Private _discountID As Integer
  Private _discountGroupID As Integer
  Private _discountDesc As String
  Private _discountGroupDesc As String
  ''' <summary>
  ''' The configured flat fee, percentage, rate, hours and amount sit beside ActualAmount, but the
  ''' class derives nothing from them. For example, ConfigPercentage 10, ConfigAmount 5 and
  ''' ActualAmount 3 round-trip exactly as given, with no check that they agree.
  ''' </summary>
  Private _configFlatFee As Decimal
  Private _configPercentage As Decimal
  Private _configRateID As Integer
  Private _configComplimentaryHours As Decimal
  Private _configValidHours As Integer
  Private _configAmount As Decimal
  Private _actualAmount As Decimal
  Private _isOverride As Boolean
  Private _overrideUserID As Integer
  Private _overrideReason As String
  Private _discountNumber As String
  Private _notes As String
  Private _scanNumber As String
  Private _discountIssueID As Integer
  Private _isFromOnlineValidations As Boolean
  Private _cash_TransactionID As Integer
  Private _creditCard_TransactionID As Integer
  Private _mobilePayment_TransactionID As Integer
  Private _playerCard_TransactionID As Integer
  ''' <summary>
  ''' Posting_TransactionID is Long, unlike the other transaction IDs, so it can carry values above
  ''' 2147483647. A consumer that stores it in a 32-bit field would overflow on such values.
  ''' </summary>
  Private _posting_TransactionID As Long
  Private _eftpos_TransactionID As Integer
  Private _comp_TransactionID As Integer
  Private _costCenter As String
  Private _costCenterDescription As String
  Private _customerMRN As String
  Private _discountReasonID As Integer
  Private _recordedUserID As Integer
  ''' <summary>
  ''' When unset, RecordedDatetime holds Date.MinValue and is serialized as that date rather than
  ''' omitted, so readers cannot detect a missing time by the element's absence.
  ''' </summary>
  Private _recordedDatetime As Date
  Private _selfParkingCode As String
  Private _useInCalculation As Boolean
  Private _currentlyPaid As Boolean
  Private _discountReasonFreeText As String
  Private _pendingUsages As Integer
  Private _showPendingUsages As Boolean
  ''' <summary>
  ''' DiscountSoldPrintedID is also Long, so the same 32-bit range concern applies to it as to
  ''' Posting_TransactionID.
  ''' </summary>
  Private _discountSoldPrintedID As Long

  ''' <summary>
  ''' ParcsValidationID is a String rather than a number, so it can be Nothing and omitted from the
  ''' XML, and it keeps leading zeros exactly as supplied.
  ''' </summary>
  Private _parcsValidationID As String

#End Region

#Region "Properties"

  ''' <summary>
  ''' Each property below only returns or stores its backing field. The property name is also the
  ''' XML element name, so renaming a property changes the format that clients send and receive.
  ''' </summary>
  Public Property DiscountID() As Integer
    Get
      Return _discountID
    End Get
    Set(ByVal value As Integer)
      _discountID = value
    End Set
  End Property

  Public Property DiscountGroupID() As Integer
    Get
      Return _discountGroupID
    End Get
    Set(ByVal value As Integer)
      _discountGroupID = value
    End Set
  End Property

  Public Property DiscountDesc() As String
    Get
      Return _discountDesc
    End Get
    Set(ByVal value As String)
      _discountDesc = value
    End Set
  End Property

  Public Property DiscountGroupDesc() As String
    Get
      Return _discountGroupDesc
    End Get
    Set(ByVal value As String)
      _discountGroupDesc = value
    End Set
  End Property

  Public Property ConfigFlatFee() As Decimal
    Get
      Return _configFlatFee
    End Get
    Set(ByVal value As Decimal)
      _configFlatFee = value
    End Set
  End Property

  Public Property ConfigPercentage() As Decimal
    Get
      Return _configPercentage
    End Get
    Set(ByVal value As Decimal)
      _configPercentage = value
    End Set
  End Property

  Public Property ConfigRateID() As Integer
    Get
      Return _configRateID
    End Get
    Set(ByVal value As Integer)
      _configRateID = value
    End Set
  End Property

  Public Property ConfigComplimentaryHours() As Decimal
    Get
      Return _configComplimentaryHours
    End Get
    Set(ByVal value As Decimal)
      _configComplimentaryHours = value
    End Set
  End Property

  Public Property ConfigValidHours() As Integer
    Get
      Return _configValidHours
    End Get
    Set(ByVal value As Integer)
      _configValidHours = value
    End Set
  End Property

  Public Property ConfigAmount() As Decimal
    Get
      Return _configAmount
    End Get
    Set(ByVal value As Decimal)
      _configAmount = value
    End Set
  End Property

  Public Property ActualAmount() As Decimal
    Get
      Return _actualAmount
    End Get
    Set(ByVal value As Decimal)
      _actualAmount = value
    End Set
  End Property

  ''' <summary>
  ''' IsOverride, OverrideUserID and OverrideReason are set independently. Setting IsOverride to
  ''' False does not clear the stored user or reason, so stale values travel with the object unless
  ''' the caller resets them.
  ''' </summary>
  Public Property IsOverride() As Boolean
    Get
      Return _isOverride
    End Get
    Set(ByVal value As Boolean)
      _isOverride = value
    End Set
  End Property

  Public Property OverrideUserID() As Integer
    Get
      Return _overrideUserID
    End Get
    Set(ByVal value As Integer)
      _overrideUserID = value
    End Set
  End Property

  Public Property OverrideReason() As String
    Get
      Return _overrideReason
    End Get
    Set(ByVal value As String)
      _overrideReason = value
    End Set
  End Property

  Public Property DiscountNumber() As String
    Get
      Return _discountNumber
    End Get
    Set(ByVal value As String)
      _discountNumber = value
    End Set
  End Property

  Public Property Notes() As String
    Get
      Return _notes
    End Get
    Set(ByVal value As String)
      _notes = value
    End Set
  End Property

  Public Property ScanNumber() As String
    Get
      Return _scanNumber
    End Get
    Set(ByVal value As String)
      _scanNumber = value
    End Set
  End Property

  Public Property DiscountIssueID() As Integer
    Get
      Return _discountIssueID
    End Get
    Set(ByVal value As Integer)
      _discountIssueID = value
    End Set
  End Property

  Public Property IsFromOnlineValidations() As Boolean
    Get
      Return _isFromOnlineValidations
    End Get
    Set(ByVal value As Boolean)
      _isFromOnlineValidations = value
    End Set
  End Property

  ''' <summary>
  ''' There is one transaction ID per payment kind, and zero is the default since these Integer
  ''' fields cannot be Nothing. A single record can therefore carry several non-zero IDs at once,
  ''' and nothing here limits that.
  ''' </summary>
  Public Property Cash_TransactionID() As Integer
    Get
      Return _cash_TransactionID
    End Get
    Set(ByVal value As Integer)
      _cash_TransactionID = value
    End Set
  End Property

  Public Property CreditCard_TransactionID() As Integer
    Get
      Return _creditCard_TransactionID
    End Get
    Set(ByVal value As Integer)
      _creditCard_TransactionID = value
    End Set
  End Property

  Public Property MobilePayment_TransactionID() As Integer
    Get
      Return _mobilePayment_TransactionID
    End Get
    Set(ByVal value As Integer)
      _mobilePayment_TransactionID = value
    End Set
  End Property

  Public Property PlayerCard_TransactionID() As Integer
    Get
      Return _playerCard_TransactionID
    End Get
    Set(ByVal value As Integer)
      _playerCard_TransactionID = value
    End Set
  End Property

  Public Property Posting_TransactionID() As Long
    Get
      Return _posting_TransactionID
    End Get
    Set(ByVal value As Long)
      _posting_TransactionID = value
    End Set
  End Property

  Public Property Eftpos_TransactionID() As Integer
    Get
      Return _eftpos_TransactionID
    End Get
    Set(ByVal value As Integer)
      _eftpos_TransactionID = value
    End Set
  End Property

  Public Property Comp_TransactionID() As Integer
    Get
      Return _comp_TransactionID
    End Get
    Set(ByVal value As Integer)
      _comp_TransactionID = value
    End Set
  End Property

  Public Property CostCenter() As String
    Get
      Return _costCenter
    End Get
    Set(ByVal value As String)
      _costCenter = value
    End Set
  End Property

  Public Property CostCenterDescription() As String
    Get
      Return _costCenterDescription
    End Get
    Set(ByVal value As String)
      _costCenterDescription = value
    End Set
  End Property

  Public Property CustomerMRN() As String
    Get
      Return _customerMRN
    End Get
    Set(ByVal value As String)
      _customerMRN = value
    End Set
  End Property

  Public Property DiscountReasonID() As Integer
    Get
      Return _discountReasonID
    End Get
    Set(ByVal value As Integer)
      _discountReasonID = value
    End Set
  End Property

  Public Property RecordedUserID() As Integer
    Get
      Return _recordedUserID
    End Get
    Set(ByVal value As Integer)
      _recordedUserID = value
    End Set
  End Property

  Public Property RecordedDatetime() As Date
    Get
      Return _recordedDatetime
    End Get
    Set(ByVal value As Date)
      _recordedDatetime = value
    End Set
  End Property

  Public Property SelfParkingCode() As String
    Get
      Return _selfParkingCode
    End Get
    Set(ByVal value As String)
      _selfParkingCode = value
    End Set
  End Property

  ''' <summary>
  ''' UseInCalculation and CurrentlyPaid are plain flags with no effect inside this class. Any code
  ''' that totals discounts must read and honour them itself.
  ''' </summary>
  Public Property UseInCalculation() As Boolean
    Get
      Return _useInCalculation
    End Get
    Set(ByVal value As Boolean)
      _useInCalculation = value
    End Set
  End Property

  Public Property CurrentlyPaid() As Boolean
    Get
      Return _currentlyPaid
    End Get
    Set(ByVal value As Boolean)
      _currentlyPaid = value
    End Set
  End Property

  Public Property DiscountReasonFreeText() As String
    Get
      Return _discountReasonFreeText
    End Get
    Set(ByVal value As String)
      _discountReasonFreeText = value
    End Set
  End Property

  ''' <summary>
  ''' PendingUsages and ShowPendingUsages are stored separately. The flag does not hide or alter the
  ''' count, which is serialized whatever the flag holds.
  ''' </summary>
  Public Property PendingUsages() As Integer
    Get
      Return _pendingUsages
    End Get
    Set(ByVal value As Integer)
      _pendingUsages = value
    End Set
  End Property

  Public Property ShowPendingUsages() As Boolean
    Get
      Return _showPendingUsages
    End Get
    Set(ByVal value As Boolean)
      _showPendingUsages = value
    End Set
  End Property

  Public Property DiscountSoldPrintedID() As Long
    Get
      Return _discountSoldPrintedID
    End Get
    Set(ByVal value As Long)
      _discountSoldPrintedID = value
    End Set
  End Property

  Public Property ParcsValidationID() As String
    Get
      Return _parcsValidationID
    End Get
    Set(ByVal value As String)
      _parcsValidationID = value
    End Set
  End Property

#End Region

End Class
End Namespace

' Carries one service line of a ticket as an XML-serializable data object, with the same
' pass-through property pattern as TicketDiscountInformation. It holds configured and actual
' amounts, override details, ordered, completed and cancelled timestamps with their users, payment
' transaction IDs, a status and a nested ParkingServiceCustom value. No member holds logic, so
' there is no call order to keep. Timestamps, status and amounts are accepted in any combination.
Namespace WebServiceV1
''' <summary>
''' Uses the same XML namespace as TicketDiscountInformation, so both types resolve under one
''' namespace on the wire.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3221.0"),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>
Public Class TicketServiceInformation

#Region "Declarations"

  ''' <summary>
  ''' ParkingServiceID is Long while ServiceID is Integer, so a value above 2147483647 fits the
  ''' first but would overflow if copied into the second.
  ''' </summary>
  Private _parkingServiceID As Long
  Private _serviceID As Integer
  Private _serviceDesc As String
  Private _serviceGroupID As Integer
  Private _serviceGroupDesc As String
  Private _configFlatFee As Decimal
  Private _configPercentage As Decimal
  Private _configAmount As Decimal
  Private _actualAmount As Decimal
  Private _isOverride As Boolean
  ''' <summary>
  ''' These are named Override_UserID and Override_Reason, with underscores, unlike OverrideUserID
  ''' and OverrideReason in TicketDiscountInformation. The XML element names therefore differ
  ''' between the two types, and code mapping one to the other must pair them explicitly.
  ''' </summary>
  Private _override_UserID As Integer
  Private _override_Reason As String
  Private _notes As String
  Private _scanNumber As String
  ''' <summary>
  ''' Each unset date is Date.MinValue and is still serialized. The class does not require the
  ''' completed time to follow the ordered time, nor that only one of completed and cancelled be
  ''' filled.
  ''' </summary>
  Private _orderedDateTime As Date
  Private _orderedUserID As Integer
  Private _completedDateTime As Date
  Private _completedUserID As Integer
  Private _canceledDateTime As Date
  Private _canceledUserID As Integer
  ''' <summary>
  ''' Serialized as a nested element according to the ParkingServiceCustom type's own members, so
  ''' changes to that type change this type's XML as well.
  ''' </summary>
  Private _parkingServiceCustom As ParkingServiceCustom
  ''' <summary>
  ''' FixAmount is stored beside ConfigAmount and ActualAmount with no derivation between them.
  ''' FixAmount 4 with ActualAmount 6, for instance, is kept as given.
  ''' </summary>
  Private _fixAmount As Decimal
  Private _isPrebooked As Boolean
  Private _cash_TransactionID As Integer
  Private _creditCard_TransactionID As Integer
  Private _mobilePayment_TransactionID As Integer
  Private _playerCard_TransactionID As Integer
  ''' <summary>
  ''' The Long type here allows IDs beyond the Integer range used by the other transaction IDs.
  ''' </summary>
  Private _posting_TransactionID As Long
  Private _eftpos_TransactionID As Integer
  Private _comp_TransactionID As Integer
  ''' <summary>
  ''' ServiceStatusID and ServiceStatusDesc are set separately, so nothing keeps the description in
  ''' step with the ID.
  ''' </summary>
  Private _serviceStatusID As Integer
  Private _serviceStatusDesc As String
  Private _useInCalculation As Boolean
  Private _currentlyPaid As Boolean

#End Region

#Region "Properties"

  ''' <summary>
  ''' Each property only reads or writes its field, and its name is the serialized element name, so
  ''' renaming a property changes the exchanged XML.
  ''' </summary>
  Public Property ParkingServiceID() As Long
    Get
      Return _parkingServiceID
    End Get
    Set(ByVal value As Long)
      _parkingServiceID = value
    End Set
  End Property

  Public Property ServiceID() As Integer
    Get
      Return _serviceID
    End Get
    Set(ByVal value As Integer)
      _serviceID = value
    End Set
  End Property

  Public Property ServiceDesc() As String
    Get
      Return _serviceDesc
    End Get
    Set(ByVal value As String)
      _serviceDesc = value
    End Set
  End Property

  Public Property ServiceGroupID() As Integer
    Get
      Return _serviceGroupID
    End Get
    Set(ByVal value As Integer)
      _serviceGroupID = value
    End Set
  End Property

  Public Property ServiceGroupDesc() As String
    Get
      Return _serviceGroupDesc
    End Get
    Set(ByVal value As String)
      _serviceGroupDesc = value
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

  Public Property IsOverride() As Boolean
    Get
      Return _isOverride
    End Get
    Set(ByVal value As Boolean)
      _isOverride = value
    End Set
  End Property

  Public Property Override_UserID() As Integer
    Get
      Return _override_UserID
    End Get
    Set(ByVal value As Integer)
      _override_UserID = value
    End Set
  End Property

  Public Property Override_Reason() As String
    Get
      Return _override_Reason
    End Get
    Set(ByVal value As String)
      _override_Reason = value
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

  Public Property OrderedDateTime() As Date
    Get
      Return _orderedDateTime
    End Get
    Set(ByVal value As Date)
      _orderedDateTime = value
    End Set
  End Property

  Public Property OrderedUserID() As Integer
    Get
      Return _orderedUserID
    End Get
    Set(ByVal value As Integer)
      _orderedUserID = value
    End Set
  End Property

  Public Property CompletedDateTime() As Date
    Get
      Return _completedDateTime
    End Get
    Set(ByVal value As Date)
      _completedDateTime = value
    End Set
  End Property

  Public Property CompletedUserID() As Integer
    Get
      Return _completedUserID
    End Get
    Set(ByVal value As Integer)
      _completedUserID = value
    End Set
  End Property

  Public Property CanceledDateTime() As Date
    Get
      Return _canceledDateTime
    End Get
    Set(ByVal value As Date)
      _canceledDateTime = value
    End Set
  End Property

  Public Property CanceledUserID() As Integer
    Get
      Return _canceledUserID
    End Get
    Set(ByVal value As Integer)
      _canceledUserID = value
    End Set
  End Property

  Public Property ParkingServiceCustom() As ParkingServiceCustom
    Get
      Return _parkingServiceCustom
    End Get
    Set(ByVal value As ParkingServiceCustom)
      _parkingServiceCustom = value
    End Set
  End Property

  Public Property FixAmount() As Decimal
    Get
      Return _fixAmount
    End Get
    Set(ByVal value As Decimal)
      _fixAmount = value
    End Set
  End Property

  Public Property IsPrebooked() As Boolean
    Get
      Return _isPrebooked
    End Get
    Set(ByVal value As Boolean)
      _isPrebooked = value
    End Set
  End Property

  ''' <summary>
  ''' A default of zero marks an unused payment kind, and several transaction IDs may be non-zero on
  ''' the same service.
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

  Public Property ServiceStatusID() As Integer
    Get
      Return _serviceStatusID
    End Get
    Set(ByVal value As Integer)
      _serviceStatusID = value
    End Set
  End Property

  Public Property ServiceStatusDesc() As String
    Get
      Return _serviceStatusDesc
    End Get
    Set(ByVal value As String)
      _serviceStatusDesc = value
    End Set
  End Property

  ''' <summary>
  ''' UseInCalculation and CurrentlyPaid have no effect inside this class. Code that totals services
  ''' must check them itself.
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

#End Region

End Class
End Namespace

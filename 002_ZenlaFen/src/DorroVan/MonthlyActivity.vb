' Records one entry or exit event for a contract parker as a serializable row. It holds the
' location and area of the event, any exception raised and who dismissed it, plus display details
' about the customer and vehicle. There is no constructor. Field initializers give the IDs 0, most
' strings String.Empty and the dates DateTime.MinValue, so most properties read back a usable
' default on a new object. Every property is a plain get/set with no checks or derived values.
Namespace CVPS_Objects
<Serializable> Public Class MonthlyActivity
    ''' <summary>
    ''' The initializers run when the object is created, before any setter, so a property that is
    ''' never assigned returns these values.
    ''' </summary>
    Private _MonthlyActivityID As Long = 0
    Private _ContractParkerID As Long = 0
    Private _VIPNumber As String = String.Empty
    Private _Direction As String = String.Empty
    ''' <summary>
    ''' Starts at DateTime.MinValue. ActivityTime is a separate string with no initializer and is
    ''' not computed from this value, so the two can disagree.
    ''' </summary>
    Private _ActivityDatetime As DateTime = DateTime.MinValue
    Private _LocationID As Integer = 0
    ''' <summary>
    ''' The description strings paired with IDs (location, area, exception and dismissing employee)
    ''' have no initializer and stay Nothing. The IDs start at 0. Code that joins or displays these
    ''' strings should allow for Nothing.
    ''' </summary>
    Private _LocationDesc As String
    Private _AreaID As Integer = 0
    Private _AreaDesc As String
    Private _ExceptionTypeID As Integer = 0
    Private _ExceptionDescription As String
    ''' <summary>
    ''' Stays DateTime.MinValue, with the employee ID at 0, until a caller sets the dismissal
    ''' values.
    ''' </summary>
    Private _ExceptionDismissalDatetime As DateTime = DateTime.MinValue
    Private _ExceptionDismissalEmployeeID As Integer = 0
    Private _ExceptionDismissalEmployeeName As String
    Private _ActivityTime As String
    ''' <summary>
    ''' The customer and vehicle fields are copied values, not links to Driver or Vehicle objects,
    ''' and they start as String.Empty.
    ''' </summary>
    Private _CustomerName As String = String.Empty
    Private _License As String = String.Empty
    Private _MakeDesc As String = String.Empty
    Private _ModelDesc As String = String.Empty
    Private _ColorDesc As String = String.Empty
    ''' <summary>
    ''' Starts at DateTime.MinValue. It is not tied to ContractParker.ValidThroughDate, so the two
    ''' must be kept equal by whoever fills them.
    ''' </summary>
    Private _ValidThroughDate As DateTime = DateTime.MinValue
    ''' <summary>
    ''' ExceptionColor and ExceptionSound are free strings that start as String.Empty. No format
    ''' check is applied.
    ''' </summary>
    Private _ExceptionColor As String = String.Empty
    Private _ExceptionSound As String = String.Empty


    Public Property MonthlyActivityID() As Long
        Get
            Return _MonthlyActivityID
        End Get
        Set(ByVal value As Long)
            _MonthlyActivityID = Value
        End Set
    End Property


    Public Property ContractParkerID() As Long
        Get
            Return _ContractParkerID
        End Get
        Set(ByVal value As Long)
            _ContractParkerID = Value
        End Set
    End Property


    Public Property VIPNumber() As String
        Get
            Return _VIPNumber
        End Get
        Set(ByVal value As String)
            _VIPNumber = Value
        End Set
    End Property


    Public Property Direction() As String
        Get
            Return _Direction
        End Get
        Set(ByVal value As String)
            _Direction = Value
        End Set
    End Property

    Public Property ActivityDatetime() As DateTime
        Get
            Return _ActivityDatetime
        End Get
        Set(ByVal value As DateTime)
            _ActivityDatetime = Value
        End Set
    End Property

    Public Property ExceptionDismissalDatetime() As DateTime
        Get
            Return _ExceptionDismissalDatetime
        End Get
        Set(ByVal value As DateTime)
            _ExceptionDismissalDatetime = Value
        End Set
    End Property

    Public Property LocationID() As Integer
        Get
            Return _LocationID
        End Get
        Set(ByVal value As Integer)
            _LocationID = Value
        End Set
    End Property


    Public Property LocationDesc() As String
        Get
            Return _LocationDesc
        End Get
        Set(ByVal value As String)
            _LocationDesc = value
        End Set
    End Property

    Public Property AreaID() As Integer
        Get
            Return _AreaID
        End Get
        Set(ByVal value As Integer)
            _AreaID = Value
        End Set
    End Property


    Public Property AreaDesc() As String
        Get
            Return _AreaDesc
        End Get
        Set(ByVal value As String)
            _AreaDesc = value
        End Set
    End Property

    Public Property ExceptionTypeID() As Integer
        Get
            Return _ExceptionTypeID
        End Get
        Set(ByVal value As Integer)
            _ExceptionTypeID = Value
        End Set
    End Property


    Public Property ExceptionDescription() As String
        Get
            Return _ExceptionDescription
        End Get
        Set(ByVal value As String)
            _ExceptionDescription = value
        End Set
    End Property

    Public Property ExceptionDismissalEmployeeID() As Integer
        Get
            Return _ExceptionDismissalEmployeeID
        End Get
        Set(ByVal value As Integer)
            _ExceptionDismissalEmployeeID = Value
        End Set
    End Property


    Public Property ExceptionDismissalEmployeeName() As String
        Get
            Return _ExceptionDismissalEmployeeName
        End Get
        Set(ByVal value As String)
            _ExceptionDismissalEmployeeName = value
        End Set
    End Property

    Public Property ActivityTime() As String
        Get
            Return _ActivityTime
        End Get
        Set(ByVal value As String)
            _ActivityTime = Value
        End Set
    End Property


    Public Property CustomerName() As String
        Get
            Return _CustomerName
        End Get
        Set(ByVal value As String)
            _CustomerName = Value
        End Set
    End Property


    Public Property License() As String
        Get
            Return _License
        End Get
        Set(ByVal value As String)
            _License = Value
        End Set
    End Property

    Public Property MakeDesc() As String
        Get
            Return _MakeDesc
        End Get
        Set(ByVal value As String)
            _MakeDesc = value
        End Set
    End Property


    Public Property ModelDesc() As String
        Get
            Return _ModelDesc
        End Get
        Set(ByVal value As String)
            _ModelDesc = value
        End Set
    End Property

    Public Property ColorDesc() As String
        Get
            Return _ColorDesc
        End Get
        Set(ByVal value As String)
            _ColorDesc = value
        End Set
    End Property

    Public Property ValidThroughDate() As DateTime
        Get
            Return _ValidThroughDate
        End Get
        Set(ByVal value As DateTime)
            _ValidThroughDate = Value
        End Set
    End Property

    Public Property ExceptionColor() As String
        Get
            Return _ExceptionColor
        End Get
        Set(ByVal value As String)
            _ExceptionColor = value
        End Set
    End Property

    Public Property ExceptionSound() As String
        Get
            Return _ExceptionSound
        End Get
        Set(ByVal value As String)
            _ExceptionSound = value
        End Set
    End Property
End Class
End Namespace

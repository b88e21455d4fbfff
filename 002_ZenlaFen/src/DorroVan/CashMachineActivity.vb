Namespace CVPS_Objects
''' <summary>
''' One logged activity of a cash machine device: when it ran, its type and a text description.
''' There is no constructor, so the IDs start at 0, the date at DateTime.MinValue and the
''' description at Nothing.
''' </summary>
<Serializable()> _
Public Class CashMachineActivity
    Private _CashMachineActivityID As Integer
    Private _DeviceID As Integer
    Private _CashMachineActivityDateTime As DateTime
    ''' <summary>
    ''' Type IDs are plain integers, and no set of allowed values is enforced here.
    ''' </summary>
    Private _CashMachineActivityTypeID As Integer
    Private _CashMachineActivityDescription As String
    ''' <summary>
    ''' Gets or sets the id of the cash machine activity
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CashMachineActivityID() As Integer
        Get
            Return Me._CashMachineActivityID
        End Get
        Set(ByVal value As Integer)
            Me._CashMachineActivityID = value
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets the deviceID related to the activity
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DeviceID() As Integer
        Get
            Return Me._DeviceID
        End Get
        Set(ByVal value As Integer)
            Me._DeviceID = value
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets the date and time the activity was run
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CashMachineActivityDateTime() As DateTime
        Get
            Return Me._CashMachineActivityDateTime
        End Get
        Set(ByVal value As DateTime)
            Me._CashMachineActivityDateTime = value
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets the ID of the cash machine activity type
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CashMachineActivityTypeID() As Integer
        Get
            Return Me._CashMachineActivityTypeID
        End Get
        Set(ByVal value As Integer)
            Me._CashMachineActivityTypeID = value
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets the textual information on the performed cash machine activity
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CashMachineActivityDescription() As String
        Get
            Return Me._CashMachineActivityDescription
        End Get
        Set(ByVal value As String)
            Me._CashMachineActivityDescription = value
        End Set
    End Property
End Class
End Namespace

Namespace CVPS_Objects

	''' <summary>
	''' One switch from the rate in RateID to the rate in SwitchToRateID. IDs start at
	''' Int32.MinValue rather than 0 so that an unset ID can be told apart from a stored 0. Check
	''' for that value before using an ID.
	''' </summary>
	<Serializable()> _
Public Class SwitchRate
	Inherits ZenlaFen.CVPS_Objects.Base

#Region "Declare region of private member variables."

    Private _SwitchRateID As Integer
	Private _RateID As Integer
	Private _SwitchToRateID As Integer
	Private _SwitchType As String
	Private _SwitchCondition As String
	''' <summary>
	''' The amount is kept as text, like the type and condition. Any conversion to a number, and any
	''' failure of that conversion, is left to the code that reads it.
	''' </summary>
	Private _SwitchAmount As String

#End Region

#Region "Class Constructor"
	Public Sub New()
		_SwitchRateID = Int32.MinValue
		_RateID = Int32.MinValue
		_SwitchToRateID = Int32.MinValue
		' Strings start empty, never Nothing, so a fresh instance can be compared or joined
		' without a null check.
		_SwitchType = String.Empty
		_SwitchCondition = String.Empty
		_SwitchAmount = String.Empty
	End Sub
#End Region

#Region "Properties region providing access to member variables."


    ''' <summary>
    ''' Gets or sets a ID of switch rate
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SwitchRateID () As Integer
		Get
			Return _SwitchRateID 
		End Get

		Set(ByVal Value As Integer)
			 _SwitchRateID  = Value
		End Set
    End Property

    ''' <summary>
    ''' Gets or sets the Rate ID of switch rate
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property RateID () As Integer
		Get
			Return _RateID 
		End Get

		Set(ByVal Value As Integer)
			 _RateID  = Value
		End Set
    End Property

    ''' <summary>
    ''' Gets or sets the RateID to which needs to be switch
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SwitchToRateID () As Integer
		Get
			Return _SwitchToRateID 
		End Get

		Set(ByVal Value As Integer)
			 _SwitchToRateID  = Value
		End Set
    End Property

    ''' <summary>
    ''' Gets or sets the type of switch rate
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SwitchType () As String
		Get
			Return _SwitchType 
		End Get

		Set(ByVal Value As String)
			 _SwitchType  = Value
		End Set
    End Property

    ''' <summary>
    ''' Gets or sets the condition for which needs to be switch
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SwitchCondition () As String
		Get
			Return _SwitchCondition 
		End Get

		Set(ByVal Value As String)
			 _SwitchCondition  = Value
		End Set
    End Property

    ''' <summary>
    ''' Gets or sets the amount
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SwitchAmount () As String
		Get
			Return _SwitchAmount 
		End Get

		Set(ByVal Value As String)
			 _SwitchAmount  = Value
		End Set
	End Property

#End Region

End Class


End Namespace

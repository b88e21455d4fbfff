' Holds up to six label and value text pairs, numbered 1 to 6, as a serializable object. Each pair
' is set and read on its own through its properties. Nothing ties a label to its value or checks
' that lines are filled in order.
Namespace CVPS_Objects

	<Serializable()> _
Public Class AriaDisplayRate

#Region "Declare region of private member variables."

	''' <summary>
	''' Each line N keeps its caption in _LineNLabel and its text in _LineNValue. The pairs share no
	''' state, and no field depends on another.
	''' </summary>
	Private _Line1Label As String
	Private _Line1Value As String
	Private _Line2Label As String
	Private _Line2Value As String
	Private _Line3Label As String
	Private _Line3Value As String
	Private _Line4Label As String
	Private _Line4Value As String
	Private _Line5Label As String
	Private _Line5Value As String
	Private _Line6Label As String
	Private _Line6Value As String

#End Region

#Region "Class Constructor"
	''' <summary>
	''' Starts every label and value at String.Empty, so a line that is never assigned reads back as
	''' an empty string rather than Nothing. A getter returns Nothing only after a caller assigns
	''' Nothing through the setter.
	''' </summary>
	Public Sub New()
		_Line1Label = String.Empty
		_Line1Value = String.Empty
		_Line2Label = String.Empty
		_Line2Value = String.Empty
		_Line3Label = String.Empty
		_Line3Value = String.Empty
		_Line4Label = String.Empty
		_Line4Value = String.Empty
		_Line5Label = String.Empty
		_Line5Value = String.Empty
		_Line6Label = String.Empty
		_Line6Value = String.Empty
	End Sub
#End Region

#Region "Properties region providing access to member variables."

	''' <summary>
	''' Setters store the value exactly as given, with no trimming, length limit or validation, and
	''' the getters return that same reference.
	''' </summary>
	Public Property Line1Label() As String
		Get
			Return _Line1Label
		End Get

		Set(ByVal Value As String)
			_Line1Label = Value
		End Set
	End Property

	Public Property Line1Value() As String
		Get
			Return _Line1Value
		End Get

		Set(ByVal Value As String)
			_Line1Value = Value
		End Set
	End Property


	Public Property Line2Label() As String
		Get
			Return _Line2Label
		End Get

		Set(ByVal Value As String)
			_Line2Label = Value
		End Set
	End Property

	Public Property Line2Value() As String
		Get
			Return _Line2Value
		End Get

		Set(ByVal Value As String)
			_Line2Value = Value
		End Set
	End Property


	Public Property Line3Label() As String
		Get
			Return _Line3Label
		End Get

		Set(ByVal Value As String)
			_Line3Label = Value
		End Set
	End Property

	Public Property Line3Value() As String
		Get
			Return _Line3Value
		End Get

		Set(ByVal Value As String)
			_Line3Value = Value
		End Set
	End Property


	Public Property Line4Label() As String
		Get
			Return _Line4Label
		End Get

		Set(ByVal Value As String)
			_Line4Label = Value
		End Set
	End Property

	Public Property Line4Value() As String
		Get
			Return _Line4Value
		End Get

		Set(ByVal Value As String)
			_Line4Value = Value
		End Set
	End Property


	Public Property Line5Label() As String
		Get
			Return _Line5Label
		End Get

		Set(ByVal Value As String)
			_Line5Label = Value
		End Set
	End Property

	Public Property Line5Value() As String
		Get
			Return _Line5Value
		End Get

		Set(ByVal Value As String)
			_Line5Value = Value
		End Set
	End Property


	Public Property Line6Label() As String
		Get
			Return _Line6Label
		End Get

		Set(ByVal Value As String)
			_Line6Label = Value
		End Set
	End Property

	Public Property Line6Value() As String
		Get
			Return _Line6Value
		End Get

		Set(ByVal Value As String)
			_Line6Value = Value
		End Set
	End Property

#End Region

End Class


End Namespace

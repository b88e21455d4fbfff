' Serializable record for a service group: an integer ID, a description and a ServiceGroupCustom
' object that the constructor creates.
Imports CommonUtilities.DBHelper

Namespace CVPS_Objects

	<Serializable()> _
Public Class ServiceGroup

#Region "Declare region of private member variables."

	Private _ServiceGroupID As Integer
	Private _ServiceGroupDesc As String
	Private _ServiceGroupCustom As ServiceGroupCustom

#End Region

#Region "Class Constructor"
	''' <summary>
	''' Creating ServiceGroupCustom here means the property returns an object from the start; it
	''' reads Nothing only if a caller assigns Nothing. The ID starts at 0 and the description at
	''' Nothing.
	''' </summary>
	Public Sub New()
		_ServiceGroupCustom = New ServiceGroupCustom
	End Sub
#End Region

#Region "Properties region providing access to member variables."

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

    Public Property ServiceGroupCustom() As ServiceGroupCustom
		Get
			Return _ServiceGroupCustom
		End Get

        Set(ByVal Value As ServiceGroupCustom)
			_ServiceGroupCustom = Value
		End Set
	End Property

#End Region

End Class


End Namespace

' Pairs a rate ID with a user profile ID and the AccessLevel granted for them, as a serializable
' record with no behaviour of its own.
Namespace CVPS_Objects

	<Serializable()> _
Public Class RatePermission

#Region "Declare region of private member variables."

	Private _RateID As Integer
	Private _UserProfileID As Integer
    Private _AccessLevel As CommonUtilities.Enums.AccessLevel

#End Region

#Region "Class Constructor"

	''' <summary>
	''' Assigns nothing, so both IDs start at 0 and AccessLevel starts at the enum's zero value.
	''' </summary>
	Public Sub New()

	End Sub
#End Region

#Region "Properties region providing access to member variables."

	Public Property RateID () As Integer
		Get
			Return _RateID 
		End Get

		Set(ByVal Value As Integer)
			 _RateID  = Value
		End Set
	End Property

	Public Property UserProfileID () As Integer
		Get
			Return _UserProfileID 
		End Get

		Set(ByVal Value As Integer)
			 _UserProfileID  = Value
		End Set
	End Property

    Public Property AccessLevel() As CommonUtilities.Enums.AccessLevel
        Get
            Return _AccessLevel
        End Get

        Set(ByVal Value As CommonUtilities.Enums.AccessLevel)
            _AccessLevel = Value
        End Set
    End Property

#End Region

End Class


End Namespace

' Serializable pair of an employee ID and one preference value stored as a single string.
Namespace CVPS_Objects
<Serializable()> Public Class ValetAppPreference


#Region " Class Member Declarations "

    Private _EmployeeID As Integer
    ''' <summary>
    ''' Any text is accepted and the string is never parsed here, so its format is up to the code
    ''' that writes it.
    ''' </summary>
    Private _Preference As String

#End Region

#Region " Class Property Declarations "

    Public Property EmployeeID() As Integer
        Get
            Return _EmployeeID
        End Get
        Set(ByVal value As Integer)
            _EmployeeID = value
        End Set
    End Property

    Public Property Preference() As String
        Get
            Return _Preference
        End Get
        Set(ByVal value As String)
            _Preference = value
        End Set
    End Property


#End Region

End Class
End Namespace

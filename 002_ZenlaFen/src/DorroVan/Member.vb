' Pairs a member number with a member name, both strings kept as given and starting as Nothing;
' because the number is text, leading zeros and letters survive unchanged.
Namespace CVPS_Objects
    <Serializable()> _
    Public Class Member
        Private _MemberNumber As String
        Private _MemberName As String

        Public Property MemberNumber() As String
            Get
                Return _MemberNumber
            End Get
            Set(ByVal Value As String)
                _MemberNumber = Value
            End Set
        End Property

        Public Property MemberName() As String
            Get
                Return _MemberName
            End Get
            Set(ByVal value As String)
                _MemberName = value
            End Set
        End Property
    End Class
End Namespace

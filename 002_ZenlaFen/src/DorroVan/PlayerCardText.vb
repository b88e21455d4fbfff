' Serializable wrapper around one string Line, stored and returned as assigned and starting as
' Nothing.
Namespace CVPS_Objects
    <Serializable()> _
    Public Class PlayerCardText
        Private _Line As String

        Public Property Line() As String
            Get
                Return _Line
            End Get
            Set(ByVal value As String)
                _Line = value
            End Set
        End Property
    End Class
End Namespace

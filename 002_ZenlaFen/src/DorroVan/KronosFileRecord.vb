' Wraps a single string Line in a serializable object; Line starts as Nothing and is stored
' exactly as assigned.
Namespace CVPS_Objects
    <Serializable()> _
    Public Class KronosFileRecord
        Private _Line As String

        Public Property Line() As String
            Get
                Return _Line
            End Get
            Set(ByVal Value As String)
                _Line = Value
            End Set
        End Property
    End Class
End Namespace

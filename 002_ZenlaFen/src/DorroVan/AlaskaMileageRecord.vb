' Serializable wrapper around one string, Line, which the empty constructor leaves as Nothing.
Namespace CVPS_Objects
<Serializable()> _
Public Class AlaskaMileageRecord
    Private _Line As String
    Public Property Line() As String
        Get
            Return Me._Line
        End Get
        Set(ByVal value As String)
            Me._Line = value
        End Set
    End Property
    Public Sub New()

    End Sub
End Class
End Namespace

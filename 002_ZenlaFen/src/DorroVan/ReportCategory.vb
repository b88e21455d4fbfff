' Wraps a single category name string in a Serializable object, the same kind of text as
' Report.ReportCategory.
Imports Microsoft.VisualBasic

Namespace CVPS_Objects
<Serializable()>
Public Class ReportCategory
    Private _ReportCategory As String
    Public Property ReportCategory() As String
        Get
            Return _ReportCategory
        End Get
        Set(value As String)
            _ReportCategory = value
        End Set
    End Property

End Class
End Namespace

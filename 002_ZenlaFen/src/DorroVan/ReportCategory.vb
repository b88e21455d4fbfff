Imports Microsoft.VisualBasic

Namespace DorroVan
''' <summary>
''' Holds a single category name, which is Nothing until set.
''' </summary>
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

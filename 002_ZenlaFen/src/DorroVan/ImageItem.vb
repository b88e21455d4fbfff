' Pairs a description with raw image bytes. Unlike the other objects here it is not marked
' Serializable. The constructor stores the array reference as given without copying it, so later
' changes to the caller's array show through Image.
Namespace CVPS_Objects
Public Class ImageItem
    Private _Description As String
    Private _Image() As Byte

    Public Sub New(ByVal Description As String, ByVal Image() As Byte)
        Me._Description = Description
        Me._Image = Image
    End Sub
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set(ByVal value As String)
            Me._Description = value
        End Set
    End Property
    Public Property Image() As Byte()
        Get
            Return Me._Image
        End Get
        Set(ByVal value As Byte())
            Me._Image = value
        End Set
    End Property
End Class
End Namespace

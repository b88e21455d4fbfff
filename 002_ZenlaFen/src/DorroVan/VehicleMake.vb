' Holds one vehicle make as an integer ID, a description and an image file name, each stored as
' given by read/write properties in a serializable class.
Namespace CVPS_Objects
    <Serializable()> _
    Public Class VehicleMake
        Private _MakeID As Integer
        Private _MakeDesc As String
        ''' <summary>
        ''' Only a name string; nothing here checks that the file exists or builds a path from it.
        ''' </summary>
        Private _ImageFileName As String

        Public Property MakeID() As Integer
            Get
                Return _MakeID
            End Get
            Set(ByVal Value As Integer)
                _MakeID = Value
            End Set
        End Property

        Public Property MakeDesc() As String
            Get
                Return _MakeDesc
            End Get
            Set(ByVal Value As String)
                _MakeDesc = Value
            End Set
        End Property

        Public Property ImageFileName() As String
            Get
                Return _ImageFileName
            End Get
            Set(ByVal Value As String)
                _ImageFileName = Value
            End Set
        End Property
    End Class
End Namespace

' Serializable record of a data stream method: an integer ID, a name and notes. It also inherits
' whatever Base provides.
Namespace CVPS_Objects
<Serializable()> _
Public Class DataStreamMethod
    Inherits Base
    ''' <summary>
    ''' An Integer here, while DataStream.DataStreamMethodID is a Byte. Only IDs from 0 to 255 fit
    ''' in both.
    ''' </summary>
    Private _DataStreamMethodID As Integer
    Private _DataStreamMethodName As String
    Private _Notes As String
    Public Property DataStreamMethodID() As Integer
        Get
            Return Me._DataStreamMethodID
        End Get
        Set(ByVal value As Integer)
            Me._DataStreamMethodID = value
        End Set
    End Property
    Public Property DataStreamMethodName() As String
        Get
            Return Me._DataStreamMethodName
        End Get
        Set(ByVal value As String)
            Me._DataStreamMethodName = value
        End Set
    End Property
    Public Property Notes() As String
        Get
            Return Me._Notes
        End Get
        Set(ByVal value As String)
            Me._Notes = value
        End Set
    End Property
End Class
End Namespace

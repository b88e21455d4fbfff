' Stores a printer record: a Long id, computer name, printer name, a Long user id and an Integer
' property id. There is no logic, and the class is Serializable.
Namespace CVPS_Objects
<Serializable()>
Public Class Printer

    Dim _PrinterID As Long
    Public Property PrinterID As Long
        Get
            Return _PrinterID
        End Get
        Set(ByVal value As Long)
            _PrinterID = value
        End Set
    End Property

    Dim _ComputerName As String
    Public Property ComputerName As String
        Get
            Return _ComputerName
        End Get
        Set(ByVal value As String)
            _ComputerName = value
        End Set
    End Property


    Dim _PrinterName As String
    Public Property PrinterName As String
        Get
            Return _PrinterName
        End Get
        Set(ByVal value As String)
            _PrinterName = value
        End Set
    End Property

    ''' <summary>
    ''' UserID is Long here, while SessionKey.UserID and User.UserID are Integer, so a value copied
    ''' from this record into either of them is narrowed and can overflow.
    ''' </summary>
    Dim _UserID As Long
    Public Property UserID As Long
        Get
            Return _UserID
        End Get
        Set(ByVal value As Long)
            _UserID = value
        End Set
    End Property

    Dim _PropertyID As Integer
    Public Property PropertyID As Integer
        Get
            Return _PropertyID
        End Get
        Set(ByVal Value As Integer)
            _PropertyID = Value
        End Set
    End Property

End Class
End Namespace

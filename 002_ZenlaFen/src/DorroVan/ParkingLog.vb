' Describes one change to a parking transaction: which field changed, its old and new values, who
' made the change and why. It inherits Base and only holds data; nothing here compares the old and
' new values or fills them in.
Namespace CVPS_Objects
<Serializable()> _
Public Class ParkingLog
    Inherits Base

    Dim _ParkingTransID As Long
    Dim _FieldChanged As String
    ''' <summary>
    ''' The old and new values are strings, so a caller logging a number or date must convert it to
    ''' text first. For example, Decimal 12.5 becomes "12.5" when passed through ToString under a
    ''' culture that uses a dot separator.
    ''' </summary>
    Dim _OldValue As String
    Dim _NewValue As String
    Dim _UserName As String
    Dim _Reason As String

    Public Property ParkingTransID() As Long
        Get
            Return _ParkingTransID
        End Get
        Set(ByVal Value As Long)
            _ParkingTransID = Value
        End Set
    End Property

    Public Property FieldChanged() As String
        Get
            Return _FieldChanged
        End Get
        Set(ByVal Value As String)
            _FieldChanged = Value
        End Set
    End Property

    Public Property OldValue() As String
        Get
            Return _OldValue
        End Get
        Set(ByVal Value As String)
            _OldValue = Value
        End Set
    End Property

    Public Property NewValue() As String
        Get
            Return _NewValue
        End Get
        Set(ByVal Value As String)
            _NewValue = Value
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return _UserName
        End Get
        Set(ByVal Value As String)
            _UserName = Value
        End Set
    End Property

    Public Property Reason() As String
        Get
            Return _Reason
        End Get
        Set(ByVal Value As String)
            _Reason = Value
        End Set
    End Property


End Class
End Namespace

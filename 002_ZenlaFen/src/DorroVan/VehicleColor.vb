' Holds one color entry: an integer ID, a description and two hex color strings, each exposed by a
' read/write property with no checks, in a serializable class.
Namespace CVPS_Objects
    <Serializable()> _
    Public Class VehicleColor
        Private _ColorID As Integer
        Private _ColorDesc As String
        ''' <summary>
        ''' ColorHex and LabelColorHex are raw text; nothing checks their length, a leading '#' or
        ''' their hex digits, so parsing them can fail on malformed input.
        ''' </summary>
        Private _ColorHex As String
        Private _LabelColorHex As String

        Public Property ColorID() As Integer
            Get
                Return _ColorID
            End Get
            Set(ByVal Value As Integer)
                _ColorID = Value
            End Set
        End Property

        Public Property ColorDesc() As String
            Get
                Return _ColorDesc
            End Get
            Set(ByVal Value As String)
                _ColorDesc = Value
            End Set
        End Property

        Public Property ColorHex() As String
            Get
                Return _ColorHex
            End Get
            Set(ByVal value As String)
                _ColorHex = value
            End Set
        End Property

        Public Property LabelColorHex() As String
            Get
                Return _LabelColorHex
            End Get
            Set(ByVal value As String)
                _LabelColorHex = value
            End Set
        End Property
    End Class
End Namespace

' Holds one state entry as an integer ID, an abbreviation, a description and an ordering value,
' all plain read/write properties in a serializable class; the strings start as Nothing.
Namespace CVPS_Objects
    <Serializable()> _
    Public Class State
        Private _StateID As Integer
        Private _StateAbbrev As String
        Private _StateDesc As String
        ''' <summary>
        ''' OrderBy is a string, so sorting on it is textual: "10" sorts before "2" unless the
        ''' values are padded to equal length.
        ''' </summary>
        Private _OrderBy As String

        Public Property StateID() As Integer
            Get
                Return _StateID
            End Get
            Set(ByVal Value As Integer)
                _StateID = Value
            End Set
        End Property

        Public Property StateAbbrev() As String
            Get
                Return _StateAbbrev
            End Get
            Set(ByVal Value As String)
                _StateAbbrev = Value
            End Set
        End Property

        Public Property StateDesc() As String
            Get
                Return _StateDesc
            End Get
            Set(ByVal Value As String)
                _StateDesc = Value
            End Set
        End Property

        Public Property OrderBy() As String
            Get
                Return _OrderBy
            End Get
            Set(ByVal value As String)
                _OrderBy = value
            End Set
        End Property
    End Class
End Namespace

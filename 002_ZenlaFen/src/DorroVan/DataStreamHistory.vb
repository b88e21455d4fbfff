' Holds one reading from a data stream at a location: the stream's code, the value, when it was
' retrieved and a ForceUpdate flag, on top of whatever Base provides. Numeric fields start at
' their type's minimum value rather than 0, so an unassigned ID or value can be told apart from a
' real zero.
Namespace CVPS_Objects
    <System.Serializable()>
    Public Class DataStreamHistory
        Inherits Base


        ''' <summary>
        ''' Does nothing beyond the implicit call to Base's parameterless constructor.
        ''' </summary>
        Public Sub New()

        End Sub

        Private _DataStreamID As Integer = System.Int32.MinValue
        Public Property DataStreamID() As Integer
            Get
                Return Me._DataStreamID
            End Get

            Set(ByVal value As Integer)
                Me._DataStreamID = value
            End Set
        End Property

        Private _LocationID As Integer = System.Int32.MinValue
        Public Property LocationID() As Integer
            Get
                Return Me._LocationID
            End Get

            Set(ByVal value As Integer)
                Me._LocationID = value
            End Set
        End Property

        ''' <summary>
        ''' Decimal.MinValue marks a value that was never set, so any code that sums or averages
        ''' readings has to skip it.
        ''' </summary>
        Private _Value As Decimal = Decimal.MinValue
        Public Property Value() As Decimal
            Get
                Return Me._Value
            End Get

            Set(ByVal value As Decimal)
                Me._Value = value
            End Set
        End Property

        Private _RetrievedDateTime As Date
        Public Property RetrievedDateTime() As Date
            Get
                Return Me._RetrievedDateTime
            End Get

            Set(ByVal value As Date)
                Me._RetrievedDateTime = value
            End Set
        End Property

        Private _ForceUpdate As Boolean = False
        Public Property ForceUpdate() As Boolean
            Get
                Return Me._ForceUpdate
            End Get

            Set(ByVal value As Boolean)
                Me._ForceUpdate = value
            End Set
        End Property

        Private _DataStreamCode As String
        Public Property DataStreamCode() As String
            Get
                Return Me._DataStreamCode
            End Get

            Set(ByVal value As String)
                Me._DataStreamCode = value
            End Set
        End Property

    End Class

End Namespace

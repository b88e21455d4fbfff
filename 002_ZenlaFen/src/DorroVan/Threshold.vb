' Serializable threshold tied to a data stream. It holds an operation string, two Decimal values,
' a percentage, a colour hex string, a name and an image number. The constructor sets every
' numeric field to its type's MinValue and every string to String.Empty, so unset values can be
' told apart from a real 0. Nothing here evaluates the threshold against a reading.
Namespace CVPS_Objects
<Serializable()> _
Public Class Threshold

    Private _ThresholdID As Integer
    Private _DatastreamID As Integer
    ''' <summary>
    ''' Operation is free text. This class neither checks it nor uses Value or Value2 with it.
    ''' </summary>
    Private _Operation As String
    Private _Value As Decimal
    Private _Value2 As Decimal
    Private _PercentageValue As Integer
    ''' <summary>
    ''' Stored as given. Nothing here checks that it is a valid hex colour.
    ''' </summary>
    Private _ColorHex As String
    Private _Name As String
    Private _ImageEnum As Integer

    Public Property ThresholdID() As Integer
        Get
            Return Me._ThresholdID
        End Get
        Set(ByVal value As Integer)
            Me._ThresholdID = value
        End Set
    End Property

    Public Property DatastreamID() As Integer
        Get
            Return Me._DatastreamID
        End Get
        Set(ByVal value As Integer)
            Me._DatastreamID = value
        End Set
    End Property

    Public Property Operation() As String
        Get
            Return Me._Operation
        End Get
        Set(ByVal value As String)
            Me._Operation = value
        End Set
    End Property

    Public Property Value() As Decimal
        Get
            Return Me._Value
        End Get
        Set(ByVal value As Decimal)
            Me._Value = value
        End Set
    End Property

    Public Property Value2() As Decimal
        Get
            Return Me._Value2
        End Get
        Set(ByVal value As Decimal)
            Me._Value2 = value
        End Set
    End Property

    Public Property PercentageValue() As Integer
        Get
            Return Me._PercentageValue
        End Get
        Set(ByVal value As Integer)
            Me._PercentageValue = value
        End Set
    End Property

    Public Property ColorHex() As String
        Get
            Return Me._ColorHex
        End Get
        Set(ByVal value As String)
            Me._ColorHex = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return Me._Name
        End Get
        Set(ByVal value As String)
            Me._Name = value
        End Set
    End Property

    Public Property ImageEnum() As Integer
        Get
            Return Me._ImageEnum
        End Get
        Set(ByVal value As Integer)
            Me._ImageEnum = value
        End Set
    End Property

    Public Sub New()
        ' Int32.MinValue (-2147483648) marks the IDs, PercentageValue and ImageEnum as unset.
        Me._ThresholdID = Int32.MinValue
        Me._DatastreamID = Int32.MinValue
        Me._Operation = String.Empty
        ' Decimal.MinValue is used for both values, so a legitimate threshold of 0 is still
        ' distinguishable from one never set.
        Me._Value = Decimal.MinValue
        Me._Value2 = Decimal.MinValue
        Me._PercentageValue = Int32.MinValue
        Me._ColorHex = String.Empty
        Me._Name = String.Empty
        Me._ImageEnum = Int32.MinValue

    End Sub

End Class
End Namespace

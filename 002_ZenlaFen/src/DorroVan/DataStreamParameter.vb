' Serializable description of one named parameter belonging to a data stream. It holds the
' parameter's value, description, type name, size, default value and order. DataStream keeps a
' list of these in its Parameters property. There is no constructor, so strings start as Nothing
' and the numbers at 0.
Namespace CVPS_Objects
<Serializable()> _
Public Class DataStreamParameter
    Inherits Base
    ''' <summary>
    ''' Holds the owning data stream's ID. Nothing here checks that it matches the DataStream whose
    ''' Parameters list contains it.
    ''' </summary>
    Private _DataStreamID As Integer
    Private _ParameterName As String
    Private _ParameterValue As String
    Private _ParameterDesc As String
    Private _ParameterType As String
    ''' <summary>
    ''' ParameterType and ParameterSize are stored as given. This class applies neither to
    ''' ParameterValue.
    ''' </summary>
    Private _ParameterSize As Integer
    ''' <summary>
    ''' Kept apart from ParameterValue. Nothing here copies the default into the value when the
    ''' value is empty.
    ''' </summary>
    Private _ParameterDefaultValue As String
    ''' <summary>
    ''' A Byte, so the order ranges from 0 to 255, and an unset instance reads as 0.
    ''' </summary>
    Private _Order As Byte

    Public Property DataStreamID() As Integer
        Get
            Return Me._DataStreamID
        End Get
        Set(ByVal value As Integer)
            Me._DataStreamID = value
        End Set
    End Property
    Public Property ParameterName() As String
        Get
            Return Me._ParameterName
        End Get
        Set(ByVal value As String)
            Me._ParameterName = value
        End Set
    End Property

    Public Property ParameterDesc() As String
        Get
            Return Me._ParameterDesc
        End Get
        Set(ByVal value As String)
            Me._ParameterDesc = value
        End Set
    End Property
    Public Property ParameterType() As String
        Get
            Return Me._ParameterType
        End Get
        Set(ByVal value As String)
            Me._ParameterType = value
        End Set
    End Property
    Public Property ParameterSize() As Integer
        Get
            Return Me._ParameterSize
        End Get
        Set(ByVal value As Integer)
            Me._ParameterSize = value
        End Set
    End Property
    Public Property ParameterValue() As String
        Get
            Return Me._ParameterValue
        End Get
        Set(ByVal value As String)
            Me._ParameterValue = value
        End Set
    End Property
    Public Property ParameterDefaultValue() As String
        Get
            Return Me._ParameterDefaultValue
        End Get
        Set(ByVal value As String)
            Me._ParameterDefaultValue = value
        End Set
    End Property


    Public Property Order() As Byte
        Get
            Return Me._Order
        End Get
        Set(ByVal value As Byte)
            Me._Order = value
        End Set
    End Property
End Class
End Namespace

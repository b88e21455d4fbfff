' Serializable record of a property: ID, name, description, a connection type and string, an
' access level, and a list of data streams to be updated. It also inherits whatever Base provides.
' The constructor sets the ID to the Int32.MinValue marker and leaves the list as Nothing.
Namespace CVPS_Objects
<Serializable()> _
Public Class [Property]
    Inherits Base
    Private _PropertyID As Integer
    Private _PropertyName As String
    Private _PropertyDesc As String
    Private _ConnectionTypeID As Byte
    Private _ConnectionGenericString As String
    Private _DataStreamToBeUpdated As List(Of DataStream)
    Private _AccessLevel As Byte

    Public Property PropertyID() As Integer
        Get
            Return Me._PropertyID
        End Get
        Set(ByVal value As Integer)
            Me._PropertyID = value
        End Set
    End Property
    Public Property PropertyName() As String
        Get
            Return Me._PropertyName
        End Get
        Set(ByVal value As String)
            Me._PropertyName = value
        End Set
    End Property
    Public Property PropertyDesc() As String
        Get
            Return Me._PropertyDesc
        End Get
        Set(ByVal value As String)
            Me._PropertyDesc = value
        End Set
    End Property
    Public Property ConnectionTypeID() As Byte
        Get
            Return Me._ConnectionTypeID
        End Get
        Set(ByVal value As Byte)
            Me._ConnectionTypeID = value
        End Set
    End Property
    Public Property ConnectionGenericString() As String
        Get
            Return Me._ConnectionGenericString
        End Get
        Set(ByVal value As String)
            Me._ConnectionGenericString = value
        End Set
    End Property
    Public Sub New()
        ' Int32.MinValue (-2147483648) marks a property with no ID assigned yet.
        Me._PropertyID = Int32.MinValue
        Me._PropertyDesc = String.Empty
        Me._PropertyName = String.Empty
        ' Assigning Nothing to a Byte gives 0, so both ConnectionTypeID and AccessLevel start at
        ' 0.
        Me._ConnectionTypeID = Nothing
        ' Left as Nothing, unlike DataStream.Parameters, which starts as an empty list. Callers
        ' must assign a list before adding to it or looping over it.
        Me._DataStreamToBeUpdated = Nothing
        Me._AccessLevel = Nothing
    End Sub

    ''' <summary>
    ''' Gets or sets the datastreams associated to the property
    ''' </summary>
    ''' <remarks></remarks>
    Public Property DataStreamsToBeUpdated() As List(Of DataStream)
        Get
            ' Returns the stored list itself, so changes a caller makes to it change this
            ' property's list.
            Return Me._DataStreamToBeUpdated
        End Get
        Set(ByVal value As List(Of DataStream))
            Me._DataStreamToBeUpdated = value
        End Set
    End Property

    Public Property AccessLevel() As Byte
        Get
            Return Me._AccessLevel
        End Get
        Set(ByVal value As Byte)
            Me._AccessLevel = value
        End Set
    End Property
End Class
End Namespace

' Serializable record of a location: ID, name, description, owning property ID, access level,
' retrieval interval in seconds and a WCF entry point string. The constructor marks the numeric
' IDs and interval with Int32.MinValue. The strings start as String.Empty, and AccessLevel starts
' at 0.
Namespace CVPS_Objects
<Serializable()> _
Public Class RENVIRELLocation
    Private _LocationID As Integer
    Private _LocationName As String
    Private _LocationDescription As String
    Private _PropertyID As Integer
    Private _AccessLevel As Byte
    Private _RecurrenceRetrievalSeconds As Integer
    ''' <summary>
    ''' Initialized to String.Empty, so the getter returns "" rather than Nothing until a value is
    ''' set.
    ''' </summary>
    Private _WCFEntryPoint As String
    Public Property LocationID() As Integer
        Get
            Return Me._LocationID
        End Get
        Set(ByVal value As Integer)
            Me._LocationID = value
        End Set
    End Property
    Public Property LocationName() As String
        Get
            Return Me._LocationName
        End Get
        Set(ByVal value As String)
            Me._LocationName = value
        End Set
    End Property
    Public Property LocationDescription() As String
        Get
            Return Me._LocationDescription
        End Get
        Set(ByVal value As String)
            Me._LocationDescription = value
        End Set
    End Property
    Public Property PropertyID() As Integer
        Get
            Return Me._PropertyID
        End Get
        Set(ByVal value As Integer)
            Me._PropertyID = value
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
    Public Property RecurrenceRetrievalSeconds() As Integer
        Get
            Return Me._RecurrenceRetrievalSeconds
        End Get
        Set(ByVal value As Integer)
            Me._RecurrenceRetrievalSeconds = value
        End Set
    End Property
    Public Sub New()
        ' Int32.MinValue (-2147483648) marks the location and property IDs as not yet assigned.
        Me._LocationID = Int32.MinValue
        Me._LocationDescription = String.Empty
        Me._LocationName = String.Empty
        Me._PropertyID = Int32.MinValue
        ' Assigning Nothing to a Byte gives 0.
        Me._AccessLevel = Nothing
        ' The marker is negative, so a real interval must be set before this is used as a number
        ' of seconds.
        Me._RecurrenceRetrievalSeconds = Int32.MinValue
        Me._WCFEntryPoint = String.Empty
    End Sub
    Public Property WCFEntryPoint() As String
        Get
            Return Me._WCFEntryPoint
        End Get
        Set(ByVal value As String)
            Me._WCFEntryPoint = value
        End Set
    End Property
End Class
End Namespace

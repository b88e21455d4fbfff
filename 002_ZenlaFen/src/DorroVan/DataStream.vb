Namespace CVPS_Objects
''' <summary>
''' A data stream as configured for a property and location: how it is fetched, how often, its
''' latest value and its parameters.
''' </summary>
<Serializable()> _
Public Class DataStream
    Inherits Base
    Private _DataStreamID As Integer
    Private _DataStreamName As String
    Private _DataStreamDesc As String
    ''' <summary>
    ''' This is a Byte, so method IDs range only from 0 to 255.
    ''' </summary>
    Private _DataStreamMethodID As Byte
    Private _DataStreamMethodName As String
    Private _PropertyID As Integer
    Private _LocationID As Integer
    Private _IsCustom As Boolean
    ''' <summary>
    ''' This is not set in the constructor, so a new stream starts disabled (False).
    ''' </summary>
    Private _IsEnabled As Boolean
    Private _DataStreamFormula As String
    Private _RecurrenceRetrievalSeconds As Integer
    Private _NextRetrievalDateTime As DateTime
    Private _LastRetrievalDateTime As DateTime
    ''' <summary>
    ''' The value is kept as text whatever the stream returns, so any numeric use needs parsing by
    ''' the caller.
    ''' </summary>
    Private _DataStreamValue As String
    Private _UserID As Integer
    Private _Parameters As List(Of DataStreamParameter)

    ''' <summary>
    ''' Gets and sets the ID of the datastream
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DataStreamID() As Integer
        Get
            Return Me._DataStreamID
        End Get
        Set(ByVal value As Integer)
            Me._DataStreamID = value
        End Set
    End Property

    ''' <summary>
    ''' Gets and sets the Datastream Name of the datastream 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DataStreamName() As String
        Get
            Return Me._DataStreamName
        End Get
        Set(ByVal value As String)
            Me._DataStreamName = value
        End Set
    End Property

    ''' <summary>
    ''' Gets and set the datastream description of the datastream
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DataStreamDesc() As String
        Get
            Return Me._DataStreamDesc
        End Get
        Set(ByVal value As String)
            Me._DataStreamDesc = value
        End Set
    End Property

    ''' <summary>
    ''' Gets and sets the method of the datastream
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DataStreamMethodID() As Byte
        Get
            Return Me._DataStreamMethodID
        End Get
        Set(ByVal value As Byte)
            Me._DataStreamMethodID = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the datastream method name
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DataStreamMethodName() As String
        Get
            Return Me._DataStreamMethodName
        End Get
        Set(ByVal value As String)
            Me._DataStreamMethodName = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets datastream value
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DataStreamValue() As String
        Get
            Return Me._DataStreamValue
        End Get
        Set(ByVal value As String)
            Me._DataStreamValue = value
        End Set
    End Property

    ''' <summary>
    ''' Gets and sets the property ID of the datastream
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PropertyID() As Integer
        Get
            Return Me._PropertyID
        End Get
        Set(ByVal value As Integer)
            Me._PropertyID = value
        End Set
    End Property

    ''' <summary>
    ''' Gets and sets the location ID of the datastream
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property LocationID() As Integer
        Get
            Return Me._LocationID
        End Get
        Set(ByVal value As Integer)
            Me._LocationID = value
        End Set
    End Property
    ''' <summary>
    ''' Gets and sets the User ID of the datastream
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property UserID() As Integer
        Get
            Return Me._UserID
        End Get
        Set(ByVal value As Integer)
            Me._UserID = value
        End Set
    End Property

    ''' <summary>
    ''' Gets and sets indication whether the DataStream is a custom one or not
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsCustom() As Boolean
        Get
            Return Me._IsCustom
        End Get
        Set(ByVal value As Boolean)
            Me._IsCustom = value
        End Set
    End Property

    ''' <summary>
    ''' Sets or gets whether the DataStream is currently active or not
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsEnabled() As Boolean
        Get
            Return Me._IsEnabled
        End Get
        Set(ByVal value As Boolean)
            Me._IsEnabled = value
        End Set
    End Property

    ''' <summary>
    ''' Gets and sets the formula used by the Datastream
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DataStreamFormula() As String
        Get
            Return Me._DataStreamFormula
        End Get
        Set(ByVal value As String)
            Me._DataStreamFormula = value
        End Set
    End Property

    ''' <summary>
    ''' Gets and sets the recurrence retrieval in seconds of the datastream
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property RecurrenceRetrievalSeconds() As Integer
        Get
            Return Me._RecurrenceRetrievalSeconds
        End Get
        Set(ByVal value As Integer)
            Me._RecurrenceRetrievalSeconds = value
        End Set
    End Property

    ''' <summary>
    ''' Gets and sets the next time that the datastream will be retieved
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NextRetrievalDateTime() As DateTime
        Get
            Return Me._NextRetrievalDateTime
        End Get
        Set(ByVal value As DateTime)
            Me._NextRetrievalDateTime = value
        End Set
    End Property

    ''' <summary>
    ''' Sets and gets the last date and time the data has been retrieved for the datastream
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property LastRetrievalDateTime() As DateTime
        Get
            Return Me._LastRetrievalDateTime
        End Get
        Set(ByVal value As DateTime)
            Me._LastRetrievalDateTime = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the datastream parameters associated to the datastream
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Parameters() As List(Of DataStreamParameter)
        Get
            Return Me._Parameters
        End Get
        Set(ByVal value As List(Of DataStreamParameter))
            Me._Parameters = value
        End Set
    End Property

    ''' <summary>
    ''' Class constructor. Assigns default values
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Int32.MinValue marks an ID that has not been loaded yet, so 0 remains a usable value.
        Me._DataStreamID = Int32.MinValue
        Me._DataStreamName = String.Empty
        Me._DataStreamDesc = String.Empty
        ' Nothing converts to 0 for a Byte and to False for a Boolean, so the method ID starts at
        ' 0 and IsCustom at False.
        Me._DataStreamMethodID = Nothing
        Me._DataStreamMethodName = String.Empty
        Me._PropertyID = Int32.MinValue
        Me._LocationID = Int32.MinValue
        Me._UserID = Int32.MinValue
        Me._IsCustom = Nothing
        Me._DataStreamFormula = String.Empty
        ' Int32.MinValue is -2,147,483,648 seconds, roughly 68 years, so this field must be set
        ' before any retrieval time is worked out from it.
        Me._RecurrenceRetrievalSeconds = Int32.MinValue
        ' DateTime.MinValue marks a stream that has never been retrieved or scheduled.
        Me._NextRetrievalDateTime = DateTime.MinValue
        Me._LastRetrievalDateTime = DateTime.MinValue
        ' Parameters start as an empty list, not Nothing, so they can be added straight away.
        ' Property.DataStreamsToBeUpdated, by contrast, starts as Nothing.
        Me._Parameters = New List(Of DataStreamParameter)
        Me._DataStreamValue = String.Empty
    End Sub
End Class
End Namespace

Namespace CVPS_Objects
''' <summary>
''' One gadget placed on a view, tying a data stream to a property and location along with its
''' display settings. There is no constructor, so every integer starts at 0, IsCustom at False and
''' both strings at Nothing until they are set.
''' </summary>
<Serializable()> _
Public Class Gadget
    Private _GadgetID As Integer
    Private _GadgetName As String
    Private _RecurrenceUpdateSeconds As Integer
    Private _PropertyID As Integer
    Private _LocationID As Integer
    Private _DataStreamID As Integer
    Private _Position As Integer
    Private _Format As String
    Private _IsCustom As Boolean
    Private _GadgetDataStreamsID As Integer
    Private _ViewGadgetID As Integer

    ''' <summary>
    ''' Gets or sets the id of the gadget
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property GadgetID() As Integer
        Get
            Return Me._GadgetID
        End Get
        Set(ByVal value As Integer)
            Me._GadgetID = value
        End Set
    End Property

    ''' <summary>
    ''' Get or sets the name of the gadget
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property GadgetName() As String
        Get
            Return Me._GadgetName
        End Get
        Set(ByVal value As String)
            Me._GadgetName = value
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets the ID for the recurrence update rate
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property RecurrenceUpdateSeconds() As Integer
        Get
            ' The rate is held as a whole number of seconds, and nothing here checks that it is
            ' positive.
            Return Me._RecurrenceUpdateSeconds
        End Get
        Set(ByVal value As Integer)
            Me._RecurrenceUpdateSeconds = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the ID of the property the gadget belongs to
    ''' </summary>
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
    ''' Gets or sets the ID of the location the gadget belongs to
    ''' </summary>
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
    ''' This is auto-implemented, unlike the other members, so it has no private field above and
    ''' starts at 0.
    ''' </summary>
    Public Property UserID() As Integer

    ''' <summary>
    ''' Gets or sets the ID of the datastream used for the gadget
    ''' </summary>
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
    ''' Gets or sets the position on the screen the gadget should reside on
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Position() As Integer
        Get
            Return Me._Position
        End Get
        Set(ByVal value As Integer)
            Me._Position = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the format string that indicates what format the value is
    ''' expected to be displayed in on the gadget
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Format() As String
        Get
            ' The format is passed through as given, and an unset format stays Nothing, so any
            ' caller formatting with it must handle that.
            Return Me._Format
        End Get
        Set(ByVal value As String)
            Me._Format = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets whether the gadget is a custom gadget
    ''' </summary>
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
    ''' This is kept apart from DataStreamID, and setting one never changes the other.
    ''' </summary>
    Public Property GadgetDataStreamsID() As Integer
        Get
            Return Me._GadgetDataStreamsID
        End Get
        Set(ByVal value As Integer)
            Me._GadgetDataStreamsID = value
        End Set
    End Property

    ''' <summary>
    ''' This is independent of GadgetID, and both can be set on the same instance.
    ''' </summary>
    Public Property ViewGadgetID() As Integer
        Get
            Return Me._ViewGadgetID
        End Get
        Set(ByVal value As Integer)
            Me._ViewGadgetID = value
        End Set
    End Property
End Class
End Namespace
